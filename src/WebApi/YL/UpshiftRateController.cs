/*
 * Reads the posted wo, bt and et fields as strings, passes them unchanged to
 * UpshiftRateDal.Upshift and returns its list as JSON.
 */
using Warehouse.DAL.YL;
using System.Collections.Generic;
using System.Data.Common;
using System.Dynamic;
using System.Net.Http;
using System.Web.Http;

namespace Warehouse.WebApi.YL
{
    public class UpshiftRateController : ApiController
    {
        /// <summary>
        /// Web API builds a controller per request, so this DAL instance lives for one request.
        /// </summary>
        private UpshiftRateDal DT = new UpshiftRateDal();


        [Route("api/UpshiftRate/UpshiftRate")]
        [HttpPost]
        public IHttpActionResult UpshiftRate(dynamic para)
        {

            string wo = para.wo;
            string bt = para.bt;
            string et = para.et;
        
            List<object> list = this.DT.Upshift(wo, bt, et);
            return this.Json(list);

        }
    }
}
