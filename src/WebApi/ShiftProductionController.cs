/*
 * Exposes a POST endpoint that passes shift-handover filters from a JSON body to the report data
 * layer and returns its rows as JSON.
 */
using Warehouse.DAL.Report;
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Web.Http;

namespace Warehouse.WebApi
{
    /// <summary>
    /// 生产交接班
    /// </summary>
    public class ShiftProductionController : ApiController
    {
        ShiftProductionDal DT = new ShiftProductionDal();
        /// <summary>
        /// 获取交接班数据
        /// </summary>
        /// <param name="para"></param>
        /// <returns></returns>
        [Route("api/ShiftProduction/ShiftProduction"), HttpPost]
        public IHttpActionResult QueryInfo(dynamic para)
        {
            string workshop = para.workshop;
            string begintime = para.begintime;
            string endtime = para.endtime;
            string station = para.station;
            string workorder = para.workorder;
            string type = para.type;
            // The level argument is read from the body's "mod" field.
            string level = para.mod;
            // All seven arguments are strings, so their order must match ShiftProduction's
            // parameters, and a swap would still compile.
            List<Object> list = DT.ShiftProduction(workshop, begintime, endtime, station, workorder, type, level);
            return Json(list);
        }
    }
}
