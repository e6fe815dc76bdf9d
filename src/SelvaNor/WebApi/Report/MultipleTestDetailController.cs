/*
 * Web API endpoints for viewing the detail rows behind the product quality report. Both POST
 * actions hand their request straight to one shared MultipleTest query object. QueryData returns
 * the query result as is. QueryDataNew turns each row into a flat object of display values, with
 * "-" for missing values, and wraps the list in a Success response.
 */
using Dapper;
using Newtonsoft.Json;
using System.Collections.Generic;
using System.Web;
using System.Web.Http;
using Warehouse.DAL.MultipleTest;
using Warehouse.WebApi.Model;

namespace SelvaNor.WebApi.Report
{
    /// <summary>
    /// 产品质量报告 --查看明细
    /// </summary>
    [RoutePrefix("api/MultipleTestDetail")]
    public class MultipleTestDetailController : Warehouse.WebApi.BaseController
    {
        /// <summary>
        /// Created along with the controller and used by both actions. It is the only path to the
        /// data layer here.
        /// </summary>
        MultipleTest multipletest = new MultipleTest();

        [Route("QueryData")]
        [HttpPost]
        public IHttpActionResult QueryData(dynamic para)
        {
            // Because para is dynamic, the query overload is chosen at run time. Its result is
            // serialized with Json, with no mapping or placeholder handling.
            var val = multipletest.QueryStockInfoByPallet(para);
            return Json(val);
        }

        [Route("QueryDataNew")]
        [HttpPost]
        public IHttpActionResult QueryDataNew(MultipleTestDetailReportSeerchModel model)
        {
            // Each row from the typed search model feeds one anonymous object below. An empty
            // result gives an empty data list.
            var val = multipletest.QueryStockInfoByPalletNew(model);
            List<object> newdata = new List<object>();
            // Rows keep their query order. From rsh through glass_part_nbr, values skip
            // ToString(), so non-null ones pass through unconverted. The others become their
            // ToString() text. For example, a null pmax shows as "-", and a pmax of 320 shows as
            // "320".
            val.ForEach(x =>
            {
                 newdata.Add(new
                 {
                     wks_visit_date = x.wks_visit_date?.ToString() ?? "-",
                     serial_nbr = x.serial_nbr?.ToString() ?? "-",
                     wks_id = x.wks_id?.ToString() ?? "-",
                     workorder = x.workorder?.ToString() ?? "-",
                     cell_uop = x.cell_uop?.ToString() ?? "-",
                     cell_eff = x.cell_eff?.ToString() ?? "-",
                     pmax = x.pmax?.ToString() ?? "-",
                     isc = x.isc?.ToString() ?? "-",
                     voc = x.voc?.ToString() ?? "-",
                     ipm = x.ipm?.ToString() ?? "-",
                     vpm = x.vpm?.ToString() ?? "-",
                     ff = x.ff?.ToString() ?? "-",
                     rs = x.rs?.ToString() ?? "-",
                     rsh = x.rsh ?? "-",
                     eff = x.eff ?? "-",
                     env_temp = x.env_temp ?? "-",
                     surf_temp = x.surf_temp ?? "-",
                     temp = x.temp ?? "-",
                     ivfile_path = x.ivfile_path ?? "-",
                     product_code = x.product_code ?? "-",
                     cell_part_nbr = x.cell_part_nbr ?? "-",
                     cell_lot_nbr = x.cell_lot_nbr ?? "-",
                     cell_supplier_code = x.cell_supplier_code ?? "-",
                     glass_part_nbr = x.glass_part_nbr ?? "-",
                     glass_supplier_code = x.glass_supplier_code?.ToString() ?? "-",
                     eva_part_nbr = x.eva_part_nbr?.ToString() ?? "-",
                     eva_supplier_code = x.eva_supplier_code?.ToString() ?? "-",
                     eva_lot_nbr = x.eva_lot_nbr?.ToString() ?? "-",
                     bks_part_nbr = x.bks_part_nbr?.ToString() ?? "-",
                     bks_supplier_code = x.bks_supplier_code?.ToString() ?? "-",
                     bks_lot_nbr = x.bks_lot_nbr?.ToString() ?? "-",
                     frame_part_nbr = x.frame_part_nbr?.ToString() ?? "-",
                     frame_supplier_code = x.frame_supplier_code?.ToString() ?? "-",
                     frame_lot_nbr = x.frame_lot_nbr?.ToString() ?? "-",
                     jbox_part_nbr = x.jbox_part_nbr?.ToString() ?? "-",
                     jbox_supplier_code = x.jbox_supplier_code?.ToString() ?? "-",
                     jbox_lot_nbr = x.jbox_lot_nbr?.ToString() ?? "-",
                     huiliu_part_nbr = x.huiliu_part_nbr?.ToString() ?? "-",
                     huiliu_supplier_code = x.huiliu_supplier_code?.ToString() ?? "-",
                     huiliu_lot_nbr = x.huiliu_lot_nbr?.ToString() ?? "-",
                     hulian_part_nbr = x.hulian_part_nbr?.ToString() ?? "-",
                     hulian_supplier_code = x.hulian_supplier_code?.ToString() ?? "-",
                 });
             });
            // The list goes under a data property through the base controller's Success helper,
            // not through Json as in QueryData.
            return Success(new
            {
                data = newdata,
            });
        }
    }
}
