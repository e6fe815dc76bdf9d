/*
 * Returns the batch rate report as JSON for the sale order, work order and workshop posted in the
 * request body.
 */
using System.Web.Http;
using Warehouse.DAL.Report;

namespace Warehouse.WebApi
{
    public class BatchRateController : ApiController
    {
        /// <summary>
        /// Each controller instance creates its own data layer instance.
        /// </summary>
        BatchRateDal DT = new BatchRateDal();

        [Route("api/BatchRate/BatchRate")]
        [HttpPost]
        public IHttpActionResult Repair([FromBody]dynamic para)
        {
            // 销售单号
            string sale_order = para.sale_order;

            // 工单
            string workorder = para.workorder;

            // 工站
            string workshop = para.workshop;

            var list = DT.BatchRate(sale_order, workorder, workshop);

            return Json(list);
        }
    }
}
