/*
 * Fetches serial-level status rows for a work order, a sales order or both, each carrying the
 * workorder, sales order, a formatted visit time at a workstation whose id contains HJJ, the
 * process description, three grades and pmax. The query text is built in one method, filters are
 * appended only for non-empty arguments, and the rows come back as a list of dynamic objects.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using Dapper;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.WOStatus
{
    public class WOStatus
    {
        public List<object> WOStatusInfo(string wo, string sales)
        {
            using (mesModel db = new mesModel())
            {
                // The inner join on HJJ visits drops serials that never visited such a station,
                // the left joins keep rows that lack an iv or process entry, and where 1=1 lets
                // each optional filter start with and.
                string sql = @"select distinct a.serial_nbr,a.workorder,b.sale_order,convert(varchar(100), c.wks_visit_date,120) wks_visit_date
,e.descriptions process_code,a.exterior_grade,a.el_grade,a.final_grade,d.pmax from mes_main.dbo.assembly_status a 
inner join mes_main.dbo.wo_mfg b on a.workorder = b.workorder
inner join mes_main.dbo.trace_workstation_visit c on a.serial_nbr = c.serial_nbr and c.wks_id like '%HJJ%'
left join [mes_level2_iface].[dbo].[iv] d on a.serial_nbr = d.serial_nbr
left join [mes_main].[dbo].[df_processes] e on a.process_code = e.process_code where 1=1";
                // An empty or null argument adds no filter, so passing both empty returns every
                // matching row; doubling single quotes keeps the value inside the SQL literal.
                sql += string.IsNullOrEmpty(wo) ? "" : " and a.workorder ='" + wo.Replace("'", "''") + "'";
                sql += string.IsNullOrEmpty(sales) ? "" : " and b.sale_order = '" + sales.Replace("'", "''") + "'";
                IEnumerable<dynamic> Info = db.DynamicListFromSql(sql, null);
                return Info.ToList();
            }
        }
    }
}
