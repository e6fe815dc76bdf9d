/*
 * Serves packaging output statistics: QueryInfo reads filter fields from the JSON body, turns the
 * container, lot and pallet fields into quoted comma-separated lists and passes everything to
 * PackOutput.QueryInfo, while QueryStatus returns the status dropdown list.
 */
using System.Collections.Generic;
using Warehouse.DAL.PackOutput;
using System.Web.Http;
using System.Text.RegularExpressions;

namespace Warehouse.WebApi
{
    /// <summary>
    /// 包装产量统计
    /// </summary>
    [RoutePrefix("api/PackOutput")]
    public class PackOutputController : ApiController
    {
        PackOutput Pot = new PackOutput();
        #region 查询
        /// <summary>
        ///  查询
        /// </summary>
        /// <returns></returns>
        [Route("QueryInfo")]
        [HttpPost]
        public IHttpActionResult QueryInfo(dynamic para)
        {
            string begintime=para.begintime;
            string endtime=para.endtime;
            string checkno=para.checkno;
            string workshopno=para.workshop;
            string containerno=para.containerno;
            // Backslashes and single quotes are doubled, then each whitespace character becomes
            // one space, so every whitespace splits the value: "C1 C2" gives 'C1','C2' and "C1
            // C2" gives 'C1','','C2'. A null field throws on Replace.
            string pr= Regex.Replace(containerno.Replace("\\", "\\\\").Replace("'", "''"), @"\s", " ");
            string containerValue = "'"+pr.Replace(" ", "','")+ "'";

            string lotno=para.lotno;
            // Same conversion as containerno; an empty lotno yields ''.
            string p = Regex.Replace(lotno.Replace("\\", "\\\\").Replace("'", "''"), @"\s", " ");
            string lotno1 = "'" + p.Replace(" ", "','") + "'";

            string palletno=para.palletno;
            string p2 = Regex.Replace(palletno.Replace("\\", "\\\\").Replace("'", "''"), @"\s", " ");
            string palletnoValue = "'" + p2.Replace(" ", "','") + "'";

            string workorder=para.workorder;

            // The three lists arrive already quoted, while workshop, times, checkno and workorder
            // are passed as received.
            List<object> result = Pot.QueryInfo(workshopno, begintime, endtime, lotno1, containerValue, palletnoValue, checkno, workorder);
            return Json(result);
        }
        #endregion


        #region 状态下拉查询
        /// <summary>
        /// 状态下拉查询
        /// </summary>
        /// <returns></returns>
        [Route("QueryStatus")]
        [HttpPost]
        public IHttpActionResult QueryStatus()
        {
            List<object> result = Pot.QueryStatus();
            return Json(result);
        }
        #endregion

    }
}
