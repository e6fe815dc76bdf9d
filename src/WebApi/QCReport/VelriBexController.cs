/*
 * Two POST endpoints pass request fields to VelriBexDal and return its results as JSON; Search
 * first turns whitespace-separated pallet lots into a quoted, comma-separated list.
 */
using System;
using System.Web.Http;
using Warehouse.DAL.Report;

namespace Warehouse.WebApi.QCReport
{
    /// <summary>
    /// 客户不良分析
    /// </summary>

    public class VelriBexController : ApiController
    {
        VelriBexDal DT = new VelriBexDal();

        [Route("api/VelriBex/Search")]
        [HttpPost]
        public IHttpActionResult Search(dynamic para)
        {
            string BT = para.bt;
            string ET = para.et;
            string palletLot = para.palletLot;
            string Str_palletLot = string.Empty;
            if (palletLot == "")
            {
                Str_palletLot = "";
            }
            else
            {
                // Single quotes are doubled and each whitespace character becomes one space.
                string str = System.Text.RegularExpressions.Regex.Replace(palletLot.Replace("'", "''"), @"\s", " ");//空白字符统一为空格
                // Example: A1 B2 gives 'A1','B2'; two adjacent spaces leave an empty '' entry
                // between lots.
                Str_palletLot = "'" + str.Replace(" ", "','") + "'";
            }

            var data = DT.Search(BT, ET, Str_palletLot);
            return Json(data);
        }

        [Route("api/VelriBex/GetFourBoard")]
        [HttpPost]
        public IHttpActionResult GetFourBoard(dynamic para)
        {
            string type = para.type;
            string workshop = para.workshop;
            var data = DT.GetFourBoard(type, workshop);
            return Json(data);
        }
    }
}
