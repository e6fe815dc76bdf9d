/*
 * Offers two POST endpoints that read string fields from a JSON body, pass them to
 * StationClassYieldDal and return its list as JSON. Both actions share one data-access instance
 * created with the controller.
 */
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.Http;
using Warehouse.DAL.Report;

namespace Warehouse.WebApi
{
    public class StationClassYieldController : ApiController
    {
        StationClassYieldDal DT = new StationClassYieldDal();
        /// <summary>
        /// The Route attribute alone sets the URL, so the action name Repair plays no part in
        /// routing.
        /// </summary>
        [Route("api/StationClassYield/StationClassYield"), HttpPost]
        public IHttpActionResult Repair([FromBody] dynamic para)
        {
            // Each field is converted from the dynamic body to a string when it is assigned.
            string workshop = para.workshop;
            string station = para.station;
            string ytd = para.ytd;
            string time = para.time;
            List<Object> DT1 = DT.StationClassYield(workshop, station, ytd, time);
            return Json(DT1);
        }

        [Route("api/StationClassYield/StationTotalCapacity"), HttpPost]
        public IHttpActionResult TotalCapacity([FromBody] dynamic para)
        {
            // Unlike the yield endpoint, this one reads no time field.
            string workshop = para.workshop;
            string station = para.station;
            string ytd = para.ytd;
            List<Object> DT1 = DT.StationTotalCapacity(workshop, station, ytd);
            return Json(DT1);
        }
    }
}
