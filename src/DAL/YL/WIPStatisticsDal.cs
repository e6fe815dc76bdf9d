/*
 * Produces work-in-progress statistics from MES traces. StationNbrAndGoing builds one statement
 * that counts serials per process and area and pairs each count with the serials waiting at that
 * process, while Produinc runs a production query whose text and parameters come from ReportDal.
 * Both run through the MES context and return dynamic rows.
 */
using MySql.Data.MySqlClient;
using System;
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.YL
{
    public class WIPStatisticsDal
    {
        public List<dynamic> StationNbrAndGoing(string StartDateTime, string EndDateTime, string WorkShop, string workorder, string saleorder)//工序件数，该工序的在制
        {
            using (mesModel mesDb = new mesModel())
            {
                String sql = String.Empty;
                string s = string.Empty;
                // The same fragment s is inserted into both subqueries below, so it may use only
                // the aliases a, b and f, which name the visit, workstation and work-order tables
                // in each.
                if(!string.IsNullOrEmpty(StartDateTime))
                {
                    s = s + " and a.wks_visit_date >= '" + StartDateTime.Replace("'", "''") + "'  ";
                }
                if (!string.IsNullOrEmpty(EndDateTime))
                {
                    s = s + " and a.wks_visit_date <= '" + EndDateTime.Replace("'", "''") + "' ";
                }
                if (!string.IsNullOrEmpty(WorkShop))
                {
                    s = s + "and b.area_code = '" + WorkShop.Replace("'", "''") + "'    ";
                }
                if (!string.IsNullOrEmpty(workorder))
                {
                    s = s + " and f.workorder =  '" + workorder.Replace("'", "''") + "'    ";
                }
                if (!string.IsNullOrEmpty(saleorder))
                {
                    s = s + " and f.sale_order = '" + saleorder.Replace("'", "''") + "'    ";
                }

                // FA keeps each serial's latest visit per workstation and counts distinct serials
                // by process and area; FB finds each serial's current step in config_process,
                // takes the step whose process_idx is one higher, and counts serials per that next
                // step and area. A process with no waiting serials gets a null going_nbr from the
                // left join.
                sql = @"select FA.process_code,FA.descriptions,FA.workshop,FA.station_nbr,FB.going_nbr from
(
	SELECT  
			e.descriptions as workshop,
			e.area_code,
			b.process_code ,
			d.descriptions,				
			COUNT(distinct a.serial_nbr)as station_nbr
            FROM (select distinct serial_nbr,wks_id,max(wks_visit_date)as wks_visit_date  
            from mes_main.dbo.trace_workstation_visit
            group by serial_nbr,wks_id) a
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
            where 1=1  "+s+@"   
            group by b.process_code,b.area_code,d.descriptions,e.descriptions,e.area_code
            --order by RIGHT(b.process_code,2)
)FA	
LEFT JOIN 
(
		select COUNT(zzsl.serial_nbr) as going_nbr,zzsl.ZZZD,zzsl.area_code from
		 (
				select a.serial_nbr,MAX(a.wks_visit_date) as wks_visit_date,max(g.process_code) AS ZZZD,b.area_code
					from  mes_main.dbo.trace_workstation_visit a
					left join mes_main.dbo.assembly_status e
					on a.serial_nbr = e.serial_nbr 
					left join mes_main.dbo.config_products c
					on e.product_code = c.product_code
					left join mes_main.dbo.config_workstation b
					on a.wks_id = b.wks_id
					left join mes_main.dbo.config_process d
					on c.process_group_id = d.process_group_id
					and e.process_code = d.process_code
					left join mes_main.dbo.config_process g
					on c.process_group_id = g.process_group_id
					and g.process_idx-1 = d.process_idx
					LEFT JOIN mes_main.DBO.wo_mfg f
					ON f.workorder = e.workorder
					where 1=1 "+s+@"  
					group by a.serial_nbr,b.area_code
		 )zzsl
		 group by  zzsl.ZZZD,zzsl.area_code      
)FB	
ON FA.process_code = FB.ZZZD and FA.area_code = FB.area_code
order by RIGHT(FA.process_code,2)		";

            // RIGHT(FA.process_code,2) sorts by the last two characters as text, so codes ending
            // in 05 come before codes ending in 12 whatever their prefix.
            var data = Extend.DynamicListFromSql(mesDb, sql, null);
                return data.ToList();

            }
        }

        public List<dynamic> Produinc(string workshop, string workorder,string saleorder, string bt, string et, string field)
        {
            using (mesModel mesDb = new mesModel())
            {

                string sql = string.Empty;
                // The SQL text and Param come from the same ReportDal instance, and Param is read
                // only after ProduincSql has run on it.
                SelvaNor.DAL.ReportDal reportdal = new SelvaNor.DAL.ReportDal();
                sql = reportdal.ProduincSql(workshop, workorder, saleorder, bt, et, @field);
                var data = Extend.DynamicListFromSql(mesDb, sql, reportdal.Param);
                return data.ToList();

            }
        }
       
    }
}
