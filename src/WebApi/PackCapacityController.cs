/*
 * Exposes a POST endpoint that reads sale order, work order and workshop from the JSON body,
 * passes them to PackCapacityDal.PackCapacity and returns the rows as JSON.
 */
using Warehouse.DAL.Report;
using System.Web.Http;
using System.Collections.Generic;

namespace Warehouse.WebApi
{
    public class PackCapacityController : ApiController
    {
        PackCapacityDal DT = new PackCapacityDal();
        [Route("api/PackCapacity/PackCapacityStat")]
        [HttpPost]
        public IHttpActionResult Repair(dynamic para)
        {
            string saleorder = para.saleorder;
            string workorder = para.workorder;
            // The body key is workshop, not workshopno.
            string workshopno = para.workshop;

            List<object> result = DT.PackCapacity(workshopno, workorder, saleorder);
            return Json(result);
        }
    }
}
