/*
 * Serves two POST reports, the before and after capacity lists from one data layer, each returned
 * as JSON.
 */
using System.Web.Http;
using Warehouse.DAL.Report;

namespace Warehouse.WebApi
{
    public class BeforeCapacityController : ApiController
    {
        BeforeCapacityDal DT = new BeforeCapacityDal();

        [Route("api/BeforeCapacity/BeforeCapacity")]
        [HttpPost]
        public IHttpActionResult Repair([FromBody]dynamic para)
        {
            // The posted body is accepted but not read, since the capacity queries take no
            // parameters.
            var list = DT.BeforeCapacity();

            return Json(list);
        }

        [Route("api/BeforeCapacity/AfterCapacity")]
        [HttpPost]
        public IHttpActionResult After([FromBody]dynamic para)
        {
            var list = DT.AfterCapacity();

            return Json(list);
        }
    }
}
