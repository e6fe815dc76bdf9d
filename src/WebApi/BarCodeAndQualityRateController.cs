/*
 * Takes sale order, work order and station from a posted JSON body and returns the data layer's
 * barcode and quality-rate result as JSON.
 */
using System.Web.Http;
using Warehouse.DAL.Report;

namespace Warehouse.WebApi
{
    public class BarCodeAndQualityRateController : ApiController
    {
        BarCodeAndQualityRateDal DT = new BarCodeAndQualityRateDal();

        [Route("api/BarCodeAndQualityRate/BarCodeAndQualityRate")]
        [HttpPost]
        public IHttpActionResult Repair([FromBody]dynamic para)
        {
            // 销售单号
            string sale_order = para.sale_order;

            // 工单
            string workorder = para.workorder;

            // 工位
            string station = para.station;

            var list = DT.BarCodeAndQualityRate(sale_order, workorder, station);

            // The result is serialized as is, without the Code, Message and Data envelope that
            // BaseController builds.
            return Json(list);
        }
    }
}
