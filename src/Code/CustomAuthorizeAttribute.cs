/*
 * Action filter that gates MVC actions on login and per-action permission. When IsCheck is false
 * the action runs unchecked. Otherwise an unauthenticated request is redirected: Home requests go
 * to the login page, and all other controllers go to the no-permission page. Authenticated Home
 * requests always pass. For other controllers, the user's permission rows are loaded through the
 * DAL that Common.DBType selects, and the action passes only if its name ends in Excel or equals
 * some row's Remark.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.Routing;
using System.Web.Mvc;

namespace Warehouse.Code
{
    public class CustomAuthorizeAttribute : System.Web.Mvc.ActionFilterAttribute
    {
        /// <summary>
        /// A bool defaults to false, so applying the attribute without IsCheck = true performs no
        /// check at all.
        /// </summary>
        public Boolean IsCheck { get; set; }

        /// <summary>
        /// 获取访问控制
        /// </summary>
        /// <param name="filterContext"></param>
        public override void OnActionExecuting(ActionExecutingContext filterContext)
        {
            var action = filterContext.ActionDescriptor;
            ControllerDescriptor controllerDesc = action.ControllerDescriptor;

            var controllerName = controllerDesc.ControllerName;
            var methodName = action.ActionName;
            //没有验证
            if (!IsCheck)
            {
                base.OnActionExecuting(filterContext);
                return;
            }
            //验证是否登陆
            if (!filterContext.RequestContext.HttpContext.Request.IsAuthenticated)
            {
                if (controllerName == "Home")
                {
                    // The current Url and a message are sent as route values, so the target action
                    // can read where the request came from.
                    RedirectToRouteResult css = new RedirectToRouteResult(new System.Web.Routing.RouteValueDictionary { { "controller", "Account" }, { "action", "Login" }, { "Url", filterContext.HttpContext.Request.Url }, { "Msg", "没有登陆" } });
                    filterContext.Result = css;
                }
                else
                {
                    RedirectToRouteResult css = new RedirectToRouteResult(new System.Web.Routing.RouteValueDictionary { { "controller", "Error" }, { "action", "NoPermission" },{ "Url", filterContext.HttpContext.Request.Url }, { "Msg", "您无权查看." } });
                    filterContext.Result = css;
                }
                return;
            }
            else
            {

                //验证权限
                if (controllerName == "Home")
                {
                    base.OnActionExecuting(filterContext);
                    //用户有权限
                }
                else//页面权限验证
                {
                    Boolean bl = false;
                    // The identity name must be numeric, because Convert.ToInt32 throws
                    // FormatException on a non-numeric name before any permission is loaded.
                    string userid = filterContext.HttpContext.User.Identity.Name;
                    IEnumerable<dynamic> buttonList = null;
                    // A DBType of 0 selects the SQL Server DAL, and any other value selects the
                    // other DAL.
                    if (Common.DBType == 0)
                    {
                        buttonList = new Warehouse.DAL.Permission.PermissionMSDal().GetUserPermission(Convert.ToInt32(userid));
                    }
                    else
                    {
                        buttonList = new Warehouse.DAL.Permission.PermissionDal().GetUserPermission(Convert.ToInt32(userid));
                    }
                    //导出验证
                    if (methodName.Length > 5 && methodName.Substring(methodName.Length - 5, 5) == "Excel")
                    {
                        bl = true;
                    }

                    foreach (var item in buttonList)
                    {
                        // The match is exact and case-sensitive against the action name, and the
                        // first match ends the loop.
                        if (Convert.ToString(item.Remark) == Convert.ToString(methodName))
                        {
                            bl = true; //权限验证通过
                            break;
                        }
                    }
                    if (!bl)
                    {
                        RedirectToRouteResult css = new RedirectToRouteResult(new System.Web.Routing.RouteValueDictionary { { "controller", "Error" }, { "action", "NoPermission" },{ "Url", filterContext.HttpContext.Request.Url }, { "Msg", "您无权查看." } });
                        filterContext.Result = css;
                        return;
                    }
                    base.OnActionExecuting(filterContext);
                }
            }
        }

    }
}
