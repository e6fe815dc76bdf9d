/*
 * Web API endpoints for production plans. Two POST actions take a client-supplied day or night
 * list, append the caller's userid cookie value and the current local time, and pass the list to
 * the shared ProductionPlanDal instance. A third action queries day and night month plans by
 * workshop, year and month and returns both results together.
 */
using System;
using System.Collections.Generic;
using System.Web;

using System.Web.Http;

using Warehouse.DAL.ProductionPlan;
using System.Security.Cryptography;

using MySql.Data;
using MySql.Data.MySqlClient;
using System.Data.OleDb;
using System.Data.SqlClient;

using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace Warehouse.WebApi.Warehouse.ProductionPlan
{
    [RoutePrefix("api/ProductionPlan")]
    public class ProductionPlanController : ApiController
    {
        /// <summary>
        /// One DAL instance is created per controller instance and shared by all three actions.
        /// </summary>
        ProductionPlanDal DT = new ProductionPlanDal();

        
        [Route("DayProductionPlan")]
        [HttpPost]
        public IHttpActionResult DayProductionPlan(dynamic para)
        {
            dynamic dayMonth = para.dayMonth;
            DateTime time = DateTime.Now;
            // The request must carry a userid cookie. Its value is appended after the client's
            // entries, and the time string follows it.
            dayMonth.Add(HttpContext.Current.Request.Cookies["userid"].Value);
            // DateTime.ToString() uses the server's current culture, so the stored time format
            // depends on server settings.
            dayMonth.Add(time.ToString());


            object result = DT.InsertDayProductionPlan(dayMonth);
            return Json(new aj<string>("success"));
        }
        [Route("NightProductionPlan")]
        [HttpPost]
        public IHttpActionResult NightProductionPlan(dynamic para)
        {
            dynamic nightMonth = para.nightMonth;
            DateTime time = DateTime.Now;
            // Same order as the day action: user id first, then time.
            nightMonth.Add(HttpContext.Current.Request.Cookies["userid"].Value);
            nightMonth.Add(time.ToString());

            object result = DT.InsertNightProductionPlan(nightMonth);
            return Json(new aj<string>("success"));
        }

        [Route("SearchMonthPlan")]
        [HttpPost]
        public IHttpActionResult SearchMonthPlan(dynamic para)
        {
            dynamic dayInfo = para.dayInfo;
            string dayWorkShop = (string)dayInfo.workshop;
            string dayyear = (string)dayInfo.year;
            string dayMonth = (string)dayInfo.month;
            // If nightInfo is omitted or null, the night query uses the day workshop, year and
            // month.
            dynamic nightInfo = para.nightInfo ?? para.dayInfo;
            string nightWorkShop = (string)nightInfo.workshop;
            string nightyear = (string)nightInfo.year;
            string nightMonth = (string)nightInfo.month;


            var dayResult = DT.SearchDayMonthPlan(dayWorkShop, dayyear, dayMonth);
            var nightResult = DT.SearchNightMonthPlan(nightWorkShop, nightyear, nightMonth);
            return Json(new bo<List<object>, List<object>>(dayResult, nightResult));
        }
    }
}
