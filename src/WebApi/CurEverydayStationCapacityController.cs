/*
 * Accepts a POST body with workshop, station, year and month, passes them unchanged as strings to
 * the report DAL, and returns the rows it gives back as JSON.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using System.Collections.Generic;
using System.Web;
using System.Web.Http;
using Warehouse.DAL.Report;

namespace Warehouse.WebApi
{
    //做修倉量（前端傳值）
    public class CurEverydayStationCapacityController : ApiController
    {
        /// <summary>
        /// Web API builds a new controller for each request, so this DAL object is never shared
        /// across requests.
        /// </summary>
        CurEverydayStationCapacityDal DT = new CurEverydayStationCapacityDal();

        #region 做修倉量
        //做修倉量
        [Route("api/CurEverydayStationCapacity/CurEverydayStationCapacity")]
        [HttpPost]
        public IHttpActionResult Repair(dynamic para)
        {
            // The fields are resolved at runtime through dynamic binding, so a misspelled key is
            // not caught at compile time.
            string workshop = para.workshop;
            string station = para.station;
            string year = para.year;
            string month = para.month;
            List<object> list = DT.CurEverydayStationCapacity(workshop, station, year, month);
            return Json(list);
        }
        #endregion

    }
}
