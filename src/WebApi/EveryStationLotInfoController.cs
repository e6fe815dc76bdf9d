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
        public IHttpActionResult Station_capacity(dynamic para)
        {
            // The whole dynamic body is handed to the DAL untouched, so which fields matter is
            // decided there.
            var list = YBSAE.Station_capacity(para);
            return Json(list);
        }//End of the Station_capacity
        #endregion
    }
}
