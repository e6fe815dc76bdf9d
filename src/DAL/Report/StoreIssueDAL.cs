/*
 * Lists the material lots issued to work orders in a period, one row per lot, with its workshop,
 * customer and part description, oldest first.
 */
using System.Collections.Generic;
using System.Linq;
using SelvaNor.DAL;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.Report
{
    /// <summary>
    /// 仓库发料：发到工单的每个物料批次，及同工单同料号此前批次的结存、本批消耗与结余。
    /// </summary>
    public class StoreIssueDAL
    {
        public List<object> StoreIssue(string bt, string et, string part_nbr, string workorder, string lot_nbr)
        {
            using (var db = new mesModel())
            {
                ReportDal rd = new ReportDal();
                // last_qty sums what remains of earlier lots of the same work order and part,
                // created strictly before this one, and is 0 when there are none; used_qty is the
                // issued quantity minus the remaining quantity. Example: with lots of 100 and then
                // 80, and 30 left on the first, the second lot has last_qty 30. If 20 of that
                // second lot remain, its used_qty is 60.
                string sql = @"select convert(varchar(10), pml.create_date, 120) create_date, e.descriptions workshop, pml.workorder, wm.customer, pml.part_nbr, mp.descriptions, pml.lot_nbr,
  isnull((select sum(p.lot_qty_remaining) from mes_main.dbo.pack_material_lot p where p.workorder = pml.workorder and p.part_nbr = pml.part_nbr and p.create_date < pml.create_date), 0) last_qty,
  pml.lot_qty, pml.lot_qty - pml.lot_qty_remaining used_qty, pml.lot_qty_remaining
  from mes_main.dbo.pack_material_lot pml
  left join mes_main.dbo.wo_mfg wm on wm.workorder = pml.workorder
  left join mes_main.dbo.df_areas e on wm.area_code = e.area_code
  left join mes_level4_iface.dbo.master_part mp on mp.bom_part_nbr = pml.part_nbr
  where 1=1" + rd.And("pml.create_date >= @bt", "bt", bt) + rd.And("pml.create_date <= @et", "et", et) + rd.And("pml.part_nbr = @part_nbr", "part_nbr", part_nbr)
                    + rd.And("pml.workorder = @workorder", "workorder", workorder) + rd.And("pml.lot_nbr = @lot_nbr", "lot_nbr", lot_nbr) + " order by pml.create_date";
                return db.DynamicListFromSql(sql, rd.Param).ToList();
            }
        }
    }
}
