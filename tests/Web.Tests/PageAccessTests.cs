/*
 * Checks CustomAuthorizeAttribute's decision on WarehouseController actions without a web server.
 * Request and Context fake an HttpContextBase whose authentication and user come from an optional
 * user id. Filter looks up the named action, runs the attribute's OnActionExecuting on it and
 * returns whatever Result the attribute left. A null result counts as letting the action through,
 * and a redirect to Error/NoPermission counts as a refusal. The permitted user, role and
 * permission are inserted through WarehouseJobTests.Sql under names suffixed with a fresh Guid.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Security.Principal;
using System.Web;
using System.Web.Mvc;
using System.Web.Routing;
using Warehouse.Code;
using Warehouse.Controllers;
using Xunit;

namespace Warehouse.Tests
{
    public class PageAccessTests
    {
        private class Request : HttpRequestWrapper
        {
            private readonly bool authenticated;
            /// <summary>
            /// Authentication is fixed at construction, and IsLocal always reports a remote
            /// request.
            /// </summary>
            public Request(string url, bool authenticated) : base(new HttpRequest("", url, "")) { this.authenticated = authenticated; }
            public override bool IsAuthenticated { get { return authenticated; } }
            public override bool IsLocal { get { return false; } }
        }

        // A request with no forms ticket, or (userid given) with the ticket of that user.
        private class Context : HttpContextBase
        {
            private readonly HttpRequestBase request;
            private readonly HttpResponseBase response;
            private readonly IPrincipal user;
            /// <summary>
            /// The cast works because Dictionary&lt;object, object&gt; also implements the
            /// non-generic IDictionary. One dictionary lives per Context, so both Filter calls on
            /// signedIn share the same Items.
            /// </summary>
            private readonly IDictionary<object, object> items = new Dictionary<object, object>();
            public Context(string url, StringWriter output, string userid = null)
            {
                // A user id marks the request authenticated. Without one, IsAuthenticated is false
                // and the identity name is "".
                request = new Request(url, userid != null);
                response = new HttpResponseWrapper(new HttpResponse(output));
                // The principal carries no roles; it only names the user.
                user = new GenericPrincipal(new GenericIdentity(userid ?? ""), new string[0]);
            }
            public override HttpRequestBase Request { get { return request; } }
            /// <summary>
            /// The setter discards assignments, so User stays the principal built in the
            /// constructor.
            /// </summary>
            public override IPrincipal User { get { return user; } set { } }
            public override HttpResponseBase Response { get { return response; } }
            public override System.Collections.IDictionary Items { get { return (System.Collections.IDictionary)items; } }
        }

        // The filter as Application_Start registers it, deciding on an action of WarehouseController.
        private static ActionResult Filter(ControllerContext controllerContext, string actionName = "StockIn")
        {
            // The descriptor is reflected from WarehouseController and the action is found by
            // name, so the filter sees the same action descriptor MVC would hand it.
            var controller = new ReflectedControllerDescriptor(typeof(WarehouseController));
            var action = controller.FindAction(controllerContext, actionName);
            var executing = new ActionExecutingContext(controllerContext, action, new Dictionary<string, object>());
            new CustomAuthorizeAttribute { IsCheck = true }.OnActionExecuting(executing);
            // The caller reads a null Result as the filter letting the action run.
            return executing.Result;
        }

        [Fact]
        public void Stock_in_page_lets_a_permitted_user_in_and_sends_others_away()
        {
            var http = new Context("http://localhost/Warehouse/StockIn", new StringWriter());
            var controllerContext = new ControllerContext(new RequestContext(http, new RouteData()), new WarehouseController());

            // The first context has no user id and so no ticket, which must be refused.
            var redirect = Assert.IsType<RedirectToRouteResult>(Filter(controllerContext));
            Assert.Equal("Error", redirect.RouteValues["controller"]);
            Assert.Equal("NoPermission", redirect.RouteValues["action"]);

            // A signed-in user whose role holds the permission with Remark "StockIn" (and no other), entered
            // through WarehouseJobTests, whose setup puts the configuration and providers in place first.
            string run = Guid.NewGuid().ToString("N");
            // Sql returns the id from the "returning" clause. The Guid suffix keeps the names
            // distinct from earlier runs.
            object user = WarehouseJobTests.Sql("insert into wh.dbo.tusers(username) values (@p0) returning userid", "U" + run);
            object role = WarehouseJobTests.Sql("insert into wh.dbo.troles(rolename) values (@p0) returning roleid", "R" + run);
            object permission = WarehouseJobTests.Sql("insert into wh.dbo.tpermission(permissionname,remark) values (@p0,'StockIn') returning permissionid", "入库" + run);
            WarehouseJobTests.Sql("insert into wh.dbo.tuserroles(userid,roleid) values (@p0,@p1)", user, role);
            WarehouseJobTests.Sql("insert into wh.dbo.trolepermissions(roleid,permissionid) values (@p0,@p1)", role, permission);
            // The user id returned by the insert becomes the identity name through ToString, which
            // ties the request to the rows just inserted.
            var signedIn = new ControllerContext(new RequestContext(new Context("http://localhost/Warehouse/StockIn", new StringWriter(), user.ToString()), new RouteData()), new WarehouseController());

            Assert.Null(Filter(signedIn));
            // The same user is refused LCL, so the permission covers only the action its Remark
            // names and not the whole controller.
            Assert.Equal("NoPermission", Assert.IsType<RedirectToRouteResult>(Filter(signedIn, "LCL")).RouteValues["action"]);
        }
    }
}
