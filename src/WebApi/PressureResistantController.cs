/*
 * Serves a POST query that turns a whitespace-separated list of serial numbers into a quoted,
 * comma-joined string and passes it, with a begin and an end time, to PressureResistant.
 */
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Text.RegularExpressions;
using System.Web.Http;
using Warehouse.DAL.Report;

namespace Warehouse.WebApi
{
    [RoutePrefix("api/PressureResistant")]
    public class PressureResistantController : ApiController
    {
        PressureResistant db = new PressureResistant();

        [Route("QueryData")]
        [HttpPost]
        public IHttpActionResult QueryData(dynamic para)
        {
            // The local names do not match the body fields: endtime goes into save_container,
            // serialno into save_materialName and begintime into save_outVesselName.
            string save_container = para.endtime;
            string save_materialName = para.serialno;
            string save_outVesselName = para.begintime;
            string lotnbrname = string.Empty;

            if (save_materialName == "")
            {
                lotnbrname = "";
            }
            else
            {
                //替换掉所有的空白字符
                string lotno = Regex.Replace(save_materialName.Replace("'", "").Replace("\\", ""), @"\s", " ");
                // Quotes and backslashes are removed first, so "S1\nS2" yields "'S1','S2'".
                lotnbrname = "'" + lotno.Replace(" ", "','") + "'";
            }
            List<dynamic> queryData = db.QueryData(lotnbrname, save_outVesselName, save_container);
            return Json(queryData);
        }
    }
}
