using System.Web;
using System.Web.Http;
using Warehouse.DAL.EveryStationLotInfo;

namespace Warehouse.WebApi
{
    //各工位在制批
    public class EveryStationLotInfoController : ApiController
    {
        DAL.EveryStationLotInfo.EveryStationLotInfo YBSAE = new DAL.EveryStationLotInfo.EveryStationLotInfo();

        #region 各工位在制批
        //各工位在制批
        [Route("api/EveryStationLotInfo/Station_capacity")]
        [HttpPost]
        public IHttpActionResult Station_capacity(Model.StationLotInfoModel para)
        {
            // The body binds to StationLotInfoModel, whose fields and checkEmpty() the DAL reads.
            var list = YBSAE.Station_capacity(para);
            return Json(list);
        }//End of the Station_capacity
        #endregion
    }
}
