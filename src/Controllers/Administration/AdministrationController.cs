/*
 * Administration pages under the Administration route prefix, each returning a fixed Razor view by
 * explicit path with no model. Renaming or moving a view file therefore requires changing its path
 * string here.
 */
using System.Web;
using System.Web.Mvc;

namespace Warehouse.Controllers.Administration
{
    [RoutePrefix("Administration")]
    public class AdministrationController : Controller
    {
        /// <summary>
        /// The method name User hides Controller.User, so inside this class the current principal
        /// must be reached through HttpContext.User.
        /// </summary>
        [Route("User")]
        public ActionResult User()
        {
            return View("~/Views/Administration/User.cshtml");
        }
        [Route("Role")]
        public ActionResult Role()
        {
            return View("~/Views/Administration/Role.cshtml");
        }
        [Route("QCConfig")]
        public ActionResult QCConfig()
        {
            return View("~/Views/Administration/QCConfig.cshtml");
        }
        [Route("CloseCondition")]
        public ActionResult CloseCondition()
        {
            return View("~/Views/Administration/CloseCondition.cshtml");
        }
        [Route("AddLocation")]
        public ActionResult AddLocation()
        {
            return View("~/Views/Administration/AddLocation.cshtml");
        }

        /// <summary>
        /// Like the other actions, this one only selects a view, so any page data must come from
        /// elsewhere.
        /// </summary>
        [Route("ProductionPlan")]
        public ActionResult ProductionPlan()
        {
            return View("~/Views/Administration/ProductionPlan.cshtml");
        }
        [Route("SiteCapacityStand")]
        public ActionResult SiteCapacityStand()
        {
            return View("~/Views/Administration/SiteCapacityStand.cshtml");
        }
        [Route("WorkorderSetting")]
        public ActionResult WorkorderSetting()
        {
            return View("~/Views/Administration/WorkorderSetting.cshtml");
        }
    }
}
