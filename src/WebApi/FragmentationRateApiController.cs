/*
 * Exposes one POST endpoint that reads machine, workshop, bt and et strings from a dynamic JSON
 * body, passes them to FragmentationRateDal.Fragmentation and returns the resulting list as JSON.
 */
using System.Collections.Generic;
using System.Web;
using System.Web.Http;
using System.Linq.Expressions;
using Warehouse.DAL.Report;

namespace Warehouse.WebApi
{
    public class FragmentationRateApiController : ApiController
    {
        private FragmentationRateDal DT = new FragmentationRateDal();
     

        [Route("api/FragmentationRate/FragmentationRate")]
        [HttpPost]
        public IHttpActionResult Fragment(dynamic para)
        {

            string machine = para.machine;
            string workshop = para.workshop;
            string bt = para.bt;
            string et = para.et;

            // There is no try/catch here, so any DAL exception goes to Web API's default error
            // handling.
            List<object> dataInfo = DT.Fragmentation(machine, workshop, bt, et);
           
            return Json(dataInfo);
        }

    }
}
