/*
 * Helpers for derived controllers that wrap results in the Code, Message and Data envelope, with
 * Code 1 meaning success and 0 meaning failure.
 */
using Warehouse.DAL;
using System.Web.Http;

namespace Warehouse.WebApi
{
    public class BaseController : ApiController
    {
        public System.Web.Http.Results.JsonResult<object> Success(object data)
        {
            // 前端接受数据格式必须是Code字段、Message字段和Data字段，否则为前端为获取到后台数据，无法回调
            var result = new { Code = 1, Message = "", Data = data };
            return Json<object>(result);
        }

        public System.Web.Http.Results.JsonResult<object> Failure(string message, object data = null)
        {
            // 前端接受数据格式必须是Code字段、Message字段和Data字段，否则为前端为获取到后台数据，无法回调
            var result = new { Code = 0, Message = message, Data = data };
            // Data defaults to null, yet all three fields are still sent.
            return Json<object>(result);
        }

    }
}
