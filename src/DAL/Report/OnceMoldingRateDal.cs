/*
 * Builds T-SQL reports of daily pass and good counts per workstation and shift. They cover
 * workstations of process 'M10' and serials that have a 'QEL' el record and a non-empty
 * assembly_status entry, narrowed by optional machine, area and date-range filters. Both methods
 * stage matching visits in #temp, aggregate them per workstation, description, shift and day into
 * #temmp, then use dynamic SQL to turn each distinct day into its own set of columns. TwohoursHJ
 * runs three batches that each rebuild the temp tables and returns their results as an array,
 * while MoldingQuery runs one batch and returns only the pivoted rows.
 */
using MySql.Data.MySqlClient;
using System;
using System.Collections.Generic;
using System.Dynamic;
using System.Linq;
using System.Web;
using System.Web.Http;
using Warehouse.Models;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.Report
{
    public class OnceMoldingRateDal
    {
        /// <summary>
        /// Slot 0 holds the pivoted per-day rows, slot 1 the distinct workstation, description and
        /// shift combinations, and slot 2 the distinct days. A slot is set to null when its query
        /// gives null.
        /// </summary>
        public List<object>[] TwohoursHJ(string machine, string workshop, string bt, string et)
        {
            List<object>[] list = new List<object>[3];

            using (var context = new Warehouse.Models.mesModel.mesModel())
            {
                // Each non-empty filter adds one AND clause to the WHERE of the #temp query, and a
                // null or empty argument leaves that column unfiltered. Single quotes in a value
                // are doubled so the value stays one string literal; for example, machine A'1
                // becomes and a.wks_id = 'A''1'.
                string needsql = string.Empty;
                if (!string.IsNullOrEmpty(machine))
                {
                    needsql += " and a.wks_id  = '" + machine.Replace("'", "''") + "'  ";
                }
                if (!string.IsNullOrEmpty(workshop))
                {
                    needsql += " and b.area_code = '" + workshop.Replace("'", "''") + "'  ";
                }

                if (!string.IsNullOrEmpty(bt))
                {
                    // bt and et bound wks_visit_date inclusively at both ends, and either may be
                    // given alone for an open range.
                    needsql += " and a.wks_visit_date >= '" + bt.Replace("'", "''") + "'  ";
                }

                if (!string.IsNullOrEmpty(et))
                {
                    needsql += " and a.wks_visit_date <= '" + et.Replace("'", "''") + "'  ";
                }
                //----------------声明语句
                string declare = @"
if exists (select * from tempdb.dbo.sysobjects where id = object_id(N'tempdb..#temp') and type='U')
begin
	drop table #temp   --删除临时表#temp
end
select 
a.serial_nbr,a.wks_visit_date,a.wks_id,b.wks_desc,a.shift_type into #temp
from mes_main.dbo.trace_workstation_visit a
join mes_main.dbo.config_workstation b
on a.wks_id = b.wks_id and b.process_code = 'M10'
join mes_level2_iface.dbo.el c
on a.serial_nbr = c.serial_nbr and c.process_code ='QEL'
left join mes_main.dbo.assembly_status d
on c.serial_nbr = d.serial_nbr
where d.serial_nbr <>'' " + needsql + @"

--select * from #temp

if exists (select * from tempdb.dbo.sysobjects where id = object_id(N'tempdb..#temmp') and type='U')
begin
	drop table #temmp   --删除临时表#temmp
end

select a.wks_id,a.wks_desc,a.shift_type,Convert(Char(10),a.wks_visit_date,120) as wks_visit_date,count(a.serial_nbr) Wks_Nbr
,sum(case when b.serial_nbr is not null then 1 else 0 end) Wks_Bad_Nbr  
 into #temmp  
from #temp a
left join
(
select a.serial_nbr from #temp a
left join mes_main.dbo.qc_visit b
on a.serial_nbr = b.serial_nbr
where b.serial_nbr is not null
group by a.serial_nbr
)b
on a.serial_nbr=b.serial_nbr
group by a.wks_id,a.wks_desc,a.shift_type,Convert(Char(10),a.wks_visit_date,120)
ORDER BY a.wks_id,a.wks_desc,a.shift_type,Convert(Char(10),a.wks_visit_date,120)";
                //--------------------行转列语句
                string sql = declare + @"DECLARE @sql_str VARCHAR(MAX)
DECLARE @sql_col VARCHAR(MAX)
DECLARE @EE VARCHAR(MAX)
SET @EE='';
select @EE = @EE+'ISNULL(MAX(CASE wks_visit_date WHEN '''+ wks_visit_date+'''THEN Wks_Nbr END ),0) as ['+wks_visit_date+'过站数],'
 +'ISNULL(MAX(CASE wks_visit_date WHEN '''+ wks_visit_date+'''THEN Wks_Nbr-Wks_Bad_Nbr END ),0) as ['+wks_visit_date+'良品数],'
 +'ISNULL(MAX(CASE wks_visit_date WHEN '''+ wks_visit_date+'''THEN cast((Wks_Nbr-Wks_Bad_Nbr)*100/Wks_Nbr as varchar(20))+''%'' END ),0)  as ['+wks_visit_date+'良品率],'
from (SELECT wks_visit_date FROM #temmp GROUP BY wks_visit_date) A


--select @EE

select @sql_col =ISNULL(@sql_col + ',','') + wks_visit_date 
from #temmp
group by wks_visit_date

SET @sql_str = '
SELECT * FROM (
    SELECT wks_id as ''机台'',wks_desc,shift_type,'+@EE+' ''AA'' AS ''AA'' FROM #temmp
    group by wks_id,wks_desc,shift_type) AS pvt 
ORDER BY pvt.机台'
PRINT (@sql_str)
EXEC (@sql_str);

";
                //-------------机台
                string wks_id = declare + @"SELECT [wks_id], [wks_desc], [shift_type] 
FROM #temmp
group by [wks_id], [wks_desc], [shift_type]
";
                //---------------日期
                string wks_times = declare + @"SELECT [wks_visit_date] 
FROM #temmp
group by [wks_visit_date]
";

                // All three batches start with the same declare text, which first drops any
                // leftover #temp and #temmp because SELECT INTO fails when the table already
                // exists. #temmp keys each day as Convert(Char(10), date, 120), a yyyy-mm-dd
                // string, and Wks_Bad_Nbr counts visits whose serial has any qc_visit row. For
                // each distinct day the pivot adds three MAX(CASE) columns: visits, visits minus
                // bad, and the integer percentage with a % sign. The constant AA column closes the
                // trailing comma. With 9 visits and 2 bad, 700/9 gives '77%'.
                var resultPAL = context.DynamicListFromSql(sql, null);
                // Lists the row headings of the pivot, one row per workstation, description and
                // shift, since #temmp is grouped on those plus the day.
                var resultPump = context.DynamicListFromSql(wks_id, null);
                // Lists each distinct day string once, matching the day columns the pivot
                // generates.
                var resultMaterialManaged = context.DynamicListFromSql(wks_times, null);


                // Each slot is filled on its own, so a null result in one slot does not stop the
                // others from being returned.
                if (resultPAL != null)
                {
                    list[0] = resultPAL.ToList();
                }
                else
                {
                    list[0] = null;
                }
                if (resultPump != null)
                {
                    list[1] = resultPump.ToList();
                }
                else
                {
                    list[1] = null;
                }
                if (resultMaterialManaged != null)
                {
                    list[2] = resultMaterialManaged.ToList();
                }
                else
                {
                    list[2] = null;
                }
                if (list != null)
                {
                    return list;
                }
                else
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// Runs the whole pipeline, temp tables and pivot, in one batch. Unlike TwohoursHJ, the
        /// rate column is a plain integer without a % sign. The outer query outputs wks_id and
        /// shift_type under their own aliases but not wks_desc, and a blank constant column closes
        /// the trailing comma.
        /// </summary>
        public List<object> MoldingQuery(string machine, string workshop, string bt, string et)
        {

            using (var context = new Warehouse.Models.mesModel.mesModel())
            {
                string needsql = string.Empty;
                if (!string.IsNullOrEmpty(machine))
                {
                    needsql += " and a.wks_id  = '" + machine.Replace("'", "''") + "'  ";
                }
                if (!string.IsNullOrEmpty(workshop))
                {
                    needsql += " and b.area_code = '" + workshop.Replace("'", "''") + "'  ";
                }

                if (!string.IsNullOrEmpty(bt))
                {
                    needsql += " and a.wks_visit_date >= '" + bt.Replace("'", "''") + "'  ";
                }

                if (!string.IsNullOrEmpty(et))
                {
                    needsql += " and a.wks_visit_date <= '" + et.Replace("'", "''") + "'  ";
                }
                //----------------声明语句
                string declare = @" if exists (select * from tempdb.dbo.sysobjects where id = object_id(N'tempdb..#temp') and type='U')
begin
	drop table #temp   --删除临时表#temp
end
select 
a.serial_nbr,a.wks_visit_date,a.wks_id,b.wks_desc,a.shift_type into #temp
from mes_main.dbo.trace_workstation_visit a
join mes_main.dbo.config_workstation b
on a.wks_id = b.wks_id and b.process_code = 'M10'
join mes_level2_iface.dbo.el c
on a.serial_nbr = c.serial_nbr and c.process_code ='QEL'
left join mes_main.dbo.assembly_status d
on c.serial_nbr = d.serial_nbr
where d.serial_nbr <>'' " + needsql + @"
--select * from #temp

if exists (select * from tempdb.dbo.sysobjects where id = object_id(N'tempdb..#temmp') and type='U')
begin
	drop table #temmp   --删除临时表#temmp
end

select a.wks_id,a.wks_desc,a.shift_type,Convert(Char(10),a.wks_visit_date,120) as wks_visit_date,count(a.serial_nbr) Wks_Nbr
,sum(case when b.serial_nbr is not null then 1 else 0 end) Wks_Bad_Nbr  
 into #temmp  
from #temp a
left join
(
select a.serial_nbr from #temp a
left join mes_main.dbo.qc_visit b
on a.serial_nbr = b.serial_nbr
where b.serial_nbr is not null
group by a.serial_nbr
)b
on a.serial_nbr=b.serial_nbr
group by a.wks_id,a.wks_desc,a.shift_type,Convert(Char(10),a.wks_visit_date,120)
ORDER BY a.wks_id,a.wks_desc,a.shift_type,Convert(Char(10),a.wks_visit_date,120)


--select * from #temmp

DECLARE @sql_str VARCHAR(MAX)
DECLARE @sql_col VARCHAR(MAX)
DECLARE @EE VARCHAR(MAX)
SET @EE='';
select @EE = @EE+'ISNULL(MAX(CASE wks_visit_date WHEN '''+ wks_visit_date+'''THEN Wks_Nbr END ),0) as ['+wks_visit_date+'过站数],'
 +'ISNULL(MAX(CASE wks_visit_date WHEN '''+ wks_visit_date+'''THEN Wks_Nbr-Wks_Bad_Nbr END ),0) as ['+wks_visit_date+'良品数],'
 +'ISNULL(MAX(CASE wks_visit_date WHEN '''+ wks_visit_date+'''THEN (Wks_Nbr-Wks_Bad_Nbr)*100/Wks_Nbr END ),0) as ['+wks_visit_date+'良品率],'
from (SELECT wks_visit_date FROM #temmp GROUP BY wks_visit_date) A


--select @EE

select @sql_col =ISNULL(@sql_col + ',','') + wks_visit_date 
from #temmp
group by wks_visit_date

SET @sql_str = '
SELECT * FROM (
    SELECT wks_id as ''机台'',shift_type as ''班次'','+@EE+' '' '' AS ''汇总'' FROM #temmp
    group by wks_id,wks_desc,shift_type) AS pvt 
ORDER BY pvt.机台'
PRINT (@sql_str)
EXEC (@sql_str);
";

                // Only the pivot rows come back: one row per workstation, description and shift,
                // with three columns for each distinct day in the filtered range. If no visit
                // matches, @EE stays empty and the final SELECT has only the fixed columns and no
                // rows.
                var result = context.DynamicListFromSql(declare, null);

                // The rows are copied into a list before the context is disposed at the end of the
                // using block.
                return result.ToList();



            }


        }
    }
}
