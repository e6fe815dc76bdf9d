/*
 * Returns the cell batch rate query for the posted sales order, work order and workshop as JSON.
 */
using System.Web.Http;
using Warehouse.DAL.Report;

namespace Warehouse.WebApi
{
    public class CellBatchRateController : ApiController
    {
        CellBatchRateDal DT = new CellBatchRateDal();

        [Route("api/CellBatchRate/CellBatchRate")]
        [HttpPost]
        public IHttpActionResult Repair([FromBody]dynamic para)
        {
            // 销售单号
            string sales = para.sales;

            // 工单
            string wo = para.wo;

            // 工站
            string workshop = para.workshop;

            var list = DT.CellBatchRate(sales, wo, workshop);

            // No envelope is added, so callers get the query result directly.
            return Json(list);
        }
    }
}
