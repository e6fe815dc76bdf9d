/*
 * Serves production-board report queries over three POST routes. Each action reads string fields
 * from a dynamic JSON body, passes them in a fixed order to one method of the shared report DAL,
 * and returns the resulting object list as JSON. The actions keep no state between calls.
 */
using System.Collections.Generic;
using System.Net.Http;
using System.Web.Http;
using Warehouse.DAL.Report;

namespace Warehouse.WebApi
{
    /// <summary>
    /// 企业生产看板报表
    /// </summary>
    public class ProductionReportController : ApiController
    {
        /// <summary>
        /// Created with each controller instance and used by all three actions.
        /// </summary>
        ProductionReportDal DT = new ProductionReportDal();


        [Route("api/ProductionReport/StationNbrAndGoing")]
        [HttpPost]
        public IHttpActionResult QueryInfo([FromBody]dynamic para)
        {
            string workorder = para.workorder;//领料单号或工单号
            string workshop = para.workshop;//车间
            string behintime = para.behintime;//留查开始时间
            string endtime = para.endtime;//留查结束时间
            string station = para.station;//工位
            string saleorder = para.saleorder;//销售单号
            string worktime = para.worktime;//上线时间

            // The argument order differs from the order the fields are read: start and end time,
            // then workshop, station, work order, sales order and online time. This route takes no
            // wks_id.
            List<object> reStationNbrDto = DT.StationNbrAndGoing(behintime, endtime, workshop, station, workorder, saleorder, worktime);
            return Json(reStationNbrDto);
        }

        [Route("api/ProductionReport/StationNbrAndGoingWKS")]
        [HttpPost]
        public IHttpActionResult QueryInfoWKS([FromBody]dynamic para)
        {
            string workorder = para.workorder;//领料单号或工单号
            string workshop = para.workshop;//车间
            string behintime = para.behintime;//留查开始时间
            string endtime = para.endtime;//留查结束时间
            string station = para.station;//工位
            string saleorder = para.saleorder;//销售单号
            string wks_id = para.wks_id;//派工
            string worktime = para.worktime;//上线时间
            // Here wks_id sits between station and workorder, and StationNbrAndGoingtest is called
            // rather than StationNbrAndGoing.
            List<object> reStationNbrDto = DT.StationNbrAndGoingtest(behintime, endtime, workshop, station, wks_id, workorder, saleorder, worktime);
            return Json(reStationNbrDto);
        }

        [Route("api/ProductionReport/StationDetailed")]
        [HttpPost]
        public IHttpActionResult QueryStatus([FromBody]dynamic para)
        {
            string workorder = para.workorder;//领料单号或工单号
            string workshop = para.workshop;//车间
            string wks_id = para.wks_id;//派工单号
            string behintime = para.behintime;//留查开始时间
            string endtime = para.endtime;//留查结束时间
            string station = para.station;//工位
            string saleorder = para.saleorder;//销售单号
            string worktime = para.worktime;//上线时间
            // Uses the same argument order as QueryInfoWKS but returns the rows from
            // StationDetailed.
            List<object> reStationNbrDto = DT.StationDetailed(behintime, endtime, workshop, station, wks_id, workorder, saleorder, worktime);
            return Json(reStationNbrDto);
        }
    }
}
