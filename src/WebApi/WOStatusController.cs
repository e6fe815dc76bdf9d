/*
 * Exposes a POST endpoint at api/WOStatus/WOStatusInfo that converts the "wo" and "sales" fields
 * of a dynamic JSON body to strings, passes them to a WOStatus data object and returns its result
 * as JSON.
 */
using System;
using System.Web.Http;
using Warehouse.DAL;
using Newtonsoft.Json;
using System.Runtime.Serialization.Json;
using Newtonsoft.Json.Converters;
using Warehouse.DAL.Report;
using Warehouse.DAL.WOStatus;

namespace Warehouse.WebApi
{
    /// <summary>
    /// The field initializer below creates a new data object with each controller instance.
    /// </summary>
    [RoutePrefix("api/WOStatus")]
    public class WOStatusController : ApiController
    {
        // 实体操作对象
        global::Warehouse.DAL.WOStatus.WOStatus wos = new global::Warehouse.DAL.WOStatus.WOStatus();

        #region 订单进度2.0

        /// <summary>
        /// 根据实体条件，查询业务数据。
        /// </summary>
        /// <param name="para">业务实体动态格式</param>
        [Route("WOStatusInfo")]
        [HttpPost]
        public IHttpActionResult QueryStatus(dynamic para)
        {
            // 执行业务操作
            dynamic json = wos.WOStatusInfo(Convert.ToString(para.wo), Convert.ToString(para.sales));

            // 返回视图
            return Json<object>(json);
        }

        #endregion 订单进度2.0
    }
}
