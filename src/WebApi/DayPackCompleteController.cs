/*
 * Handles a POST carrying workshop, work order and sales order, forwards them as strings to the
 * DAL query and returns the resulting rows as JSON.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using System.Collections.Generic;
using System.Web;
using System.Web.Http;
using Warehouse.DAL.Report;

namespace Warehouse.WebApi
{
    public class DayPackCompleteController : ApiController
    {
        DayPackCompleteDal DT = new DayPackCompleteDal();

        //日组装工站（订单明细、表格）
        [Route("api/DayPackComplete/DayPackComplete")]
        [HttpPost]
        public IHttpActionResult Repair(dynamic para)
        {
            // Each key is read by dynamic binding, so its name must match the JSON key exactly.
            string workshop = para.workshop;
            string workorder = para.workorder;
            string saleorder = para.saleorder;
            List<object> list = DT.DayPackComplete(workshop, workorder, saleorder);
            // An empty list is serialized as an empty JSON array.
            return Json(list);
        }
    }
}
