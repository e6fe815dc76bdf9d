/*
 * Lists each material lot of the matching work orders with its issued quantity, the quantity its
 * modules consumed under the BOM requirement, the scrap and what remains. Rows are ordered by work
 * order, part and lot creation. Only lots whose work order exists in wo_mfg appear, because that
 * join is inner.
 */
using System.Collections.Generic;
using System.Linq;
using SelvaNor.DAL;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.Report
{
    /// <summary>
    /// 辅料消耗：工单每个物料批次的实发、工序消耗（用到该批次的组件数 * 单耗）、报废与现场结余。
    /// 来料不良、制程不良无数据表记录，列为空。
    /// </summary>
    public class SuppliesConsumedDal
    {
        public List<object> SuppliesConsumed(string sale_order, string workorder, string workshop)
        {
            using (var db = new mesModel())
            {
                ReportDal rd = new ReportDal();
                // tl counts the distinct modules traced to each lot number, so used_qty is modules
                // times serial_requirement, and scrap_qty is whatever else left the lot. Example:
                // a lot of 500 with 100 remaining and 120 modules at 3 each gives used_qty 360 and
                // scrap_qty 500 - 100 - 360 = 40. Without a BOM row, serial_requirement is NULL,
                // so used_qty and scrap_qty are NULL as well.
                string sql = @"select e.descriptions workshop, wm.oemcustomer, pml.workorder, pml.part_nbr, mp.part_type, mp.descriptions, bm.is_primary, bm.primary_part,
  bm.serial_requirement, pml.uom, pml.lot_nbr,
  isnull((select sum(p.lot_qty_remaining) from mes_main.dbo.pack_material_lot p where p.workorder = pml.workorder and p.part_nbr = pml.part_nbr and p.create_date < pml.create_date), 0) last_qty,
  pml.lot_qty, isnull(tl.modules, 0) * bm.serial_requirement used_qty, null incoming_bad, null process_bad,
  pml.lot_qty - pml.lot_qty_remaining - isnull(tl.modules, 0) * bm.serial_requirement scrap_qty, pml.lot_qty_remaining
  from mes_main.dbo.pack_material_lot pml
  join mes_main.dbo.wo_mfg wm on wm.workorder = pml.workorder
  left join mes_main.dbo.df_areas e on wm.area_code = e.area_code
  left join mes_level4_iface.dbo.master_part mp on mp.bom_part_nbr = pml.part_nbr
  left join mes_main.dbo.config_bom_mfg bm on bm.workorder = pml.workorder and bm.bom_part_nbr = pml.part_nbr
  left join (select lot_nbr, count(distinct serial_nbr) modules from mes_main.dbo.trace_componnet_lot group by lot_nbr) tl on tl.lot_nbr = pml.lot_nbr
  where 1=1" + rd.And("wm.sale_order = @sale_order", "sale_order", sale_order) + rd.And("wm.workorder = @workorder", "workorder", workorder)
                    + rd.And("wm.area_code = @workshop", "workshop", workshop) + " order by pml.workorder, pml.part_nbr, pml.create_date";
                return db.DynamicListFromSql(sql, rd.Param).ToList();
            }
        }
    }
}
