/*
 * Login and sign-out routes, both exempt from the custom access check so unauthenticated users can
 * reach them.
 */
using System.Web;
using System.Web.Mvc;
using System.Web.Routing;
using Warehouse.Code;

namespace Warehouse.Controllers.Account
{
    [RoutePrefix("Account")]
    public class AccountController : Controller
    {
        [Route("Login")]
        [CustomAuthorizeAttribute(IsCheck = false)]
        public ActionResult Login()
        {
            return View("~/Views/Account/Login.cshtml");
        }
        [Route("Signout")]
        [CustomAuthorizeAttribute(IsCheck = false)]
        public ActionResult Signout()
        {
            // Clears server session state, then removes the forms-authentication cookie before
            // redirecting to login.
            Session.Abandon();
            System.Web.Security.FormsAuthentication.SignOut();
            return new RedirectResult("~/Account/Login");
        }
    }
}
