/*
 * Exposes a POST endpoint that reads seven filter fields from a JSON body, passes them unchanged
 * to FinishProductLinePositionsDal and returns the rows it gets back as JSON.
 */
using System.Collections.Generic;
using System.Net.Http;
using System.Web.Http;
using Warehouse.DAL.Report;

namespace Warehouse.WebApi
{
    public class FinishProductLinePositionsController : ApiController
    {
        private FinishProductLinePositionsDal DT = new FinishProductLinePositionsDal();

        [Route("api/FinishProductLinePositions/FinishProductLinePositions")]
        [HttpPost]
        public IHttpActionResult Repair(dynamic para)
        {
            string postArea = para.area_code;
            string postSO = para.sale_order;
            string postStation = para.stations;
            string postWO = para.workOrder;
            string productPosition = para.container;
            string postpallet = para.palletnbr;
            string postserial = para.serialnbr;
            // The arguments follow the DAL's parameter order, with the container field filling the
            // position slot, and every value is passed exactly as it arrived.
            List<dynamic> dtname = DT.FinishProductLinePositions(postArea, postSO, postStation, postWO, productPosition, postpallet, postserial);
            return Json(dtname);
        }
    }
}
