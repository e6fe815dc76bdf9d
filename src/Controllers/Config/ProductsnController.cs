/*
 * Serves the product configuration view at Products/Products, combining the route prefix with the
 * action route.
 */
using System.Web;
using System.Web.Mvc;

namespace Warehouse.Controllers.Config
{
    [RoutePrefix("Products")]
    public class ProductsnController : Controller
    {

        [Route("Products")]
        public ActionResult ProductsInfo()
        {
            return View("~/Views/Config/Products.cshtml");
        }
    }
}
