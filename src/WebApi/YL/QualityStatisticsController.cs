/*
 * Reads the posted wo, bt and et fields as strings, passes them unchanged to
 * QualityStatisticsDal.Quality and sends its list back as JSON.
 */
using Warehouse.DAL.YL;
using System.Collections.Generic;
using System.Data.Common;
using System.Dynamic;
using System.Net.Http;
using System.Web.Http;

namespace Warehouse.WebApi.YL
{
    public class QualityStatisticsController : ApiController
    {
        /// <summary>
        /// Web API builds a controller per request, so each request gets its own DAL instance.
        /// </summary>
        private QualityStatisticsDal DT = new QualityStatisticsDal();


        [Route("api/QualityStatistics/Quality")]
        [HttpPost]
        public IHttpActionResult Quality(dynamic para)
        {

            string wo = para.wo;
            string bt = para.bt;
            string et = para.et;
        
            List<object> list = this.DT.Quality(wo, bt, et);
            return this.Json(list);

        }
    }
}
