using System;
using System.Web.Http;
using Warehouse.DAL;
using Newtonsoft.Json;
using System.Runtime.Serialization.Json;
using Newtonsoft.Json.Converters;
using Warehouse.DAL.Report;
using Warehouse.DAL.WOprocess;

namespace Warehouse.WebApi
{
    /// <summary>
    /// WebApi控制器类。
    /// </summary>
    [RoutePrefix("api/WOprocess")]
    public class WOprocessController : ApiController
    {
        // 实体操作对象
        global::Warehouse.DAL.WOprocess.WOprocess wop = new global::Warehouse.DAL.WOprocess.WOprocess();

        #region 订单进度

        /// <summary>
        /// 根据实体条件，查询业务数据。
        /// </summary>
        /// <param name="para">业务实体动态格式</param>
        [Route("QueryInfo")]
        [HttpPost]
        public IHttpActionResult QueryInfo(dynamic para)
        {
            // 执行业务操作
            dynamic json = wop.QueryInfo(Convert.ToString(para.wo));

            // 返回视图
            return Json(json);
        }

        #endregion 订单进度


    }
}
