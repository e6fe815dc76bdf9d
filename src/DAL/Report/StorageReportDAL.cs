/*
 * Lists, one row per module, the modules of pallets stocked into the warehouse in a period, with
 * stock, location, container, pallet status, product data and IV values. Warehouse stock-in logs
 * drive the query and are joined across databases to the MES pallet and module tables. Every
 * argument goes to ReportDal as a filter.
 */
using System.Collections.Generic;
using System.Linq;
using SelvaNor.DAL;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.Report
{
    /// <summary>
    /// 入库报表：期间内入库托盘的组件与 IV 测试值。
    /// </summary>
    public class StorageReportDAL
    {
        //cnno、pnno 及订单、工单为 'a','b' 列表或单值
        public List<object> Storage(string bt, string et, string name, string locationname, string cnno, string pnno, string final_grade, string power_grade,
            string workorder, string saleorder, string workshop, string serial)
        {
            using (var db = new mesModel())
            {
                ReportDal rd = new ReportDal();
                // rn numbers rows by stock-in time, then serial number, across the whole result.
                // The query has no order by of its own, so rn, not row order, shows that sequence.
                // A pallet logged in more than once gives its modules once per log row.
                // final_grade and power_grade filter on the pallet's grades, not the module's.
                string sql = @"select ROW_NUMBER() over (order by sl.createtime, ast.serial_nbr) rn, convert(varchar(100), sl.createtime, 120) createtime, ck.name, kw.locationname,
  wm.sale_order, ast.workorder, tcp.containerno, pp.pallet_nbr, ast.serial_nbr, iv.voc, iv.isc, iv.vpm, iv.ipm, iv.pmax, iv.ff, ast.current_grade, ast.product_code,
  ast.power_grade, cp.crys_type_desc bartype, ast.final_grade, cp.mod_spec_desc, pp.jbox_type, dps.pallet_status_desc, e.descriptions workshop
  from wh.dbo.tstockinlog sl
  join wh.dbo.tstoragelocation kw on sl.storagelocationid = kw.id
  join wh.dbo.tstock ck on kw.stockid = ck.id
  join mes_main.dbo.pack_pallets pp on sl.palletno = pp.pallet_nbr
  join mes_main.dbo.assembly_status ast on ast.pallet_nbr = pp.pallet_nbr
  left join mes_main.dbo.wo_mfg wm on ast.workorder = wm.workorder
  left join mes_main.dbo.df_areas e on wm.area_code = e.area_code
  left join mes_main.dbo.config_products cp on ast.product_code = cp.product_code
  left join mes_main.dbo.df_pallet_status dps on dps.pallet_status = pp.pallet_status
  left join wh.dbo.tcontainerpallet tcp on tcp.palletno = pp.pallet_nbr
  left join mes_level2_iface.dbo.iv iv on iv.serial_nbr = ast.serial_nbr
  where 1=1" + rd.And("sl.createtime >= @bt", "bt", bt) + rd.And("sl.createtime <= @et", "et", et) + rd.And("ck.name = @name", "name", name)
                    + rd.And("kw.locationname = @locationname", "locationname", locationname) + rd.In("tcp.containerno", "cn", cnno) + rd.In("pp.pallet_nbr", "pn", pnno)
                    + rd.And("pp.final_grade = @final_grade", "final_grade", final_grade) + rd.And("pp.power_grade = @power_grade", "power_grade", power_grade)
                    + rd.In("ast.workorder", "wo", workorder) + rd.In("wm.sale_order", "so", saleorder) + rd.And("wm.area_code = @workshop", "workshop", workshop)
                    + rd.And("ast.serial_nbr = @serial", "serial", serial);
                return db.DynamicListFromSql(sql, rd.Param).ToList();
            }
        }
    }
}
