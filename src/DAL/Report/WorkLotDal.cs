/*
 * Lists the work orders created in a period, each with its quantities, customer, product family
 * and the lowest and highest serial number of its modules.
 */
using System.Collections.Generic;
using System.Linq;
using SelvaNor.DAL;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.Report
{
    /// <summary>
    /// 工单批次：期间内创建的工单，其数量、生码数量与组件序列号段。
    /// </summary>
    public class WorkLotDal
    {
        public List<object> WorkLot(string begintime, string endtime, string workshop, string sale_order, string workorder)
        {
            using (var db = new mesModel())
            {
                ReportDal rd = new ReportDal();
                // The left join to modules keeps work orders that have none, with first_serial and
                // last_serial NULL. Grouping by every non-aggregated column collapses the module
                // rows again. min and max compare serials as text, so they bound the range only
                // when all serials share one length and format.
                string sql = @"select e.descriptions workshop, wm.sale_order, wm.workorder, wm.plan_qty, wm.sn_qty, min(ast.serial_nbr) first_serial, max(ast.serial_nbr) last_serial,
  wm.customer, convert(varchar(100), wm.plan_date, 120) plan_date, convert(varchar(100), wm.create_date, 120) create_date, cp.family_code
  from mes_main.dbo.wo_mfg wm
  left join mes_main.dbo.df_areas e on wm.area_code = e.area_code
  left join mes_main.dbo.config_products cp on cp.product_code = wm.product_code
  left join mes_main.dbo.assembly_status ast on ast.workorder = wm.workorder
  where 1=1" + rd.And("wm.create_date >= @bt", "bt", begintime) + rd.And("wm.create_date <= @et", "et", endtime) + rd.And("wm.area_code = @workshop", "workshop", workshop)
                    + rd.And("wm.sale_order = @sale_order", "sale_order", sale_order) + rd.In("wm.workorder", "wo", workorder)
                    + " group by e.descriptions, wm.sale_order, wm.workorder, wm.plan_qty, wm.sn_qty, wm.customer, wm.plan_date, wm.create_date, cp.family_code order by wm.create_date desc";
                return db.DynamicListFromSql(sql, rd.Param).ToList();
            }
        }
    }
}
