/*
 * Serves a POST route that passes the sale order, work order and workshop strings from the request
 * body to SuppliesConsumed and returns its rows as JSON.
 */
using System.Collections.Generic;
using System.Web;
using Warehouse.DAL.Report;
using System.Web.Http;

namespace Warehouse.WebApi
{
    public class SuppliesConsumedController : System.Web.Http.ApiController
    {
        SuppliesConsumedDal DT = new SuppliesConsumedDal();

        [System.Web.Http.Route("api/SuppliesConsumed/SuppliesConsumed")]
        [System.Web.Http.HttpPost]

        public System.Web.Http.IHttpActionResult Repair(dynamic para)
        {
            // If the body binds to null, reading any member on para throws a runtime binder error.
            string sale_order = para.sale_order;
            string workorder = para.workorder;
            string workshop = para.workshop;


            List<object> data = DT.SuppliesConsumed(sale_order, workorder, workshop);

            return Json(data);
        }
    }
}
