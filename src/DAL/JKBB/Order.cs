/*
 * Fetches the JK report rows: each module of a sales order or of the listed serial numbers, with
 * its work order, container number, pallet, grades and IV test values. Module status is
 * inner-joined to work orders. The IV and container joins are left joins, so a module with no test
 * or no container still gives a row, with NULL in those columns.
 */
using System.Collections.Generic;
using System.Linq;
using SelvaNor.DAL;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.JKBB
{
    /// <summary>
    /// JK 报表：订单或组件序列号的组件、托盘、柜号与 IV 测试值。
    /// </summary>
    public class Order
    {
        public List<dynamic> QueryInfo(string salesorder, string lot)
        {
            using (var db = new mesModel())
            {
                ReportDal rd = new ReportDal();
                // Style 120 turns both dates into yyyy-mm-dd hh:mi:ss text before they reach the
                // dynamic rows.
                string sql = @"select wm.sale_order, ast.workorder, tcp.containerno, ast.pallet_nbr, ast.serial_nbr, ast.product_code, ast.power_grade, ast.current_grade, ast.final_grade,
  iv.pmax, iv.voc, iv.isc, iv.vpm, iv.ipm, iv.ff, convert(varchar(100), iv.wks_visit_date, 120) wks_visit_date, convert(varchar(100), ast.pack_date, 120) pack_date
  from mes_main.dbo.assembly_status ast
  join mes_main.dbo.wo_mfg wm on wm.workorder = ast.workorder
  left join mes_level2_iface.dbo.iv iv on iv.serial_nbr = ast.serial_nbr
  left join wh.dbo.tcontainerpallet tcp on tcp.palletno = ast.pallet_nbr
  where 1=1" + rd.And("wm.sale_order = @salesorder", "salesorder", salesorder) + rd.In("ast.serial_nbr", "lot", lot) + " order by ast.pallet_nbr, ast.serial_nbr";
                return db.DynamicListFromSql(sql, rd.Param).ToList();
            }
        }
    }
}
