/*
 * Builds the QC hold report: each hold record of a module, with its order, work order, status,
 * grade, newest defect and newest QC action. Filters come from a request that is either a parsed
 * JSON object or an ordinary object, read by name through Get.
 */
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json.Linq;
using SelvaNor.DAL;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.QC
{
    /// <summary>
    /// QC 扣留报表：每条扣留（qc_visit 'H'）与组件、最后一次不良、最后一次 QC 操作。
    /// </summary>
    public class QC
    {
        //para 为请求的 JSON 或匿名对象：没有的成员为 null
        private static string Get(object para, string name)
        {
            // A JObject is read by key, and its string cast gives null for an absent key. Any
            // other object is read through a public property of that exact name, and a missing or
            // non-string property reads as null. A null request throws at GetType.
            var j = para as JObject;
            if (j != null) return (string)j[name];
            var p = para.GetType().GetProperty(name);
            return p == null ? null : p.GetValue(para) as string;
        }

        public List<dynamic> QueryQCInfo(dynamic para)
        {
            // para is held as object so that Get binds statically. Passing the dynamic para would
            // make each Get call, and with it the whole SQL expression, dynamic.
            object o = para;
            using (var db = new mesModel())
            {
                ReportDal rd = new ReportDal();
                // Each hold row h is joined only to its module's newest qc_visit l (largest aiid)
                // and newest defect d (largest id), not to all of them. The status filter
                // therefore tests the newest visit's type, not the hold's type.
                string sql = @"select h.serial_nbr, wm.sale_order, ast.workorder, ss.descriptions serial_status, ast.final_grade, d.process_code_desc, t.defect_type_desc,
  d.position, d.remark, d.accordstd, hv.visit_type_desc hold_type, h.[operator] hold_user, convert(varchar(100), h.create_date, 120) hold_time,
  lv.visit_type_desc last_type, l.[operator] last_user, convert(varchar(100), l.create_date, 120) last_time
  from mes_main.dbo.qc_visit h
  join mes_main.dbo.qc_visit l on l.serial_nbr = h.serial_nbr and l.aiid = (select max(x.aiid) from mes_main.dbo.qc_visit x where x.serial_nbr = h.serial_nbr)
  left join mes_main.dbo.assembly_status ast on ast.serial_nbr = h.serial_nbr
  left join mes_main.dbo.wo_mfg wm on wm.workorder = ast.workorder
  left join mes_main.dbo.df_serial_status ss on ss.serial_status = ast.serial_status
  left join mes_main.dbo.defects d on d.serial_nbr = h.serial_nbr and d.id = (select max(y.id) from mes_main.dbo.defects y where y.serial_nbr = h.serial_nbr)
  left join mes_main.dbo.config_defect_type t on t.defect_type_id = d.defect_type_id
  left join mes_main.dbo.df_wks_visit_type hv on hv.visit_type = h.visit_type
  left join mes_main.dbo.df_wks_visit_type lv on lv.visit_type = l.visit_type
  where h.visit_type = 'H'" + rd.And("h.create_date >= @bt", "bt", Get(o, "bt")) + rd.And("h.create_date <= @et", "et", Get(o, "et"))
                    + rd.In("h.serial_nbr", "lot", Get(o, "lot")) + rd.And("wm.area_code = @workshop", "workshop", Get(o, "workshop"))
                    + rd.And("ast.workorder = @workorder", "workorder", Get(o, "workorder")) + rd.And("d.process_code = @station", "station", Get(o, "station"))
                    + rd.And("l.visit_type = @status", "status", Get(o, "status")) + " order by h.create_date desc";
                return db.DynamicListFromSql(sql, rd.Param).ToList();
            }
        }

        //QC 操作类型：与包装删除历史的状态列表同一查询
        public List<dynamic> QueryStatus()
        {
            return new Packdalhistory.Packdalhistory().QueryStatus();
        }
    }
}
