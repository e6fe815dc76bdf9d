/*
 * Serves four POST report endpoints, each declaring its full route because the class has no route
 * prefix. Every action reads the workshop property of the JSON body, passes it as the year
 * argument to the matching ComprehensiveYieldDal query and returns the list as JSON.
 */
using Warehouse.DAL;
using Warehouse.DAL.Report;
using System.Collections.Generic;
using System.Web.Http;

namespace Warehouse.WebApi
{
    public class ComprehensiveYieldController : ApiController
    {
        /// <summary>
        /// Web API creates a controller for each request, so all four actions use this DAL instance
        /// only within that request.
        /// </summary>
        ComprehensiveYieldDal DT = new ComprehensiveYieldDal();

        /// <summary>
        /// 综合成品率明细
        /// </summary>
        /// <returns></returns>
        [Route("api/ComprehensiveYield/ComprehensiveYield")]
        [HttpPost]
        public IHttpActionResult ComprehensiveYield(dynamic para)
        {
            // The DAL's year argument comes from the body's workshop property; no year property is
            // read.
            string year = para.workshop;
            List<dynamic> lst = DT.ComprehensiveYield(year);
            return Json(lst);
        }
        /// <summary>
        /// 综合成品率最终成品率
        /// </summary>
        /// <returns></returns>
        [Route("api/ComprehensiveYieldFinalYield/ComprehensiveYieldFinalYield")]
        [HttpPost]
        public IHttpActionResult ComprehensiveYieldFinalYield(dynamic para)
        {
            // Same input as the detail report, sent to the final-yield query.
            string year = para.workshop;
            List<dynamic> lst = DT.ComprehensiveYieldFinalYield(year);
            return Json(lst);
        }
        /// <summary>
        /// 综合成品率扣返报表
        /// </summary>
        /// <returns></returns>
        [Route("api/ComprehensiveYieldFoldBack/ComprehensiveYieldFoldBack")]
        [HttpPost]
        public IHttpActionResult StorageComprehensiveYieldFoldBackReport(dynamic para)
        {
            // Clients reach this through its FoldBack route, not through the method name.
            string Year=para.workshop;
            List<dynamic> lst=DT.ComprehensiveYieldFoldBack(Year);
            return Json(lst);
        }
        /// <summary>
        /// 综合成品率_90天焊接成品率返报表
        /// </summary>
        /// <returns></returns>
        [Route("api/ComprehensiveYieldWeldBack/ComprehensiveYieldWeldBack")]
        [HttpPost]
        public IHttpActionResult ComprehensiveYieldWeldBack(dynamic para)
        {
            // Feeds the 90-day weld yield query with the workshop value.
            string Year = para.workshop;
            List<dynamic> lst = DT.ComprehensiveYieldWeldBack(Year);

            return Json(lst);
        }


    }
}
