/*
 * Serves work-order data to the sales-order and production-order view pages through three POST
 * endpoints. Each action copies named fields from the dynamic request body into strings, passes
 * them to the matching method of one shared PopoutdataDal field, and returns the resulting list as
 * JSON.
 */
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Web;
using System.Web.Http;
using Warehouse.DAL.Report;

namespace Warehouse.WebApi
{
    public class PopoutdataController : ApiController
    {
        private PopoutdataDal DT = new PopoutdataDal();

        #region 帶出工單數據(销售单查看页面用)
        [Route("api/Popoutdata/Popoutdata")] [HttpPost]
        public IHttpActionResult Popoutdata(dynamic para)
        {
            string workorder = para.workorder;
            string workshop = para.workshop;
            string field = para.field;
            // The argument order differs from the read order, with workshop passed before
            // workorder.
            List<Object> dt = DT.Popoutdata(workshop, workorder, field);

            return Json(dt);
        }
        #endregion 帶出工單數據

        #region 帶出工單數據(生产单查看页面用)
        [Route("api/Produinc/Produinc")][HttpPost]
        public IHttpActionResult Produinc(dynamic para)
        {
            string workorder = para.workorder;
            string workshop = para.workshop;
            string saleorder = para.saleorder;
            string station = para.station;
            string bt = para.bt;
            string et = para.et;
            string field = para.field;
            string worktime = para.worktime;

            // The eight strings go in by position, so their order must match the data-access
            // method's parameters.
            List<Object> dt = DT.Produinc(workshop, workorder, saleorder, station, bt, et, field, worktime);

            return Json(dt);
        }
        #endregion

        #region 帶出工單數據(生产单查看页面用)
        [Route("api/Produinc/Produinc2")]
        [HttpPost]
        public IHttpActionResult Produinc2(dynamic para)
        {
            string workorder = para.workorder;
            string workshop = para.workshop;
            string saleorder = para.saleorder;
            string station = para.station;
            // The body key is lowercase wksid, and the value is passed fifth, between station and
            // bt.
            string WKSID = para.wksid;
            string bt = para.bt;
            string et = para.et;
            string field = para.field;
            string worktime = para.worktime;

            List<Object> dt = DT.Produinc2(workshop, workorder, saleorder, station, WKSID, bt, et, field, worktime);

            return Json(dt);
        }
        #endregion
    }
}
