/*
 * Looks up line station rows for a sales order and work order posted in the body, and returns them
 * as JSON.
 */
using System.Net.Http;
using System.Web.Http;
using Warehouse.DAL.Report;

namespace Warehouse.WebApi
{
    public class LinePositionsController : ApiController
    {
        LinePositionsDal DT= new LinePositionsDal();
        [Route("api/LinePositions/LinePositions"), HttpPost]
        //线体站点表API
        public IHttpActionResult QueryInfo(dynamic para)
        {
            // Reads the body key sale_order; the dynamic value is converted to string at runtime.
            string sales_order = para.sale_order;
            string workorder=para.workorder;
            var list= DT.LinePositions(sales_order,workorder);
            return Json(list);
        }


    }
}
