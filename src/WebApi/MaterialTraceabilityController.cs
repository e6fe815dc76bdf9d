/*
 * Exposes a POST endpoint that reads seven filter strings from a dynamic request body, passes them
 * unchanged to the material traceability data layer, and returns its result as JSON.
 */
using System.Web;
using System.Web.Http;
using Warehouse.DAL;
using Dal = Warehouse.DAL;
using AutoMapper.QueryableExtensions;
using System.Data.Entity;
using Warehouse;
using Warehouse.DAL.Report;

namespace Warehouse.WebApi
{
    public class MaterialTraceabilityController : ApiController
    {
        /// <summary>
        /// Built with the controller, so each controller instance has its own data-layer object.
        /// </summary>
        private MaterialTraceabilityDal DT = new MaterialTraceabilityDal();

        [Route("api/MaterialTraceability/MaterialTraceability")]        //定义访问访问，这里的写法必须和访问一样
        [HttpPost]
        public IHttpActionResult QueryInfo(dynamic para)
        {
            // Each field is only converted to string here and is not checked.
            string lot_nbr = para.lot_nbr;
            string orig_batch_nbr = para.orig_batch_nbr;
            string serial_nbr = para.serial_nbr;
            string bt = para.bt;
            string et = para.et;
            string wks_desc = para.wks_desc;
            string area_code = para.area_code;

            var data = DT.MaterialTraceability(lot_nbr, orig_batch_nbr, serial_nbr, bt, et, wks_desc, area_code);

            return Json(data);

        }
    }
}
