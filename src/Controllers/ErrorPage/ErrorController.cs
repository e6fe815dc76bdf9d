/*
 * Serves the page both authorization filters redirect to, and IsCheck = false stops the custom
 * filter from redirecting this page to itself.
 */
using System.Web;
using System.Web.Mvc;
using Warehouse.Code;

namespace Warehouse.Controllers.ErrorPage
{
    [RoutePrefix("Error")]
    public class ErrorController : Controller
    {
        [Route("NoPermission")]
        [CustomAuthorizeAttribute(IsCheck = false)]
        public ActionResult NoPermission()
        {
            return View("~/Views/Error/NoPermission.cshtml");
        }
    }
}
