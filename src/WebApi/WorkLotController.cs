/*
 * Serves POST api/WorkLot/WorkLot by reading five filter fields from the dynamic JSON body,
 * passing them to a WorkLotDal query and returning the resulting list as JSON.
 */
using System.Collections.Generic;
using System.Web.Http;
using Warehouse;
using Warehouse.DAL;
using Warehouse.DAL.Report;

namespace Warehouse.WebApi
{
    /// <summary>
    /// 施工单进度Web服务。
    /// </summary>
    public class WorkLotController : ApiController
    {
        #region 施工单进度

        private WorkLotDal DT = new WorkLotDal();

        /// <summary>
        /// 查询施工单进度数据。
        /// </summary>
        /// <param name="para">查询条件动态格式</param>
        /// <returns></returns>
        [Route("api/WorkLot/WorkLot")]
        [HttpPost]
        public IHttpActionResult QueryInfo(dynamic para)
        {   
            string begintime = para.begintime;
            string endtime = para.endtime;
            string workshop = para.workshop;
            string sale_order = para.sale_order;
            string workorder = para.workorder;

            // All five arguments are strings, so their order must match WorkLot's parameters by
            // position; a swap would still compile.
            List<object> list = DT.WorkLot(begintime, endtime, workshop, sale_order, workorder);

            return Json(list);
        }

        #endregion 施工单进度
    }
}
