/*
 * Serves IV test records, filtered by test time and by pallet or serial numbers, and counts per
 * grade of the modules tested today. Search joins each test to its module and work order and
 * splices in SQL text from ReportDal.Theory and ReportDal.Cell. GetFourBoard groups today's tests
 * by one of four grade columns.
 */
using System.Collections.Generic;
using System.Linq;
using SelvaNor.DAL;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.Report
{
    /// <summary>
    /// VelriBex：IV 测试记录（按托盘或组件），及车间当日测试组件按档位的四个看板。
    /// </summary>
    public class VelriBexDal
    {
        //palletLot：托盘号或序列号，'a','b' 列表
        public List<object> Search(string bt, string et, string palletLot)
        {
            using (var db = new mesModel())
            {
                ReportDal rd = new ReportDal();
                // The one list text l is tested against both the pallet and the serial column, so
                // a list can mix both kinds. When rd.List gives null, no such condition is added.
                string l = rd.List("pl", palletLot);
                // nullif turns a zero theory value into NULL, so DEC_CTM becomes NULL instead of
                // failing on division by zero. Example: pmax 300 over a theory value of 320 gives
                // 93.75.
                string sql = @"select convert(varchar(100), iv.wks_visit_date, 120) TTIME, iv.serial_nbr LOT_NUM, ast.workorder WORK_ORDER_NO, iv.wks_id DEVICENUM, iv.env_temp AMBIENTTEMP,
  iv.irradiance INTENSITY, iv.ff FF, iv.eff EFF, iv.pmax PM, iv.isc ISC, iv.ipm IPM, iv.voc VOC, iv.vpm VPM, iv.surf_temp SENSORTEMP, eff.attr_value VC_CELLEFF,
  cast(iv.pmax * 100 / nullif(" + ReportDal.Theory + @", 0) as numeric(18,2)) DEC_CTM, iv.rs RS, iv.rsh RSH, ms.descriptions SUPPLIER_NAME, ast.final_grade RESULT,
  cp.mod_spec_desc TYPE, iv.times IV_TEST_KEY, ast.pallet_nbr PALLET_NO, ast.power_grade PRO_LEVEL, ast.current_grade CIR_NO, wm.sale_order SALE_ORDER_NO,
  ast.product_code MODEL_NAME, wm.contract_nbr CONTRACT_NO, wm.customer CUSTOMER_NAME
  from mes_level2_iface.dbo.iv iv
  join mes_main.dbo.assembly_status ast on ast.serial_nbr = iv.serial_nbr
  join mes_main.dbo.wo_mfg wm on wm.workorder = ast.workorder
  left join mes_main.dbo.config_products cp on cp.product_code = ast.product_code" + ReportDal.Cell + @"
  where 1=1" + rd.And("iv.wks_visit_date >= @bt", "bt", bt) + rd.And("iv.wks_visit_date <= @et", "et", et)
                    + (l == null ? "" : " and (ast.pallet_nbr in " + l + " or ast.serial_nbr in " + l + ")") + " order by iv.wks_visit_date";
                return db.DynamicListFromSql(sql, rd.Param).ToList();
            }
        }

        //type：1 / power 功率档，2 / current 电流档，3 / final 等级，4 / el EL 等级
        public List<object> GetFourBoard(string type, string workshop)
        {
            string[] cols = { "ast.power_grade", "ast.current_grade", "ast.final_grade", "ast.el_grade" };
            int i;
            // A number from 1 to 4 picks a column by position. Otherwise power, current, final or
            // el picks one by name, and anything else, null included, falls back to power_grade.
            // col is therefore always one of the four fixed names; type itself never enters the
            // SQL.
            string col = int.TryParse(type, out i) && i >= 1 && i <= 4 ? cols[i - 1] : cols.FirstOrDefault(c => c == "ast." + type + "_grade") ?? cols[0];
            using (var db = new mesModel())
            {
                ReportDal rd = new ReportDal();
                // Tests are counted on the server's current date, and a module tested several
                // times today counts once.
                string sql = "select " + col + @" name, count(distinct iv.serial_nbr) qty
  from mes_level2_iface.dbo.iv iv
  join mes_main.dbo.assembly_status ast on ast.serial_nbr = iv.serial_nbr
  join mes_main.dbo.wo_mfg wm on wm.workorder = ast.workorder
  where CONVERT(DATE, iv.wks_visit_date) = CONVERT(DATE, GETDATE())" + rd.And("wm.area_code = @workshop", "workshop", workshop)
                    + " group by " + col + " order by " + col;
                return db.DynamicListFromSql(sql, rd.Param).ToList();
            }
        }
    }
}
