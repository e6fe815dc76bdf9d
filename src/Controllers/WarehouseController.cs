/*
 * Warehouse pages, each action returning one Razor view by full path with no model or data, so
 * each action only chooses which page to render.
 */
using System.Web;
using System.Web.Mvc;


namespace Warehouse.Controllers
{
    /// <summary>
    /// The prefix joins each action's Route, so StockIn answers at Warehouse/StockIn.
    /// </summary>
    [RoutePrefix("Warehouse")]
    public class WarehouseController:Controller
    {
        [Route("StockIn")]
        public ActionResult StockIn()
        {
            return View("~/Views/Warehouse/StockIn.cshtml");
        }
        [Route("LCL")]
        public ActionResult LCL()
        {
            return View("~/Views/Warehouse/LCL.cshtml");
        }

        [Route("Shipment")]
        public ActionResult Shipment()
        {
            return View("~/Views/Warehouse/Shipment.cshtml");
        }
        [Route("InspectionShipment")]
        public ActionResult InspectionShipment()
        {
            return View("~/Views/Warehouse/InspectionShipment.cshtml");
        }
        [Route("ReturnStock")]
        public ActionResult ReturnStock()
        {
            return View("~/Views/Warehouse/ReturnStock.cshtml");
        }
        [Route("DelContainer")]
        public ActionResult DelContainer()
        {
            return View("~/Views/Warehouse/DelContainer.cshtml");
        }
        [Route("PalletChange")]
        public ActionResult PalletChange()
        {
            return View("~/Views/Warehouse/PalletChange.cshtml");
        }

        [Route("OBAdetain")]
        public ActionResult OBAdetain()
        {
            // This view sits in its own OBAdetain subfolder, where the lookup by action name would
            // not find it, so the full path is required.
            return View("~/Views/Warehouse/OBAdetain/OBAdetain.cshtml");
        }



    }
}
