/*
 * Serves the inventory report: a POST body supplies two filter strings, the data layer runs the
 * query, and its rows go back as JSON.
 */
using Newtonsoft.Json;
using System.Collections.Generic;
using System.Web;
using System.Web.Http;
using System.Web.Http.Description;
using Warehouse.DAL.Report;

namespace Warehouse.WebApi
{
    /// <summary>
    /// 库存报表
    /// </summary>
    public class InventoryController : ApiController
    {
        private InventoryDal DT = new InventoryDal();

        
        [Route("api/InventoryReport/InventoryReports")]
        [HttpPost]
        public IHttpActionResult QueryInfo(object para)
        {
            // With no request body para is null, and this dynamic member access throws.
            string locationname = ((dynamic)para).locationname;
            string name = ((dynamic)para).name;

            List<object> list = DT.Inventory(locationname, name);

            return Json(list);
        }
    }
}
