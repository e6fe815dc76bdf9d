/*
 * Exposes a POST endpoint at api/SiteCapacityStand/SiteCapacityStand that reads workshop and line
 * from the posted body, passes them to the data-access search and returns the resulting list as
 * JSON.
 */
using System.Collections.Generic;
using System.Web.Http;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Data.SqlClient;
using System.Data.Sql;
using System.Data.Entity;
using Warehouse.DAL.SiteCapacityStand;

namespace Warehouse.WebApi.Warehouse
{
    [RoutePrefix("api/SiteCapacityStand")]
    public class SiteCapacityStandController : ApiController
    {
        SiteCapacityStandDal DT = new SiteCapacityStandDal();

        [Route("SiteCapacityStand")]
        [HttpPost]
        public IHttpActionResult SiteCapacityStand(dynamic para)
        {
            // para is dynamic, so these member lookups and their conversion to string are resolved
            // only at run time.
            string workshop = para.workshop;
            string line = para.line;
            List<object> list = DT.SiteCapacityStandSearch(workshop, line);
            return Json(new aj<List<object>>(list));
        }
    }
}
