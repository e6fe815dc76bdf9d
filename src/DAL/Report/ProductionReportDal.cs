/*
 * Builds and runs SQL Server reports on how serial numbers move through workstations, and each
 * method opens its own mesModel context for a single query. Every method turns its non-empty
 * filter arguments into " and column = 'value'" clauses, passing each value through EscapeSql. The
 * clauses go after "where 1=1", so any subset of filters can be appended. StationNbrAndGoing and
 * StationNbrAndGoingtest return counts per process or per workstation. StationDetailed and
 * StationDetailednew return one row per serial visit, and give null rather than an empty list when
 * nothing matches.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models.mesModel;
using System.Data.Entity;
using AutoMapper;
using System.Data.SqlClient;
using Dapper;
namespace Warehouse.DAL.Report
{
    /// <summary>
    /// Has no fields, so an instance can be created per call; each query method disposes its
    /// context before it returns.
    /// </summary>
    public class ProductionReportDal
    {
        /// <summary>
        /// Doubles every single quote so a value stays inside the quoted SQL literal it is spliced
        /// into, e.g. it's becomes it''s. A null value would throw here, so callers only pass
        /// strings already checked with IsNullOrEmpty.
        /// </summary>
        private static string EscapeSql(string value)
        {
            return value.Replace("'", "''");
        }

        /// <summary>
        /// Returns one row per process and area. station_nbr is the number of distinct serials that
        /// visited it. going_nbr is the number of serials whose next process is this one, counted
        /// in the area of their latest visit, or NULL when there are none.
        /// </summary>
        public List<object> StationNbrAndGoing(string StartDateTime, string EndDateTime, string WorkShop, string station, string workorder,string saleorder,string worktime)
        {
            using (mesModel meslmpDB = new mesModel())
            {
                string sql = string.Empty;
                string s=string.Empty;
                // Each filter is optional: a null or empty argument adds nothing, so passing every
                // argument empty returns all processes and areas.
                if (!string.IsNullOrEmpty(StartDateTime))
                {
                    // The date goes in as a string literal that SQL Server converts for the
                    // comparison, so the caller must pass a format the server can parse.
                    s = s + " and a.wks_visit_date >= '" + EscapeSql(StartDateTime) + "'  ";
                }
                if (!string.IsNullOrEmpty(EndDateTime))
                {
                    s = s + " and a.wks_visit_date <= '" + EscapeSql(EndDateTime) + "' ";
                }
                if (!string.IsNullOrEmpty(WorkShop))
                {
                    s = s + "and b.area_code = '" + EscapeSql(WorkShop) + "'    ";
                }
                if (!string.IsNullOrEmpty(station))
                {
                    // In the first subquery d is df_processes. In the second subquery the same
                    // letter d is config_process, joined on the serial's current process, so there
                    // this clause filters by current process.
                    s = s + "and d.process_code = '" + EscapeSql(station) + "'   ";
                }
               
                if (!string.IsNullOrEmpty(workorder))
                {
                    s = s + " and f.workorder =  '" + EscapeSql(workorder) + "'    ";
                }
                if (!string.IsNullOrEmpty(saleorder))
                {
                    s = s + " and f.sale_order = '" + EscapeSql(saleorder) + "'    ";
                }

                // s2 is copied before the shift filter is added because the second subquery's
                // derived table a has no shift_type column; its shift comes from the joined visit
                // row h instead. Every other clause in s is reused there, and its letters a, b, d
                // and f resolve against that subquery's own joins.
                string s2 = s;
                if (!string.IsNullOrEmpty(worktime))
                {
                    s = s + " and a.shift_type = '" + EscapeSql(worktime) + "'    ";
                    s2 = s2 + " and h.shift_type = '" + EscapeSql(worktime) + "'    ";
                }

                // FA counts distinct serials per process and area, using each serial's latest
                // visit per workstation and shift. FB takes each serial's latest visit overall and
                // maps its current process to the next one in its product's process group, since
                // g.process_idx - 1 = d.process_idx (index 3 leads to 4). It then counts serials
                // per next process and area as going_nbr. The left join keeps FA rows that have no
                // match, and rows sort by the last two characters of process_code.
                sql = @"select FA.process_code,FA.descriptions,FA.workshop,FA.station_nbr,FB.going_nbr from
(
	SELECT  
			e.descriptions as workshop,
			e.area_code,
			b.process_code ,
			d.descriptions,				
			COUNT(distinct a.serial_nbr)as station_nbr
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
            where 1=1  "+s+@"   
            group by b.process_code,b.area_code,d.descriptions,e.descriptions,e.area_code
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
					where 1=1  "+s2+@"
					group by a.serial_nbr,b.area_code
		 )zzsl
		 group by  zzsl.ZZZD,zzsl.area_code      
)FB	
ON FA.process_code = FB.ZZZD and FA.area_code = FB.area_code
order by RIGHT(FA.process_code,2)		";
                // The SQL carries no parameters; every filter value is already inlined in the
                // text.
                var data = meslmpDB.DynamicListFromSql(sql);
                return data.ToList();
            }
        }

        /// <summary>
        /// Returns one row per workstation, where wke_nbr is that workstation's distinct serials.
        /// station_nbr sums wke_nbr over every workstation sharing the same process_code in any
        /// area, so workstations with 5 and 3 both show 8. going_nbr counts joined rows whose
        /// serial's current process equals the workstation's process.
        /// </summary>
        public List<object> StationNbrAndGoingtest(string StartDateTime, string EndDateTime, string WorkShop, string station, string wks_id, string workorder, string saleorder, string worktime)
        {
            using (mesModel meslmpDB = new mesModel())
            {
                string sql = string.Empty;
                string s = string.Empty;
                if (!string.IsNullOrEmpty(StartDateTime))
                {
                    s = s + " and a.wks_visit_date >= '" + EscapeSql(StartDateTime) + "'  ";
                }
                if (!string.IsNullOrEmpty(EndDateTime))
                {
                    s = s + " and a.wks_visit_date <= '" + EscapeSql(EndDateTime) + "' ";
                }
                if (!string.IsNullOrEmpty(WorkShop))
                {
                    s = s + "and b.area_code = '" + EscapeSql(WorkShop) + "'    ";
                }
                // Unlike StationNbrAndGoing, the station and workorder filters use
                // config_workstation b and assembly_status c, and wks_id can narrow the result to
                // one workstation.
                if (!string.IsNullOrEmpty(station))
                {
                    s = s + "and b.process_code = '" + EscapeSql(station) + "'   ";
                }
                if (!string.IsNullOrEmpty(wks_id))
                {
                    s = s + "and b.wks_id = '" + EscapeSql(wks_id) + "'   ";
                }
                if (!string.IsNullOrEmpty(workorder))
                {
                    s = s + " and c.workorder =  '" + EscapeSql(workorder) + "'    ";
                }

                if (!string.IsNullOrEmpty(saleorder))
                {
                    s = s + " and f.sale_order = '" + EscapeSql(saleorder) + "'    ";
                }
                if (!string.IsNullOrEmpty(worktime))
                {
                    // The shift filter applies directly to a, because this derived table keeps
                    // shift_type.
                    s = s + " and a.shift_type = '" + EscapeSql(worktime) + "'    ";
                }
                // Grouping by a.wks_id gives the per-workstation rows that the window sum then
                // totals. going_nbr counts rows rather than distinct serials, so a serial seen at
                // one workstation in two shifts adds 2.
                sql = @"SELECT
 e.descriptions as workshop,
				b.process_code ,
					d.descriptions,
					b.wks_desc,	
--COUNT( a.serial_nbr)over( PARTITION BY a.wks_id) as wks_nbr,			
COUNT(distinct a.serial_nbr) as wke_nbr ,
sum(COUNT(distinct a.serial_nbr))over(PARTITION BY b.process_code)as station_nbr ,
count( case when c.process_code = b.process_code then 1 end) as going_nbr
            FROM(select distinct serial_nbr, wks_id,shift_type,max(wks_visit_date) as wks_visit_date
            from mes_main.dbo.trace_workstation_visit
            group by serial_nbr, wks_id,shift_type) a
             LEFT join mes_main.dbo.config_workstation b
            on a.wks_id = b.wks_id
            LEFT JOIN mes_main.dbo.assembly_status c
            on a.serial_nbr = c.serial_nbr
            LEFT JOIN mes_main.dbo.df_processes d
            on b.process_code = d.process_code
            left join mes_main.dbo.df_areas e
            on b.area_code = e.area_code
            LEFT JOIN mes_main.DBO.wo_mfg f
            ON f.workorder = c.workorder
            where 1 = 1 " + s + @"
            group by b.process_code,b.area_code,d.descriptions,e.descriptions
            ,a.wks_id,b.wks_desc
            ";
                var data = meslmpDB.DynamicListFromSql(sql);
                return data.ToList();
            }
        }

        /// <summary>
        /// Returns one row per serial visit with operator nickname, grades, area and status. ZT is
        /// 'going' when the serial's current process equals the visited workstation's process, 'OK'
        /// when they differ, and NULL when either is missing.
        /// </summary>
        public List<object> StationDetailed(string StartDateTime, string EndDateTime, string WorkShop, string station, string wks_id,string workorder, string saleorder, string worktime)
        {
            using (mesModel meslmpDB = new mesModel())
            {
                string sql = string.Empty;
                string s = string.Empty;
                if (!string.IsNullOrEmpty(StartDateTime))
                {
                    // These clauses use this query's own aliases: GZ for visits, JT for
                    // workstations and SM for assembly status.
                    s = s + " and GZ.wks_visit_date >= '" + EscapeSql(StartDateTime) + "'  ";
                }
                if (!string.IsNullOrEmpty(EndDateTime))
                {
                    s = s + " and GZ.wks_visit_date <= '" + EscapeSql(EndDateTime) + "' ";
                }
                if (!string.IsNullOrEmpty(WorkShop))
                {
                    s = s + "and JT.area_code = '" + EscapeSql(WorkShop) + "'    ";
                }
                if (!string.IsNullOrEmpty(station))
                {
                    s = s + "and JT.process_code = '" + EscapeSql(station) + "'   ";
                }
                if (!string.IsNullOrEmpty(wks_id))
                {
                    s = s + "and JT.wks_id = '" + EscapeSql(wks_id) + "'   ";
                }
                if (!string.IsNullOrEmpty(workorder))
                {
                    s = s + " and SM.workorder =  '" + EscapeSql(workorder) + "'    ";
                }

                if (!string.IsNullOrEmpty(saleorder))
                {
                    s = s + " and f.sale_order = '" + EscapeSql(saleorder) + "'    ";
                }

                if (!string.IsNullOrEmpty(worktime))
                {
                    s = s + " and GZ.shift_type = '" + EscapeSql(worktime) + "'    ";
                }
                // MS joins a serial's distinct defect type names using FOR XML PATH(''), each name
                // followed by ';', so defects A and B give 'A;B;'. Because blms repeats a serial
                // once per defect type, the outer DISTINCT collapses the duplicate rows this join
                // produces. GZ.wks_visit_date is grouped, so each visit stays a separate row, and
                // its time is rendered as yyyy-mm-dd hh:mi:ss text (style 120), which ORDER BY
                // then sorts.
                sql = @"  select  distinct GZ.serial_nbr,SM.workorder,JT.wks_desc,GZ.shift_type,JT.process_code,
CJ.descriptions,SM.el_grade,SM.final_grade,CONVERT(varchar(100),max(GZ.wks_visit_date),120) as wks_visit_date,wo.nickname as operator,
case when SM.process_code=JT.process_code then 'going'
	when SM.process_code !=JT.process_code then 'OK' end AS ZT,
blms.MS
from mes_main.dbo.trace_workstation_visit GZ
left join [mes_auth].[dbo].[df_user] wo
 on GZ.operator=wo.username
left join mes_main.dbo.config_workstation JT
on GZ.wks_id =JT.wks_id
left join mes_main.dbo.df_areas CJ
on CJ.area_code =JT.area_code
left join mes_main.dbo.assembly_status SM
on GZ.serial_nbr = SM.serial_nbr
left join 
	(select serial_nbr,MS =(select a.defect_type_name+';' from (select GZ.serial_nbr,BLMS.defect_type_name 
				from mes_main.dbo.trace_workstation_visit GZ
                left join [mes_auth].[dbo].[df_user] wo
                on GZ.operator=wo.username
				 left join mes_main.dbo.defects  BL
				on BL.serial_nbr =GZ.serial_nbr
				left join mes_main.dbo.config_defect_type BLMS
				on BL.defect_type_id =BLMS.defect_type_id 
				group by GZ.serial_nbr,BLMS.defect_type_name) as a where serial_nbr =bl.serial_nbr
				   FOR XML PATH(''))
				 from (select GZ.serial_nbr, BLMS.defect_type_name 
				from mes_main.dbo.trace_workstation_visit GZ
				 left join mes_main.dbo.defects  BL
				on BL.serial_nbr =GZ.serial_nbr
				left join mes_main.dbo.config_defect_type BLMS
				on BL.defect_type_id =BLMS.defect_type_id 
				group by GZ.serial_nbr,BLMS.defect_type_name)as bl) blms 
				on GZ.serial_nbr=blms.serial_nbr
LEFT JOIN mes_main.DBO.wo_mfg f
ON f.workorder = SM.workorder
WHERE 1=1 "+s+@" 
GROUP BY GZ.serial_nbr,SM.workorder,GZ.wks_id,GZ.wks_visit_date,GZ.shift_type,CJ.descriptions,
SM.el_grade,SM.final_grade,wo.nickname,JT.process_code,JT.wks_desc,SM.process_code,blms.MS
order by wks_visit_date
";
                var data = meslmpDB.DynamicListFromSql(sql);
                // When nothing matches the method returns null, not an empty list, so callers must
                // check for null.
                if (data.Count() != 0)
                {
                    return data.ToList();
                }
                else
                {
                    return null;
                }
                
            }
        }
        /// <summary>
        /// Same as StationDetailed but with no shift filter: it returns wks_id, the raw operator
        /// username as Worker and the raw datetime. Because wks_visit_date is not grouped, MAX
        /// gives the latest visit per serial, workstation, shift and operator. The query has no
        /// ORDER BY.
        /// </summary>
        public List<object> StationDetailednew(string StartDateTime, string EndDateTime, string WorkShop, string station, string wks_id, string workorder, string saleorder)
        {
            using (mesModel meslmpDB = new mesModel())
            {
                string sql = string.Empty;
                string s = string.Empty;
                if (!string.IsNullOrEmpty(StartDateTime))
                {
                    s = s + " and GZ.wks_visit_date >= '" + EscapeSql(StartDateTime) + "'  ";
                }
                if (!string.IsNullOrEmpty(EndDateTime))
                {
                    s = s + " and GZ.wks_visit_date <= '" + EscapeSql(EndDateTime) + "' ";
                }
                if (!string.IsNullOrEmpty(WorkShop))
                {
                    s = s + "and JT.area_code = '" + EscapeSql(WorkShop) + "'    ";
                }
                if (!string.IsNullOrEmpty(station))
                {
                    s = s + "and JT.process_code = '" + EscapeSql(station) + "'   ";
                }
                if (!string.IsNullOrEmpty(wks_id))
                {
                    s = s + "and JT.wks_id = '" + EscapeSql(wks_id) + "'   ";
                }
                if (!string.IsNullOrEmpty(workorder))
                {
                    s = s + " and SM.workorder =  '" + EscapeSql(workorder) + "'    ";
                }
                if (!string.IsNullOrEmpty(saleorder))
                {
                    s = s + " and f.sale_order = '" + EscapeSql(saleorder) + "'    ";
                }
                sql = @"  select  distinct GZ.serial_nbr,SM.workorder,GZ.wks_id,GZ.shift_type,JT.process_code,
CJ.descriptions,SM.el_grade,SM.final_grade,MAX(GZ.wks_visit_date) as wks_visit_date,GZ.operator as Worker,
case when SM.process_code=JT.process_code then 'going'
	when SM.process_code !=JT.process_code then 'OK' end AS ZT,
blms.MS
from mes_main.dbo.trace_workstation_visit GZ
left join mes_main.dbo.config_workstation JT
on GZ.wks_id =JT.wks_id
left join mes_main.dbo.df_areas CJ
on CJ.area_code =JT.area_code
left join mes_main.dbo.assembly_status SM
on GZ.serial_nbr = SM.serial_nbr
left join 
	(select serial_nbr,MS =(select a.defect_type_name+';' from (select GZ.serial_nbr,BLMS.defect_type_name 
				from mes_main.dbo.trace_workstation_visit GZ
				 left join mes_main.dbo.defects  BL
				on BL.serial_nbr =GZ.serial_nbr
				left join mes_main.dbo.config_defect_type BLMS
				on BL.defect_type_id =BLMS.defect_type_id 
				group by GZ.serial_nbr,BLMS.defect_type_name) as a where serial_nbr =bl.serial_nbr
				   FOR XML PATH(''))
				 from (select GZ.serial_nbr, BLMS.defect_type_name 
				from mes_main.dbo.trace_workstation_visit GZ
				 left join mes_main.dbo.defects  BL
				on BL.serial_nbr =GZ.serial_nbr
				left join mes_main.dbo.config_defect_type BLMS
				on BL.defect_type_id =BLMS.defect_type_id 
				group by GZ.serial_nbr,BLMS.defect_type_name)as bl) blms 
				on GZ.serial_nbr=blms.serial_nbr
LEFT JOIN mes_main.DBO.wo_mfg f
ON f.workorder = SM.workorder
WHERE 1=1 "+s+@" 
GROUP BY GZ.serial_nbr,SM.workorder,GZ.wks_id,GZ.shift_type,CJ.descriptions,
SM.el_grade,SM.final_grade,GZ.operator,JT.process_code,SM.process_code,blms.MS";
                var data = meslmpDB.DynamicListFromSql(sql);
                // As in StationDetailed, an empty result returns null.
                if (data.Count() != 0)
                {
                    return data.ToList();
                }
                else
                {
                    return null;
                }
                
            }
        }

    }
}
