/*
 * Authorization filter that sends unauthenticated requests to the no-permission page and hands
 * every other request to the standard AuthorizeAttribute check.
 */
using System.Web;
using System.Web.Mvc;
using System.Web.Routing;
using System.Web.Security;

namespace Warehouse.Code
{
    public class RoleAuthorizeAttribute: AuthorizeAttribute
    {
        public override void OnAuthorization(AuthorizationContext filterContext)
        {
            #region 身份验证
            // isRight stays true unless the request is unauthenticated, so only that case triggers
            // the redirect.
            bool isRight = true;//判断标识
            if (!filterContext.RequestContext.HttpContext.Request.IsAuthenticated)
            {//先判断是否是通过验证的用户
                isRight = false;
            }
            else if (filterContext.RequestContext.HttpContext.User.Identity != null)
            {//其次判断身份不是空
                FormsAuthenticationTicket ticket = ((filterContext.RequestContext.HttpContext.User.Identity as FormsIdentity)).Ticket;
            }
            if (!isRight)
            {//访问权限控制
                //跳转
                filterContext.Result = new RedirectToRouteResult(new RouteValueDictionary { { "controller", "Error" }, { "action", "NoPermission" }, { "Url", filterContext.HttpContext.Request.Url }, { "Msg", "您无权查看." } });
                return;
            }
            #endregion

            // Runs only for authenticated requests, and the base check still applies any Users or
            // Roles set on the attribute.
            base.OnAuthorization(filterContext);

        }
    }
}
