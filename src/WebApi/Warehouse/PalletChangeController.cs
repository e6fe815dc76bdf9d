/*
 * Handles lot changes over HTTP POST. Change hands the old and new lot to PalletChangeMSDal.Change
 * and maps its string reply into a result/message pair. QueryLot returns that object's lookup for
 * one lot as JSON.
 */
using System;
using System.Web.Http;

namespace Warehouse.WebApi.Warehouse
{
    /// <summary>
    /// 批次变更
    /// </summary>
    public class PalletChangeController : ApiController
    {
        private DAL.PalletChange.PalletChangeMSDal PalletChangeObj = new DAL.PalletChange.PalletChangeMSDal();

        private DAL.LCL.LCLMSDal LCLMSDalObj = new DAL.LCL.LCLMSDal();


        /// <summary>
        /// 批次变更
        /// </summary>
        /// <param name="para"></param>
        /// <returns></returns>
        [Route("api/PalletChange/Change")]
        [HttpPost]
        public IHttpActionResult Change(dynamic para)
        {
            try { 
                string oldlot = para.oldlot.ToString(); 
                string newlot = para.newlot.ToString();

                // Outcomes come back as a string, not an exception. Only the exact text "success"
                // counts as success, and any other string is passed to the client as the failure
                // message.
                var rs = PalletChangeObj.Change(oldlot,newlot);
                if (rs == "success")
                {
                    return Json(new { result = "success", message = "" });
                }
                else
                {
                    return Json(new { result = "fail", message = rs });
                }
            }
            catch(Exception err)
            {
                // Exceptions, such as a body without oldlot or newlot, return the same fail shape
                // as a data-layer refusal.
                return Json(new { result = "fail", message = err.Message });
            }
          
        }


        /// <summary>
        /// 根据批次查询
        /// </summary>
        /// <param name="para"></param>
        /// <returns></returns>
        [Route("api/PalletChange/QueryLot")]
        [HttpPost]
        public IHttpActionResult QueryLot(dynamic para)
        {
            // The lot goes through unchanged, and unlike Change nothing here catches exceptions.
            string lot = para.lot.ToString();
            return Json(PalletChangeObj.QueryLot(lot));

        }
    }
}
