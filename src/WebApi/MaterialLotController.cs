/*
 * Serves a POST query that turns a whitespace-separated list of work orders into a quoted,
 * comma-joined string and passes it, together with the original and lot numbers, to MaterialLot.
 */
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Text.RegularExpressions;
using System.Web.Http;
using Warehouse.DAL.Report;

namespace Warehouse.WebApi
{
    [RoutePrefix("api/MaterialLot")]
    public class MaterialLotController : ApiController
    {
        MaterialLot mat = new MaterialLot();

        /// <summary>
        /// 报表查询修改（可查询一连成端多张原始批）
        /// </summary>
        [Route("QueryData")]
        [HttpPost]
        public IHttpActionResult QueryData(dynamic para)
        {
            string postoriname = para.orignbr;
            string postlotnbr = para.lotnbr;
            string postworkorder = para.workorder;
            string lotnbrname = string.Empty;
            List<dynamic> dtname;
            if (postworkorder == "")
            {
                lotnbrname = "";
            }
            else
            {
                //替换掉所有的空白字符
                string lotno = Regex.Replace(postworkorder.Replace("'", "").Replace("\\", ""), @"\s", " ");
                // Example: "A1 B2\tC3" becomes "A1 B2 C3" and then "'A1','B2','C3'"; doubled
                // whitespace produces an empty '' entry between values.
                lotnbrname = "'" + lotno.Replace(" ", "','") + "'";
            }
            // An empty work order reaches the DAL as an empty string rather than as a quoted list.
            dtname = mat.MaterialLotData(postoriname, postlotnbr, lotnbrname);
            return Json(dtname);
        }

    }
}
