/*
 * Lists the modules of the matching work orders that are on no pallet and not in status 'S',
 * oldest last station visit first, with the current process, first station visit and idle hours.
 */
using System.Collections.Generic;
using System.Linq;
using SelvaNor.DAL;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.Report
{
    /// <summary>
    /// 未包装组件：未入托、未报废的组件，首次过站时间与自最后过站起的呆滞小时数。
    /// </summary>
    public class UnPackComponentDal
    {
        public List<object> UnPackComponent(string workshop, string workorder, string saleorder)
        {
            using (var db = new mesModel())
            {
                ReportDal rd = new ReportDal();
                // idle_hours counts hour boundaries from the last visit to the server's current
                // time, as DATEDIFF does, so 10:59 to 11:01 already counts as 1. A module with
                // NULL serial_status stays in the result, because isnull turns it into '' before
                // the comparison.
                string sql = @"select e.descriptions workshop, ast.workorder, wm.sale_order, dp.descriptions process, ast.serial_nbr, convert(varchar(100), v.first_visit, 120) first_visit,
  DATEDIFF(HOUR, ast.wks_visit_date, GETDATE()) idle_hours
  from mes_main.dbo.assembly_status ast
  join mes_main.dbo.wo_mfg wm on wm.workorder = ast.workorder
  left join mes_main.dbo.df_areas e on wm.area_code = e.area_code
  left join mes_main.dbo.df_processes dp on dp.process_code = ast.process_code
  left join (select serial_nbr, min(wks_visit_date) first_visit from mes_main.dbo.trace_workstation_visit group by serial_nbr) v on v.serial_nbr = ast.serial_nbr
  where ast.pallet_nbr is null and isnull(ast.serial_status, '') <> 'S'" + rd.And("wm.area_code = @workshop", "workshop", workshop)
                    + rd.And("ast.workorder = @workorder", "workorder", workorder) + rd.And("wm.sale_order = @saleorder", "saleorder", saleorder)
                    + " order by ast.wks_visit_date";
                return db.DynamicListFromSql(sql, rd.Param).ToList();
            }
        }
    }
}
