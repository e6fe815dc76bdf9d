/*
 * Two POST endpoints call Packdalhistory and return its result as JSON: QueryInfo hands over the
 * whole body, and QueryStatus takes no input and returns the status dropdown list.
 */
using Warehouse.DAL.Packdalhistory;
using System.Collections.Generic;
using System.Data.Entity;
using System.Web.Http;

namespace Warehouse.WebApi
{
    [RoutePrefix("api/PackDelHistory")]
    public class PackDelHistoryController : ApiController
    {
        Packdalhistory PDH = new Packdalhistory();
        #region 查询

        [Route("QueryInfo")]
        [HttpPost]
        public IHttpActionResult QueryInfo(dynamic para)
        {
            // No fields are read here, so the keys this endpoint uses are decided inside
            // Packdalhistory.QueryInfo.
            var result = PDH.QueryInfo(para);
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
            List<object> result = PDH.QueryStatus();

            return Json(result);
        }
        #endregion
    }
}
