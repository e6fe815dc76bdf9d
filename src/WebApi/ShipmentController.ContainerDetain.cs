/*
 * Exposes a POST endpoint that takes a container number from the request body, passes it to the
 * LCLMSDal data layer's ifContainerDetain, and returns the resulting list as JSON.
 */
using System.Collections.Generic;
using System.Net.Http;
using System.Web.Http;
using Dapper;
using Warehouse.DAL;
using Warehouse.Models;
using Warehouse.DAL.Shipment;
using Warehouse.WebApi;
using Newtonsoft.Json;
using Warehouse.DAL.LCL;

namespace Warehouse.WebApi
{
    public partial class ShipmentController : ApiController
    {
        private whModel db = new whModel();
        LCLDal LCLDalobj = new LCLDal();
        LCLMSDal LCLMSDalobj = new LCLMSDal();
        ShipmentDal ShipmentDalobj = new ShipmentDal();
        ShipmentMSDal ShipmentMSDalobj = new ShipmentMSDal();       
        [Route("api/Shipment/ifContainernoDetain")]
        [HttpPost]
        public IHttpActionResult ifContainerDetain(dynamic para)
        {
            // The container field is read through dynamic binding, so its presence and type are
            // checked only at runtime, when this line runs.
            string id = para.container;
            List<dynamic> Detailsobj = LCLMSDalobj.ifContainerDetain(id);
            return Json(Detailsobj);
        }
    }
}
