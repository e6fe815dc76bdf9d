/*
 * Exercises the account controller in two ways. The login test posts JSON through the in-memory
 * server from WarehouseJobTests.Serve and reads the JSON answer. The sign-out test builds a real
 * HttpContext with an in-process session and runs the Signout action through the controller's
 * action invoker. SiteRequest and SiteContext wrap that context so the controller sees an
 * application path of "/". HttpContext.Current is set for the action and cleared in finally, so
 * later tests never find this context there.
 */
using System;
using System.IO;
using System.Net.Http;
using System.Reflection;
using System.Threading.Tasks;
using System.Text;
using System.Web;
using System.Web.Mvc;
using System.Web.Routing;
using System.Web.Security;
using System.Web.SessionState;
using Newtonsoft.Json.Linq;
using Xunit;

namespace Warehouse.Tests
{
    public class AccountLoginTests
    {
        [Fact]
        public async Task Login_without_a_licence_key_is_refused()
        {
            using (var client = WarehouseJobTests.Serve())
            {
                // The body holds only a username and password, with no licence key, so the refusal
                // is the case under test.
                var body = new StringContent("{\"username\":\"admin\",\"password\":\"admin\"}", Encoding.UTF8, "application/json");
                var response = await client.PostAsync("api/Account/Login", body);
                var json = JObject.Parse(await response.Content.ReadAsStringAsync());

                // Both msg and the data text must match exactly, so any change to the server's
                // refusal message breaks this test.
                Assert.Equal("fail", (string)json["msg"]);
                Assert.Equal("您无权打开报表平台", (string)json["data"]);
            }
        }

        // The request as the host gives it for the site at the root.
        private class SiteRequest : HttpRequestWrapper
        {
            public SiteRequest(HttpRequest request) : base(request)
            {
            }

            public override string ApplicationPath
            {
                // Fixed at "/" so the login URL the controller builds comes out as
                // "/Account/Login", the path asserted at the end of the sign-out test.
                get { return "/"; }
            }
        }

        private class SiteContext : HttpContextWrapper
        {
            private readonly HttpRequestBase request;

            public SiteContext(HttpContext context) : base(context)
            {
                // Built once per context, so every read of Request returns this same wrapper.
                request = new SiteRequest(context.Request);
            }

            public override HttpRequestBase Request
            {
                get { return request; }
            }
        }

        // W2: Account/Signout, with the filters Application_Start registers, for a visitor with a session.
        [Fact]
        public void Signout_ends_the_session_and_the_forms_ticket_and_goes_to_the_login_page()
        {
            AppDomain.CurrentDomain.SetData(".appVPath", "/");
            // Application_Start is non-public, so it is reached by reflection with NonPublic |
            // Instance on a new Global, after the domain's ".appVPath" has been set to "/".
            typeof(Global).GetMethod("Application_Start", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(new Global(), null);
            var context = new HttpContext(new HttpRequest("", "http://localhost/Account/Signout", ""), new HttpResponse(new StringWriter()));
            // An in-process, cookie-based session with a 20-minute timeout, kept in a variable so
            // IsAbandoned can be read after the action.
            var session = new HttpSessionStateContainer("s", new SessionStateItemCollection(), new HttpStaticObjectsCollection(), 20, true, HttpCookieMode.UseCookies, SessionStateMode.InProc, false);
            SessionStateUtility.AddHttpSessionStateToContext(context, session);
            // Code that reads HttpContext.Current instead of the controller context sees this
            // request; finally resets it even when an assertion fails.
            HttpContext.Current = context;
            try
            {
                var controller = new Warehouse.Controllers.Account.AccountController();
                controller.ControllerContext = new ControllerContext(new RequestContext(new SiteContext(context), new RouteData()), controller);
                // InvokeAction returns true only when an action named "Signout" was found and run
                // with its filters and result.
                Assert.True(controller.ActionInvoker.InvokeAction(controller.ControllerContext, "Signout"));

                Assert.True(session.IsAbandoned);
                Assert.Contains(FormsAuthentication.FormsCookieName, context.Response.Cookies.AllKeys);
                // The forms cookie is written with a past expiry, which tells the browser to drop
                // the ticket.
                Assert.True(context.Response.Cookies[FormsAuthentication.FormsCookieName].Expires < DateTime.Now);
                Assert.Equal(302, context.Response.StatusCode);
                Assert.Equal("/Account/Login", context.Response.RedirectLocation);
            }
            finally
            {
                HttpContext.Current = null;
            }
        }
    }
}
