/*
 * Exposes one POST endpoint that hands the bound request body to a data-layer object and returns
 * that object's result as JSON.
 */
using System.Web.Http;
using Warehouse.DAL.YieldByStationAndEqp;

namespace Warehouse.WebApi
{
    public class YieldByStationAndEqpController : ApiController
    {
        private YieldByStationAndEqp YBSAE = new YieldByStationAndEqp();
        [Route("api/YieldByStationAndEqp/Station_capacity")]
        [HttpPost]
        public IHttpActionResult Station_capacity(Model.StationLotInfoModel para)
        {
            // The body binds to StationLotInfoModel, whose fields and checkEmpty() Station_capacity reads.
            dynamic a = YBSAE.Station_capacity(para );
            // The dynamic result is serialized unchanged, so the response shape is whatever the
            // data layer returns.
            return Json(a);
        }
    }
}
