/*
 * Passes work order, line and a start and end time from a posted JSON body to the reprint data
 * layer and returns its result as JSON.
 */
using System.Web.Http;
using Warehouse.DAL.BarcodeReprint;

namespace Warehouse.WebApi
{
    public class BarcodeReprintController : ApiController
    {
        BarcodeReprintDal DT = new BarcodeReprintDal();

        [Route("api/BarcodeReprint/Reprint")]
        [HttpPost]
        public IHttpActionResult Reprint([FromBody]dynamic para)
        {
            // 工单
            string wo = para.wo;

            // 产线
            string sn = para.sn;

            // 开始时间
            string bt = para.bt;

            // 结束时间
            string et = para.et;

            // The times are passed on as raw strings, without parsing.
            var list = DT.Reprint(wo, sn, bt, et);

            return Json(list);
        }
    }
}
