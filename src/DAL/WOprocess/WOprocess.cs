/*
 * For one work order, counts serials by the next process they face and by the area of their latest
 * station visit. The count is then paired with the process and area combinations that the order's
 * serials have visited. A single SQL string is built with the order number inlined twice, once per
 * subquery, and the rows come back as a list of dynamic objects.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using Warehouse.Models.mesModel;
using Dapper;


namespace Warehouse.DAL.WOprocess
{
    public class WOprocess
    {
        public List<object> QueryInfo(string wo)
        {
            using (mesModel db = new mesModel())
            {
                // FA lists each process and area pair seen in the order's latest visit per
                // station, while FB finds each serial's latest visit overall and looks up the
                // config_process row whose process_idx is one above the current process in the
                // product's group, then counts serials per resulting process and area. Only pairs
                // present in both survive, since going_nbr must be non-null. Sorting uses the last
                // two characters as text, so codes ending 05 precede those ending 10. A null wo
                // leaves an empty literal, matching workorder = ''.
                string sql = @"select FA.descriptions site,FB.going_nbr module,FA.workshop areas,FA.workorder wo from
(
	SELECT  
			e.descriptions as workshop,
			e.area_code,
			b.process_code ,
			d.descriptions,
			f.workorder
            FROM (select distinct serial_nbr,wks_id,shift_type,max(wks_visit_date)as wks_visit_date  
            from mes_main.dbo.trace_workstation_visit
            group by serial_nbr,wks_id,shift_type) a
           -- left join [mes_main].[dbo].[df_shift_type] time
            -- on a.shift_type=time.shift_type
            LEFT join mes_main.dbo.config_workstation b
            on a.wks_id = b.wks_id
            LEFT JOIN mes_main.dbo.assembly_status c
            on a.serial_nbr =c.serial_nbr
            LEFT JOIN mes_main.dbo.df_processes d
            on b.process_code  = d.process_code
            left join mes_main.dbo.df_areas e
            on b.area_code= e.area_code
            LEFT JOIN mes_main.DBO.wo_mfg f
            ON f.workorder = c.workorder
            where 1=1   and f.workorder = '" + Convert.ToString(wo)?.Replace("'", "''") + @"'    
            group by b.process_code,d.descriptions,e.descriptions,e.area_code,f.workorder
            --order by RIGHT(b.process_code,2)
)FA	
LEFT JOIN 
(
		select COUNT(zzsl.serial_nbr) as going_nbr,zzsl.ZZZD,zzsl.area_code from
		 (
				select a.serial_nbr,MAX(a.wks_visit_date) as wks_visit_date,max(g.process_code) AS ZZZD,b.area_code
					from  (select serial_nbr,MAX(wks_visit_date) as wks_visit_date
					from mes_main.dbo.trace_workstation_visit
					group by serial_nbr) a
					left join mes_main.dbo.trace_workstation_visit h
					on a.serial_nbr = h.serial_nbr and a.wks_visit_date = h.wks_visit_date
                    --left join [mes_main].[dbo].[df_shift_type] time
                   -- on a.shift_type=time.shift_type
					left join mes_main.dbo.assembly_status e
					on a.serial_nbr = e.serial_nbr 
					left join mes_main.dbo.config_products c
					on e.product_code = c.product_code
					left join mes_main.dbo.config_workstation b
					on h.wks_id = b.wks_id
					left join mes_main.dbo.config_process d
					on c.process_group_id = d.process_group_id
					and e.process_code = d.process_code
					left join mes_main.dbo.config_process g
					on c.process_group_id = g.process_group_id
					and g.process_idx-1 = d.process_idx
					LEFT JOIN mes_main.DBO.wo_mfg f
					ON f.workorder = e.workorder
					where 1=1  and f.workorder = '" + Convert.ToString(wo)?.Replace("'", "''") + @"' 
					group by a.serial_nbr,b.area_code
		 )zzsl
		 group by  zzsl.ZZZD,zzsl.area_code      
)FB	
ON FA.process_code = FB.ZZZD and FA.area_code = FB.area_code
where FB.going_nbr is not null
order by RIGHT(FA.process_code,2)";
                // No parameters are passed because the order number is already embedded with its
                // quotes doubled.
                IEnumerable<dynamic> Info = db.DynamicListFromSql(sql, null);
                return Info.ToList();
            }
        }
    }
}
