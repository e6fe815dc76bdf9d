/*
 * Reads production, order and quality figures from the MES databases for reporting, and writes one
 * table row. Most methods open their own mesModel context (SQL Server), or mymesModel for the L6
 * report (MySQL, as ifnull and date_add show). Each builds an SQL string, binds caller values
 * through Dapper DynamicParameters and runs it with Extend.DynamicListFromSql, returning the rows
 * as a list, or null when that call returns null. Optional filters are appended as "and ..."
 * fragments after WHERE 1=1 or a fixed condition, and a parameter is added only when its fragment
 * is used, so the two stay in step. No state is shared between methods and no call order is
 * required, because each call disposes its context when its using block ends.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using Dapper;
using Warehouse.Models.mesModel;
using Warehouse.Models.mesMysqlModel;
using MySql.Data.MySqlClient;
using System.Data.SqlClient;

namespace Warehouse.DAL.Order
{
    /// <summary>
    /// Has no fields, so one instance can serve any number of calls, and each method depends only
    /// on its arguments and the database.
    /// </summary>
    public class Order
    {
        /// <summary>
        /// Returns one object per work order of the given sale order, holding only plan_qyt, the
        /// sum of plan_qty over that work order's wo_mfg rows; the work order key itself is not
        /// projected. An empty result and any exception both yield null.
        /// </summary>
        public IEnumerable<object> Getworkorder(string order)
        {
            using (var db = new mesModel())
            {
                try
                {
                    // Deferred LINQ query: nothing runs against the database until Count() or
                    // ToList() below.
                    var strsql = from c in db.wo_mfg
                                 where c.sale_order == order
                                 select new
                                 {
                                     c.plan_qty,
                                     c.workorder
                                 };
                    // Groups by workorder, then sums: rows (WO1, 100), (WO1, 50), (WO2, 80) give
                    // two items, plan_qyt 150 and plan_qyt 80.
                    var strA=from x in strsql 
                    group x by new {
                            x.workorder
                    }into g 
                    select new {
                            plan_qyt = g.Sum(a=>a.plan_qty)
                    };
                    // Count() runs the grouped query once and ToList() runs it again, so the
                    // returned list comes from a second read.
                    if (strA.Count() > 0)
                    {
                        return strA.ToList();
                    }
                    return null;
                }
                catch (Exception e)
                {
                    // Any failure, such as a connection error, is caught here and reported as
                    // null; the exception object itself is not used.
                    return null;
                }
            }
        }
        /// <summary>
        /// One row whose count is the number of the sale order's modules that are on a pallet
        /// (assembly_status rows with a pallet number, over all of the order's work orders).
        /// </summary>
        public IEnumerable<object> GETorder(string order)
        {
            using (var db = new mesModel())
            {
                // COUNT on a column skips NULLs, so modules without a pallet number are not
                // counted. With no GROUP BY, the query returns one row holding 0 even when the
                // sale order matches nothing.
                string strSql = @"SELECT count(a.pallet_nbr) as [count]
FROM [mes_main].[dbo].[assembly_status] a
inner join mes_main.dbo.wo_mfg b
on a.workorder = b.workorder
where b.sale_order = @order";
                DynamicParameters dy = new DynamicParameters();
                dy.Add("@order", order);
                // The order value travels as the @order parameter, so its text is never spliced
                // into the SQL.
                return Extend.DynamicListFromSql(db, strSql, dy).ToList();
            }
        }
        /// <summary>
        /// Builds a progress report for each sale order that still has an open ('O') work order:
        /// planned quantity, palletised quantity, and two percentage strings. Completion is
        /// palletised over planned; yield is the share of palletised modules graded A or Q0. A null
        /// or empty workshop includes every area; otherwise the same area filter is applied at
        /// three levels of the query.
        /// </summary>
        public List<Object> QueryStockInfoByPallet(string workshop)
        {
            using (var db = new mesModel())
            {
                string sqlWhere0 = string.Empty;
                string sqlWhere1 = string.Empty;
                string sqlWhere2 = string.Empty;
                DynamicParameters dy = new DynamicParameters();
                // The three fragments target different aliases: a in the plan-quantity subquery,
                // wo in the open-order list and b in the outer query. Each must match the alias
                // used in the SQL below. @workshop is added only here, because the SQL names it
                // only when a fragment is present.
                if (!string.IsNullOrEmpty(workshop))
                {
                    sqlWhere0 = "and a.area_code = @workshop ";
                    sqlWhere1 = "and wo.area_code = @workshop ";
                    sqlWhere2 = "and b.area_code = @workshop ";
                    dy.Add("@workshop", workshop);
                }

                // completion is ROUND(pallqty*100.00/planqty, 2) as text plus '%': 45 palletised
                // of 120 planned gives '37.50%'. Multiplying by 100.00 forces decimal arithmetic,
                // so integer counts are not truncated. yield divides Goodqty by pallqty, with a
                // pallqty of 0 replaced by 1 so the division cannot raise an error; 38 good of 45
                // gives '84.44%'. A sale order the plan subquery does not match gets a null
                // planqty and so a null completion.
                string strSql = $@"select final.sale_order,final.OEMcustomer,final.planqty,final.pallqty
,convert(varchar(50),cast(ROUND((final.pallqty*100.00/final.planqty),2) as numeric(20,2)))+'%' as completion 
,convert(varchar(50),cast(ROUND((final.Goodqty*100.00/
    case
      when final.pallqty = 0 then 1
      else final.pallqty
    end
),2) as numeric(20,2)))+'%' as yield 
from
(
      SELECT b.OEMcustomer,b.sale_order,c.planqty,count(case when a.pallet_nbr is not null then 1 end) pallqty
      ,count(case when a.pallet_nbr is not null and (a.final_grade = 'A' or a.final_grade = 'Q0') then 1 end) Goodqty
      ,MIN(b.create_date) as create_date
        FROM [mes_main].[dbo].[assembly_status] a
        left join mes_main.dbo.wo_mfg b
        on a.workorder =b.workorder
        left join 
        (
          SELECT a.sale_order,SUM(plan_qty) as planqty
          FROM [mes_main].[dbo].[wo_mfg] a
          where 1=1
          {sqlWhere0}
          group by a.sale_order 
        ) c
        on b.sale_order = c.sale_order
        where b.sale_order in 
          (select wo.sale_order from mes_main.dbo.wo_mfg wo
          where wo.wo_status = 'O' {sqlWhere1}
          )
        {sqlWhere2}
        group by b.sale_order,b.OEMcustomer,c.planqty
) final



";
                // A null from DynamicListFromSql is returned as null. Otherwise ToList reads every
                // row while the context is still open, before the using block disposes it.
                var result = Extend.DynamicListFromSql(db, strSql, dy);
                if (result != null)
                {
                    return result.ToList();
                }
                return null;
            }
        }

        /// <summary>
        /// Builds the same kind of per-sale-order progress report from the MySQL L6 database, with
        /// no workshop filter. It covers only sale orders that have a df_wo_info row in State
        /// 'open' created within the last three months by the database clock.
        /// </summary>
        public List<Object> QueryStockInfoByPalletL6()
        {
            using (var sql = new mymesModel())
            {
                // A holds the expected quantity, SUM(qty) per sale order. B sums the
                // per-work-order counts of Module_ID in rt_mid_packing. D counts packed modules
                // graded A, OK, Q1 or ok. The two rates are B/A*100 and D/B*100, rounded to two
                // decimals with '%' appended: 90 packed of 300 expected gives '30.00%'. When B or
                // D is null, CONCAT yields null and ifnull substitutes '0.00%'; pack_nbr falls
                // back to 0 the same way.
                string strsql1 = $@"SELEct A.sale_order,A.预计数量 as expected_nbr,A.customer,A.Create_Date,ifnull(B.包装数量,0) as pack_nbr,
ifnull(CONCAT(ROUND(B.包装数量/A.预计数量*100,2),'%'),'0.00%') AS 完成率,
ifnull(CONCAT(ROUND(D.良品数量/B.包装数量*100,2),'%'),'0.00%') AS 成品率
				FROM (select b.sale_order,SUM(b.qty) as 预计数量,b.customer,b.Create_Date from  js_mes.df_wo_info b
						group by sale_order) A
				left join (select a.sale_order,sum(b.serial_nbr) as 包装数量 from
                                      js_mes.df_wo_info a
                               left join (SELECT WorkOrder_ID as workorder,COUNT(Module_ID) as serial_nbr
                               from js_mes.rt_mid_packing 
                               group by workorder_id
                                    ) b
						on a.workorder_id=b.workorder
					group by sale_order) B
				on A.sale_order=B.sale_order
 left join(SELECT b.sale_order,count(a.module_id) as 不良数量
FROM js_mes.rt_mid_packing a
join lotbasis b
on a.module_id=b.module_id
where b.status !='A'
group by b.sale_order ) C
  on C.sale_order=A.sale_order
  left join(SELECT count(a.Module_ID) as 良品数量,b.sale_order FROM  js_mes.rt_mid_packing a
left join js_mes.df_wo_info b
on a.workorder_id= b.workorder_id
where a.Module_Grade in('A','OK','Q1','ok')
group by b.sale_order) D
   on D.sale_order=A.sale_order
   where A.sale_order in (SELECT sale_order FROM js_mes.df_wo_info where State = 'open' and Create_Date>= date_add(now(), interval -3 month))
 

";
                // Called without parameters because this SQL takes no caller input.
                var result = Extend.DynamicListFromSql(sql, strsql1);
                if (result != null)
                {
                    return result.ToList();
                }
                return null;
            }
        }

        /// <summary>
        /// Reports today's throughput for one workshop in two-hour buckets. Each bucket with at
        /// least one workstation visit gets visit counts for process codes M10, M15, N30, N40, M45,
        /// N50 and N60, plus the IV and EL record counts from the level-2 interface tables for the
        /// same bucket and workshop. "Today" is the SQL Server date from GETDATE(), not the web
        /// server's date.
        /// </summary>
        public List<Object> TwohoursHJ(string workshop)
        {
            using (var db = new mesModel())
            {
                // @workshop is always added. A null workshop reaches SQL Server as NULL, and
                // area_code = NULL matches no row, so the result is then empty.
                DynamicParameters dy = new DynamicParameters();
                dy.Add("@workshop", workshop);

                // Each visit hour maps to the end of its two-hour window: a visit at 09:30 has
                // hour 9, passes >= '8' and < '10', and lands in '10'; hour 0 lands in '2' and
                // hour 23 in '24'. The string literals are compared with DATEPART's integer, so
                // SQL Server converts them to int and the test is numeric. GROUP BY repeats the
                // CASE because a SELECT alias cannot be grouped on. GZ drives the LEFT JOINs, so
                // IV or EL counts in a bucket without workstation visits are dropped, and missing
                // counts show as 0 through isnull.
                var strsql0 = $@"select GZ.times,GZ.焊接,GZ.叠层,GZ.层压,GZ.层压后检验,GZ.装框,GZ.清洗, isnull(IV.iv, 0) as iv,isnull(EL.el, 0) as el,GZ.全检
from(
SELECT case              when DATEPART(HH, a.wks_visit_date) >= '0' and DATEPART(HH, a.wks_visit_date) < '2'  then '2'

            when DATEPART(HH, a.wks_visit_date) >= '2' and DATEPART(HH, a.wks_visit_date) < '4'  then '4'

            when DATEPART(HH, a.wks_visit_date) >= '4' and DATEPART(HH, a.wks_visit_date) < '6'  then '6'

            when DATEPART(HH, a.wks_visit_date) >= '6' and DATEPART(HH, a.wks_visit_date) < '8'  then '8'            when DATEPART(HH, a.wks_visit_date) >= '8' and DATEPART(HH, a.wks_visit_date) < '10'  then '10'

            when DATEPART(HH, a.wks_visit_date) >= '10' and DATEPART(HH, a.wks_visit_date) < '12'  then '12'

            when DATEPART(HH, a.wks_visit_date) >= '12' and DATEPART(HH, a.wks_visit_date) < '14'  then '14'

            when DATEPART(HH, a.wks_visit_date) >= '14' and DATEPART(HH, a.wks_visit_date) < '16'  then '16'            when DATEPART(HH, a.wks_visit_date) >= '16' and DATEPART(HH, a.wks_visit_date) < '18'  then '18'

            when DATEPART(HH, a.wks_visit_date) >= '18' and DATEPART(HH, a.wks_visit_date) < '20'  then '20'

            when DATEPART(HH, a.wks_visit_date) >= '20' and DATEPART(HH, a.wks_visit_date) < '22'  then '22'

            when DATEPART(HH, a.wks_visit_date) >= '22' and DATEPART(HH, a.wks_visit_date) < '24'  then '24'

            end times,
            COUNT(CASE WHEN b.process_code = 'M10' THEN 1 END) AS 焊接,
            COUNT(CASE WHEN b.process_code = 'M15' THEN 1 END) AS 叠层,
            COUNT(CASE WHEN b.process_code = 'N30' THEN 1 END) AS 层压,
            COUNT(CASE WHEN b.process_code = 'N40' THEN 1 END) AS 层压后检验,
            COUNT(CASE WHEN b.process_code = 'M45' THEN 1 END) AS 装框,
            COUNT(CASE WHEN b.process_code = 'N50' THEN 1 END) AS 清洗,
            COUNT(CASE WHEN b.process_code = 'N60' THEN 1 END) AS 全检            FROM[mes_main].[dbo].[trace_workstation_visit] a            join mes_main.dbo.config_workstation b            on a.wks_id = b.wks_id
            where (CONVERT(DATE, a.wks_visit_date) = CONVERT(DATE, GETDATE()))            and b.area_code = @workshop
            group by 
			case              when DATEPART(HH, a.wks_visit_date) >= '0' and DATEPART(HH, a.wks_visit_date) < '2'  then '2'

            when DATEPART(HH, a.wks_visit_date) >= '2' and DATEPART(HH, a.wks_visit_date) < '4'  then '4'

            when DATEPART(HH, a.wks_visit_date) >= '4' and DATEPART(HH, a.wks_visit_date) < '6'  then '6'

            when DATEPART(HH, a.wks_visit_date) >= '6' and DATEPART(HH, a.wks_visit_date) < '8'  then '8'            when DATEPART(HH, a.wks_visit_date) >= '8' and DATEPART(HH, a.wks_visit_date) < '10'  then '10'

            when DATEPART(HH, a.wks_visit_date) >= '10' and DATEPART(HH, a.wks_visit_date) < '12'  then '12'

            when DATEPART(HH, a.wks_visit_date) >= '12' and DATEPART(HH, a.wks_visit_date) < '14'  then '14'

            when DATEPART(HH, a.wks_visit_date) >= '14' and DATEPART(HH, a.wks_visit_date) < '16'  then '16'            when DATEPART(HH, a.wks_visit_date) >= '16' and DATEPART(HH, a.wks_visit_date) < '18'  then '18'

            when DATEPART(HH, a.wks_visit_date) >= '18' and DATEPART(HH, a.wks_visit_date) < '20'  then '20'

            when DATEPART(HH, a.wks_visit_date) >= '20' and DATEPART(HH, a.wks_visit_date) < '22'  then '22'

            when DATEPART(HH, a.wks_visit_date) >= '22' and DATEPART(HH, a.wks_visit_date) < '24'  then '24'
end)GZ
left join(SELECT count(serial_nbr) as iv,case              when DATEPART(HH, a.wks_visit_date) >= '0' and DATEPART(HH, a.wks_visit_date) < '2'  then '2'

            when DATEPART(HH, a.wks_visit_date) >= '2' and DATEPART(HH, a.wks_visit_date) < '4'  then '4'

            when DATEPART(HH, a.wks_visit_date) >= '4' and DATEPART(HH, a.wks_visit_date) < '6'  then '6'

            when DATEPART(HH, a.wks_visit_date) >= '6' and DATEPART(HH, a.wks_visit_date) < '8'  then '8'            when DATEPART(HH, a.wks_visit_date) >= '8' and DATEPART(HH, a.wks_visit_date) < '10'  then '10'

            when DATEPART(HH, a.wks_visit_date) >= '10' and DATEPART(HH, a.wks_visit_date) < '12'  then '12'

            when DATEPART(HH, a.wks_visit_date) >= '12' and DATEPART(HH, a.wks_visit_date) < '14'  then '14'

            when DATEPART(HH, a.wks_visit_date) >= '14' and DATEPART(HH, a.wks_visit_date) < '16'  then '16'            when DATEPART(HH, a.wks_visit_date) >= '16' and DATEPART(HH, a.wks_visit_date) < '18'  then '18'

            when DATEPART(HH, a.wks_visit_date) >= '18' and DATEPART(HH, a.wks_visit_date) < '20'  then '20'

            when DATEPART(HH, a.wks_visit_date) >= '20' and DATEPART(HH, a.wks_visit_date) < '22'  then '22'

            when DATEPART(HH, a.wks_visit_date) >= '22' and DATEPART(HH, a.wks_visit_date) < '24'  then '24'

            end times            FROM[mes_level2_iface].[dbo].[iv] a            left join mes_main.dbo.config_workstation ZD            on a.wks_id = ZD.wks_id
            where (CONVERT(DATE, a.wks_visit_date) = CONVERT(DATE, GETDATE()))            and ZD.area_code = @workshop 
            group by 
			case              when DATEPART(HH, a.wks_visit_date) >= '0' and DATEPART(HH, a.wks_visit_date) < '2'  then '2'

            when DATEPART(HH, a.wks_visit_date) >= '2' and DATEPART(HH, a.wks_visit_date) < '4'  then '4'

            when DATEPART(HH, a.wks_visit_date) >= '4' and DATEPART(HH, a.wks_visit_date) < '6'  then '6'

            when DATEPART(HH, a.wks_visit_date) >= '6' and DATEPART(HH, a.wks_visit_date) < '8'  then '8'            when DATEPART(HH, a.wks_visit_date) >= '8' and DATEPART(HH, a.wks_visit_date) < '10'  then '10'

            when DATEPART(HH, a.wks_visit_date) >= '10' and DATEPART(HH, a.wks_visit_date) < '12'  then '12'

            when DATEPART(HH, a.wks_visit_date) >= '12' and DATEPART(HH, a.wks_visit_date) < '14'  then '14'

            when DATEPART(HH, a.wks_visit_date) >= '14' and DATEPART(HH, a.wks_visit_date) < '16'  then '16'            when DATEPART(HH, a.wks_visit_date) >= '16' and DATEPART(HH, a.wks_visit_date) < '18'  then '18'

            when DATEPART(HH, a.wks_visit_date) >= '18' and DATEPART(HH, a.wks_visit_date) < '20'  then '20'

            when DATEPART(HH, a.wks_visit_date) >= '20' and DATEPART(HH, a.wks_visit_date) < '22'  then '22'

            when DATEPART(HH, a.wks_visit_date) >= '22' and DATEPART(HH, a.wks_visit_date) < '24'  then '24'
end)IV
on GZ.times = IV.times
left join(SELECT count(serial_nbr) as el,case  
			when DATEPART(HH, a.wks_visit_date)>= '0' and DATEPART(HH, a.wks_visit_date) < '2'  then '2'

            when DATEPART(HH, a.wks_visit_date)>= '2' and DATEPART(HH, a.wks_visit_date) < '4'  then '4'

            when DATEPART(HH, a.wks_visit_date)>= '4' and DATEPART(HH, a.wks_visit_date) < '6'  then '6'

            when DATEPART(HH, a.wks_visit_date)>= '6' and DATEPART(HH, a.wks_visit_date) < '8'  then '8'            when DATEPART(HH, a.wks_visit_date)>= '8' and DATEPART(HH, a.wks_visit_date) < '10'  then '10'

            when DATEPART(HH, a.wks_visit_date)>= '10' and DATEPART(HH, a.wks_visit_date) < '12'  then '12'

            when DATEPART(HH, a.wks_visit_date)>= '12' and DATEPART(HH, a.wks_visit_date) < '14'  then '14'

            when DATEPART(HH, a.wks_visit_date)>= '14' and DATEPART(HH, a.wks_visit_date) < '16'  then '16'            when DATEPART(HH, a.wks_visit_date)>= '16' and DATEPART(HH, a.wks_visit_date) < '18'  then '18'

            when DATEPART(HH, a.wks_visit_date)>= '18' and DATEPART(HH, a.wks_visit_date) < '20'  then '20'

            when DATEPART(HH, a.wks_visit_date)>= '20' and DATEPART(HH, a.wks_visit_date) < '22'  then '22'

            when DATEPART(HH, a.wks_visit_date)>= '22' and DATEPART(HH, a.wks_visit_date) < '24'  then '24'

            end times            FROM[mes_level2_iface].[dbo].[el] a
           left join mes_main.dbo.config_workstation ZD            on a.wks_id = ZD.wks_id
            where (CONVERT(DATE, a.wks_visit_date) = CONVERT(DATE, GETDATE()))            and ZD.area_code = @workshop
            group by 
			case              when DATEPART(HH, a.wks_visit_date)>= '0' and DATEPART(HH, a.wks_visit_date) < '2'  then '2'

            when DATEPART(HH, a.wks_visit_date)>= '2' and DATEPART(HH, a.wks_visit_date) < '4'  then '4'

            when DATEPART(HH, a.wks_visit_date)>= '4' and DATEPART(HH, a.wks_visit_date) < '6'  then '6'

            when DATEPART(HH, a.wks_visit_date)>= '6' and DATEPART(HH, a.wks_visit_date) < '8'  then '8'            when DATEPART(HH, a.wks_visit_date)>= '8' and DATEPART(HH, a.wks_visit_date) < '10'  then '10'

            when DATEPART(HH, a.wks_visit_date)>= '10' and DATEPART(HH, a.wks_visit_date) < '12'  then '12'

            when DATEPART(HH, a.wks_visit_date)>= '12' and DATEPART(HH, a.wks_visit_date) < '14'  then '14'

            when DATEPART(HH, a.wks_visit_date)>= '14' and DATEPART(HH, a.wks_visit_date) < '16'  then '16'            when DATEPART(HH, a.wks_visit_date)>= '16' and DATEPART(HH, a.wks_visit_date) < '18'  then '18'

            when DATEPART(HH, a.wks_visit_date)>= '18' and DATEPART(HH, a.wks_visit_date) < '20'  then '20'

            when DATEPART(HH, a.wks_visit_date)>= '20' and DATEPART(HH, a.wks_visit_date) < '22'  then '22'

            when DATEPART(HH, a.wks_visit_date)>= '22' and DATEPART(HH, a.wks_visit_date) < '24'  then '24'
end)EL
on GZ.times = EL.times

";
                var result = Extend.DynamicListFromSql(db, strsql0, dy);
                if (result != null)
                {
                    return result.ToList();
                }
                return null;
            }
        }
        public List<Object> TwohoursLine(string workshop, string Line)
        {
            using (var db = new mesModel())
            {
                DynamicParameters dy = new DynamicParameters();
                dy.Add("@workshop", workshop);
                // Both parameters are always added and compared with =, so a null workshop or a
                // null line returns no rows.
                dy.Add("@line", Line);

                // The bucket boundaries and labels must stay identical in the GZ, IV and EL parts,
                // because the joins match on the times text. Changing one CASE alone would leave
                // that part's counts unmatched, and they would show as 0.
                var strsql0 = $@"select GZ.times,GZ.焊接,GZ.叠层,GZ.层压,GZ.层压后检验,GZ.装框,GZ.清洗, isnull(IV.iv, 0) as iv,isnull(EL.el, 0) as el,GZ.全检
from(
SELECT case              when DATEPART(HH, a.wks_visit_date) >= '0' and DATEPART(HH, a.wks_visit_date) < '2'  then '2'

            when DATEPART(HH, a.wks_visit_date) >= '2' and DATEPART(HH, a.wks_visit_date) < '4'  then '4'

            when DATEPART(HH, a.wks_visit_date) >= '4' and DATEPART(HH, a.wks_visit_date) < '6'  then '6'

            when DATEPART(HH, a.wks_visit_date) >= '6' and DATEPART(HH, a.wks_visit_date) < '8'  then '8'            when DATEPART(HH, a.wks_visit_date) >= '8' and DATEPART(HH, a.wks_visit_date) < '10'  then '10'

            when DATEPART(HH, a.wks_visit_date) >= '10' and DATEPART(HH, a.wks_visit_date) < '12'  then '12'

            when DATEPART(HH, a.wks_visit_date) >= '12' and DATEPART(HH, a.wks_visit_date) < '14'  then '14'

            when DATEPART(HH, a.wks_visit_date) >= '14' and DATEPART(HH, a.wks_visit_date) < '16'  then '16'            when DATEPART(HH, a.wks_visit_date) >= '16' and DATEPART(HH, a.wks_visit_date) < '18'  then '18'

            when DATEPART(HH, a.wks_visit_date) >= '18' and DATEPART(HH, a.wks_visit_date) < '20'  then '20'

            when DATEPART(HH, a.wks_visit_date) >= '20' and DATEPART(HH, a.wks_visit_date) < '22'  then '22'

            when DATEPART(HH, a.wks_visit_date) >= '22' and DATEPART(HH, a.wks_visit_date) < '24'  then '24'

            end times,
            COUNT(CASE WHEN b.process_code = 'M10' THEN 1 END) AS 焊接,
            COUNT(CASE WHEN b.process_code = 'M15' THEN 1 END) AS 叠层,
            COUNT(CASE WHEN b.process_code = 'N30' THEN 1 END) AS 层压,
            COUNT(CASE WHEN b.process_code = 'N40' THEN 1 END) AS 层压后检验,
            COUNT(CASE WHEN b.process_code = 'M45' THEN 1 END) AS 装框,
            COUNT(CASE WHEN b.process_code = 'N50' THEN 1 END) AS 清洗,
            COUNT(CASE WHEN b.process_code = 'N60' THEN 1 END) AS 全检            FROM[mes_main].[dbo].[trace_workstation_visit] a            join mes_main.dbo.config_workstation b            on a.wks_id = b.wks_id
            where (CONVERT(DATE, a.wks_visit_date) = CONVERT(DATE, GETDATE()))        
            and b.area_code = @workshop and b.line_id = @line
            group by 
			case              when DATEPART(HH, a.wks_visit_date) >= '0' and DATEPART(HH, a.wks_visit_date) < '2'  then '2'

            when DATEPART(HH, a.wks_visit_date) >= '2' and DATEPART(HH, a.wks_visit_date) < '4'  then '4'

            when DATEPART(HH, a.wks_visit_date) >= '4' and DATEPART(HH, a.wks_visit_date) < '6'  then '6'

            when DATEPART(HH, a.wks_visit_date) >= '6' and DATEPART(HH, a.wks_visit_date) < '8'  then '8'            when DATEPART(HH, a.wks_visit_date) >= '8' and DATEPART(HH, a.wks_visit_date) < '10'  then '10'

            when DATEPART(HH, a.wks_visit_date) >= '10' and DATEPART(HH, a.wks_visit_date) < '12'  then '12'

            when DATEPART(HH, a.wks_visit_date) >= '12' and DATEPART(HH, a.wks_visit_date) < '14'  then '14'

            when DATEPART(HH, a.wks_visit_date) >= '14' and DATEPART(HH, a.wks_visit_date) < '16'  then '16'            when DATEPART(HH, a.wks_visit_date) >= '16' and DATEPART(HH, a.wks_visit_date) < '18'  then '18'

            when DATEPART(HH, a.wks_visit_date) >= '18' and DATEPART(HH, a.wks_visit_date) < '20'  then '20'

            when DATEPART(HH, a.wks_visit_date) >= '20' and DATEPART(HH, a.wks_visit_date) < '22'  then '22'

            when DATEPART(HH, a.wks_visit_date) >= '22' and DATEPART(HH, a.wks_visit_date) < '24'  then '24'
end)GZ
left join(SELECT count(serial_nbr) as iv,case              when DATEPART(HH, a.wks_visit_date) >= '0' and DATEPART(HH, a.wks_visit_date) < '2'  then '2'

            when DATEPART(HH, a.wks_visit_date) >= '2' and DATEPART(HH, a.wks_visit_date) < '4'  then '4'

            when DATEPART(HH, a.wks_visit_date) >= '4' and DATEPART(HH, a.wks_visit_date) < '6'  then '6'

            when DATEPART(HH, a.wks_visit_date) >= '6' and DATEPART(HH, a.wks_visit_date) < '8'  then '8'            when DATEPART(HH, a.wks_visit_date) >= '8' and DATEPART(HH, a.wks_visit_date) < '10'  then '10'

            when DATEPART(HH, a.wks_visit_date) >= '10' and DATEPART(HH, a.wks_visit_date) < '12'  then '12'

            when DATEPART(HH, a.wks_visit_date) >= '12' and DATEPART(HH, a.wks_visit_date) < '14'  then '14'

            when DATEPART(HH, a.wks_visit_date) >= '14' and DATEPART(HH, a.wks_visit_date) < '16'  then '16'            when DATEPART(HH, a.wks_visit_date) >= '16' and DATEPART(HH, a.wks_visit_date) < '18'  then '18'

            when DATEPART(HH, a.wks_visit_date) >= '18' and DATEPART(HH, a.wks_visit_date) < '20'  then '20'

            when DATEPART(HH, a.wks_visit_date) >= '20' and DATEPART(HH, a.wks_visit_date) < '22'  then '22'

            when DATEPART(HH, a.wks_visit_date) >= '22' and DATEPART(HH, a.wks_visit_date) < '24'  then '24'

            end times            FROM[mes_level2_iface].[dbo].[iv] a            left join mes_main.dbo.config_workstation ZD            on a.wks_id = ZD.wks_id
            where (CONVERT(DATE, a.wks_visit_date) = CONVERT(DATE, GETDATE()))            and ZD.area_code = @workshop and ZD.line_id = @line 
            group by 
			case              when DATEPART(HH, a.wks_visit_date) >= '0' and DATEPART(HH, a.wks_visit_date) < '2'  then '2'

            when DATEPART(HH, a.wks_visit_date) >= '2' and DATEPART(HH, a.wks_visit_date) < '4'  then '4'

            when DATEPART(HH, a.wks_visit_date) >= '4' and DATEPART(HH, a.wks_visit_date) < '6'  then '6'

            when DATEPART(HH, a.wks_visit_date) >= '6' and DATEPART(HH, a.wks_visit_date) < '8'  then '8'            when DATEPART(HH, a.wks_visit_date) >= '8' and DATEPART(HH, a.wks_visit_date) < '10'  then '10'

            when DATEPART(HH, a.wks_visit_date) >= '10' and DATEPART(HH, a.wks_visit_date) < '12'  then '12'

            when DATEPART(HH, a.wks_visit_date) >= '12' and DATEPART(HH, a.wks_visit_date) < '14'  then '14'

            when DATEPART(HH, a.wks_visit_date) >= '14' and DATEPART(HH, a.wks_visit_date) < '16'  then '16'            when DATEPART(HH, a.wks_visit_date) >= '16' and DATEPART(HH, a.wks_visit_date) < '18'  then '18'

            when DATEPART(HH, a.wks_visit_date) >= '18' and DATEPART(HH, a.wks_visit_date) < '20'  then '20'

            when DATEPART(HH, a.wks_visit_date) >= '20' and DATEPART(HH, a.wks_visit_date) < '22'  then '22'

            when DATEPART(HH, a.wks_visit_date) >= '22' and DATEPART(HH, a.wks_visit_date) < '24'  then '24'
end)IV
on GZ.times = IV.times
left join(SELECT count(serial_nbr) as el,case  
			when DATEPART(HH, a.wks_visit_date)>= '0' and DATEPART(HH, a.wks_visit_date) < '2'  then '2'

            when DATEPART(HH, a.wks_visit_date)>= '2' and DATEPART(HH, a.wks_visit_date) < '4'  then '4'

            when DATEPART(HH, a.wks_visit_date)>= '4' and DATEPART(HH, a.wks_visit_date) < '6'  then '6'

            when DATEPART(HH, a.wks_visit_date)>= '6' and DATEPART(HH, a.wks_visit_date) < '8'  then '8'            when DATEPART(HH, a.wks_visit_date)>= '8' and DATEPART(HH, a.wks_visit_date) < '10'  then '10'

            when DATEPART(HH, a.wks_visit_date)>= '10' and DATEPART(HH, a.wks_visit_date) < '12'  then '12'

            when DATEPART(HH, a.wks_visit_date)>= '12' and DATEPART(HH, a.wks_visit_date) < '14'  then '14'

            when DATEPART(HH, a.wks_visit_date)>= '14' and DATEPART(HH, a.wks_visit_date) < '16'  then '16'            when DATEPART(HH, a.wks_visit_date)>= '16' and DATEPART(HH, a.wks_visit_date) < '18'  then '18'

            when DATEPART(HH, a.wks_visit_date)>= '18' and DATEPART(HH, a.wks_visit_date) < '20'  then '20'

            when DATEPART(HH, a.wks_visit_date)>= '20' and DATEPART(HH, a.wks_visit_date) < '22'  then '22'

            when DATEPART(HH, a.wks_visit_date)>= '22' and DATEPART(HH, a.wks_visit_date) < '24'  then '24'

            end times            FROM[mes_level2_iface].[dbo].[el] a
           left join mes_main.dbo.config_workstation ZD            on a.wks_id = ZD.wks_id
            where (CONVERT(DATE, a.wks_visit_date) = CONVERT(DATE, GETDATE()))            and ZD.area_code = @workshop and ZD.line_id = @line 
            group by 
			case              when DATEPART(HH, a.wks_visit_date)>= '0' and DATEPART(HH, a.wks_visit_date) < '2'  then '2'

            when DATEPART(HH, a.wks_visit_date)>= '2' and DATEPART(HH, a.wks_visit_date) < '4'  then '4'

            when DATEPART(HH, a.wks_visit_date)>= '4' and DATEPART(HH, a.wks_visit_date) < '6'  then '6'

            when DATEPART(HH, a.wks_visit_date)>= '6' and DATEPART(HH, a.wks_visit_date) < '8'  then '8'            when DATEPART(HH, a.wks_visit_date)>= '8' and DATEPART(HH, a.wks_visit_date) < '10'  then '10'

            when DATEPART(HH, a.wks_visit_date)>= '10' and DATEPART(HH, a.wks_visit_date) < '12'  then '12'

            when DATEPART(HH, a.wks_visit_date)>= '12' and DATEPART(HH, a.wks_visit_date) < '14'  then '14'

            when DATEPART(HH, a.wks_visit_date)>= '14' and DATEPART(HH, a.wks_visit_date) < '16'  then '16'            when DATEPART(HH, a.wks_visit_date)>= '16' and DATEPART(HH, a.wks_visit_date) < '18'  then '18'

            when DATEPART(HH, a.wks_visit_date)>= '18' and DATEPART(HH, a.wks_visit_date) < '20'  then '20'

            when DATEPART(HH, a.wks_visit_date)>= '20' and DATEPART(HH, a.wks_visit_date) < '22'  then '22'

            when DATEPART(HH, a.wks_visit_date)>= '22' and DATEPART(HH, a.wks_visit_date) < '24'  then '24'
end)EL
on GZ.times = EL.times

";
                var result = Extend.DynamicListFromSql(db, strsql0, dy);
                if (result != null)
                {
                    return result.ToList();
                }
                return null;
            }
        }

        /// <summary>
        /// Lists areas whose active_flag is '1', with code, description, plant code and flag. The
        /// workshop arguments elsewhere in this class are matched against area_code columns, so
        /// these codes are the values that select a workshop there.
        /// </summary>
        public List<Object> QueryWorkshop()
        {
            using (var db = new mesModel())
            {
                var strsql = $@"SELECT area_code
            ,descriptions
             ,plant_code
             ,active_flag
             FROM mes_main.dbo.df_areas 
             WHERE active_flag='1'";
                var result = Extend.DynamicListFromSql(db, strsql);
                if (result != null)
                {
                    return result.ToList();
                }
                return null;
            }
        }

        /// <summary>
        /// Returns shift definitions from df_shift_type (start time, end time and an is_nextday
        /// flag) without filtering on active_flag. TOP 1000 has no ORDER BY, so if the table holds
        /// more than 1000 rows, which subset comes back is not defined.
        /// </summary>
        public List<Object> QueryWorkTime()
        {
            using (var db = new mesModel())
            {
                var strsql = $@"SELECT TOP 1000 [shift_type]
      ,[descriptions]
      ,[active_flag]
      ,[shift_time]
      ,[end_time]
      ,[is_nextday]
  FROM [mes_main].[dbo].[df_shift_type]";
                var result = Extend.DynamicListFromSql(db, strsql);
                if (result != null)
                {
                    return result.ToList();
                }
                return null;
            }
        }

        /// <summary>
        /// Returns the work order numbers in status 'O' for one area; a null workshop matches
        /// nothing.
        /// </summary>
        public List<Object> QueryWorkorder(string workshop)
        {
            using (var db = new mesModel())
            {
                DynamicParameters dy = new DynamicParameters();
                dy.Add("@workshop", workshop);
                var strsql = $@"SELECT [workorder]
  FROM [mes_main].[dbo].[wo_mfg]
  where wo_status = 'O' and area_code = @workshop";
                var result = Extend.DynamicListFromSql(db, strsql, dy);
                if (result != null)
                {
                    return result.ToList();
                }
                return null;
            }
        }

        /// <summary>
        /// Returns the distinct final grades configured for the customer of the given work order.
        /// The LEFT JOIN keeps the work order even when its customer has no config_finalgrade rows,
        /// which yields one row with a null final_grade. An unknown work order yields no rows.
        /// GROUP BY on the grade removes duplicates when a grade is configured more than once.
        /// </summary>
        public List<Object> QueryFinalGrade(string workorder)
        {
            using (var db = new mesModel())
            {
                DynamicParameters dy = new DynamicParameters();
                dy.Add("@workorder", workorder);
                var strsql = $@"select b.[final_grade] 
  from [mes_main].[dbo].[wo_mfg] a
  left join [mes_main].[dbo].[config_finalgrade] b
  on a.customer = b.customer
  where a.workorder = @workorder
  group by b.[final_grade]";
                var result = Extend.DynamicListFromSql(db, strsql, dy);
                if (result != null)
                {
                    return result.ToList();
                }
                return null;
            }
        }

        /// <summary>
        /// Returns every power grade group with its description, unfiltered.
        /// </summary>
        public List<Object> QueryPowerGrade()
        {
            using (var db = new mesModel())
            {
                var strsql = $@"SELECT [power_grade_group_id]
                            ,[descriptions]
                            FROM [mes_main].[dbo].[config_power_group]";
                var result = Extend.DynamicListFromSql(db, strsql);
                if (result != null)
                {
                    return result.ToList();
                }
                return null;
            }
        }

        /// <summary>
        /// Returns the workstations with process code M10 in one area. The argument is dynamic:
        /// null becomes an empty string, which matches only rows whose area_code is empty, and any
        /// other value is converted with ToString.
        /// </summary>
        public List<Object> QueryMachine(dynamic areacode)
        {
            using (var db = new mesModel())
            {
                // Assigning to object makes the null test and the ToString call below bind
                // statically instead of through the dynamic binder at run time.
                object area = areacode;
                DynamicParameters dy = new DynamicParameters();
                dy.Add("@areacode", area == null ? string.Empty : area.ToString());
                string strsql = @"SELECT wks_id
              ,wks_desc
              FROM mes_main.dbo.config_workstation 
              WHERE process_code='M10'and area_code=@areacode";
                var result = Extend.DynamicListFromSql(db, strsql, dy);
                if (result != null)
                {
                    return result.ToList();
                }
                return null;
            }
        }

        /// <summary>
        /// Returns workstations filtered by process code, area, or both; each filter applies only
        /// when its argument is non-empty. With both arguments empty, every row of
        /// config_workstation comes back.
        /// </summary>
        public List<Object> QueryMachineByStatus(string processcode, string areacode)
        {
            using (var db = new mesModel())
            {
                string strwhere = string.Empty;
                DynamicParameters dy = new DynamicParameters();
                if (!string.IsNullOrEmpty(processcode))
                {
                    strwhere += "and process_code = @processcode ";
                    dy.Add("@processcode", processcode);
                }
                if (!string.IsNullOrEmpty(areacode))
                {
                    strwhere += "and area_code = @areacode ";
                    dy.Add("@areacode", areacode);
                }
                // WHERE 1=1 lets every optional fragment begin with "and ". Each fragment ends
                // with a space, so the next one concatenates cleanly.
                var strsql = $@"SELECT wks_id
              ,wks_desc
              FROM mes_main.dbo.config_workstation 
              WHERE 1=1 "+strwhere+@"";
                var result = Extend.DynamicListFromSql(db, strsql, dy);
                if (result != null)
                {
                    return result.ToList();
                }
                return null;
            }
        }

        /// <summary>
        /// Returns visit counts per workstation (wks_id, wks_desc, WksNbr) from
        /// trace_workstation_visit. Any non-empty combination of process description, visit-time
        /// range, area and line narrows the rows.
        /// </summary>
        public List<Object> StationInfos(string station, string bt, string et, string workshop, string line)
        {
            using (var db = new mesModel())
            {
                string sqlwhere= string.Empty;
                DynamicParameters dy = new DynamicParameters();
                // station is matched against df_processes.descriptions, the process text rather
                // than a workstation id, so it must equal the stored description exactly.
                if(!string.IsNullOrEmpty(station)){
                    sqlwhere +="and c.descriptions = @station ";
                    dy.Add("@station", station);
                }
                if (!string.IsNullOrEmpty(bt))
                {
                    // bt and et are bound as strings and converted by SQL Server when compared
                    // with wks_visit_date, and both bounds are inclusive. A date-only et converts
                    // to midnight, so visits later on that day fall outside the range.
                    sqlwhere += "and a.wks_visit_date >= @bt ";
                    dy.Add("@bt", bt);
                }
                if (!string.IsNullOrEmpty(et))
                {
                    sqlwhere += "and a.wks_visit_date <= @et ";
                    dy.Add("@et", et);
                }
                if(!string.IsNullOrEmpty(workshop)){
                    sqlwhere +="and d.area_code = @workshop ";
                    dy.Add("@workshop", workshop);
                }
                
                if(!string.IsNullOrEmpty(line)){
                    sqlwhere +="and d.line_id = @line ";
                    dy.Add("@line", line);
                }

                // config_workstation is joined twice: b supplies wks_desc and the process code for
                // c, while d carries the area and line filters. The filters on c and d sit in
                // WHERE, so once any of them is set, a visit whose workstation or process has no
                // match is dropped, just as with an inner join. Grouping by wks_id and wks_desc
                // gives one row per workstation.
                var strsql = $@"SELECT a.wks_id,b.wks_desc,COUNT(a.serial_nbr) as WksNbr
  FROM [mes_main].[dbo].[trace_workstation_visit] a
  LEFT JOIN mes_main.dbo.config_workstation b
  on a.wks_id = b.wks_id
  left join [mes_main].[dbo].[df_processes] c
  on b.process_code = c.process_code
 left join [mes_main].[dbo].[config_workstation] d
  on d.wks_id = a.wks_id
  where 1=1 "+sqlwhere+@"
  group by a.wks_id,b.wks_desc";
                var result = Extend.DynamicListFromSql(db, strsql, dy);
                if (result != null)
                {
                    return result.ToList();
                }
                return null;
            }
        }

        /// <summary>
        /// Counts IV records per workstation in mes_level2_iface, optionally narrowed by an
        /// inclusive visit-time window, area and line, and returns number and wks_id. The bounds
        /// are strings converted by SQL Server, as in StationInfos.
        /// </summary>
        public List<Object> IVtest(string bt, string et, string workshop, string line)
        {
            using (var db = new mesModel())
            {
                string sqlwhere = string.Empty;
                DynamicParameters dy = new DynamicParameters();
                if (!string.IsNullOrEmpty(bt))
                {
                    sqlwhere += "and a.wks_visit_date >= @bt ";
                    dy.Add("@bt", bt);
                }
                if (!string.IsNullOrEmpty(et))
                {
                    sqlwhere += "and a.wks_visit_date <= @et ";
                    dy.Add("@et", et);
                }
                if (!string.IsNullOrEmpty(workshop))
                {
                    sqlwhere += "and b.area_code = @workshop ";
                    dy.Add("@workshop", workshop);
                }

                if (!string.IsNullOrEmpty(line))
                {
                    sqlwhere += "and b.line_id = @line ";
                    dy.Add("@line", line);
                }


                // The LEFT JOIN keeps IV rows whose workstation is not configured only while no
                // area or line filter is set, because those filters test b columns in WHERE.
                var strsql = $@"SELECT count(a.serial_nbr) number,a.wks_id
  FROM [mes_level2_iface].[dbo].[iv] a
  left join mes_main.dbo.config_workstation b
  on a.wks_id = b.wks_id
  WHERE 1=1 "+sqlwhere+@"
  GROUP BY a.wks_id";

                var result = Extend.DynamicListFromSql(db, strsql, dy);
                if (result != null)
                {
                    return result.ToList();
                }
                return null;
            }
        }

        /// <summary>
        /// Counts EL records with process_code 'HEL', grouped by el_grade, so each row is a grade
        /// and the number of records that had it after the optional time, area and line filters.
        /// </summary>
        public List<Object> ELtest(string bt, string et, string workshop, string line)
        {
            using (var db = new mesModel())
            {
                string sqlwhere = string.Empty;
                DynamicParameters dy = new DynamicParameters();
                if (!string.IsNullOrEmpty(bt))
                {
                    sqlwhere += "and a.wks_visit_date >= @bt ";
                    dy.Add("@bt", bt);
                }
                if (!string.IsNullOrEmpty(et))
                {
                    sqlwhere += "and a.wks_visit_date <= @et ";
                    dy.Add("@et", et);
                }
                if (!string.IsNullOrEmpty(workshop))
                {
                    sqlwhere += "and b.area_code = @workshop ";
                    dy.Add("@workshop", workshop);
                }
                if (!string.IsNullOrEmpty(line))
                {
                    sqlwhere += "and b.line_id = @line ";
                    dy.Add("@line", line);
                }

                // The fixed condition on 'HEL' takes the place of 1=1, so the appended "and"
                // fragments follow it directly. The -- lines are SQL comments that end at the line
                // break; uncommenting wks_id in SELECT needs the matching GROUP BY line too.
                var strsql = $@"SELECT count(a.serial_nbr) number,
--a.wks_id,
a.el_grade
  FROM [mes_level2_iface].[dbo].[el] a
  left join mes_main.dbo.config_workstation b
  on a.wks_id = b.wks_id
  WHERE a.process_code = 'HEL'" + sqlwhere +@"
  GROUP BY 
  --a.wks_id,
  a.el_grade";

                var result = Extend.DynamicListFromSql(db, strsql, dy);
                if (result != null)
                {
                    return result.ToList();
                }
                return null;
            }
        }

        /// <summary>
        /// Returns defect counts per defect type description for process code N40. Optional filters
        /// cover a time window on the defect's create_date (not a visit date) and the area and line
        /// of the workstation that recorded the defect.
        /// </summary>
        public List<Object> Inspection(string bt, string et, string workshop, string line)
        {
            using (var db = new mesModel())
            {
                string sqlwhere = string.Empty;
                DynamicParameters dy = new DynamicParameters();
                if (!string.IsNullOrEmpty(bt))
                {
                    sqlwhere += "and a.create_date >= @bt ";
                    dy.Add("@bt", bt);
                }
                if (!string.IsNullOrEmpty(et))
                {
                    sqlwhere += "and a.create_date <= @et ";
                    dy.Add("@et", et);
                }
                if (!string.IsNullOrEmpty(workshop))
                {
                    sqlwhere += "and c.area_code = @workshop ";
                    dy.Add("@workshop", workshop);
                }
                if (!string.IsNullOrEmpty(line))
                {
                    sqlwhere += "and c.line_id = @line ";
                    dy.Add("@line", line);
                }

                // b reduces qc_visit to distinct serial numbers with visit_type 'H', so the LEFT
                // JOIN to it cannot multiply defect rows. Grouping by d.defect_type_desc merges
                // types that share a description, and defects with no matching type are counted
                // under a null description.
                var strsql = $@"SELECT d.defect_type_desc,COUNT(a.serial_nbr) number
  FROM [mes_main].[dbo].[defects] a
  left join (select distinct serial_nbr from mes_main.dbo.qc_visit where visit_type = 'H') b
  on a.serial_nbr = b.serial_nbr
  left join mes_main.dbo.config_workstation c
  on a.wks_id=c.wks_id
  left join mes_main.dbo.config_defect_type d
  on d.defect_type_id = a.defect_type_id
  WHERE a.process_code = 'N40' " + sqlwhere + @"
  -- and a.create_date>='' 
   group by d.defect_type_desc
  --ORDER BY a.create_date desc";
                var result = Extend.DynamicListFromSql(db, strsql, dy);
                if (result != null)
                {
                    return result.ToList();
                }
                return null;
            }
        }

        public List<Object> SiteCapacityStand(dynamic Stand)
        {
            using (var db = new mesModel())
            {
                var names = new List<string>();
                DynamicParameters dy = new DynamicParameters();
                // Each element is held as object so that null becomes an empty string and anything
                // else becomes its ToString text. Every value is therefore sent as a string for
                // SQL Server to convert to the column type: Stand[3] = 120 is bound as @p3 =
                // '120'.
                for (int i = 0; i < 13; i++)
                {
                    string name = "@p" + i;
                    object item = Stand[i];
                    names.Add(name);
                    dy.Add(name, item == null ? string.Empty : item.ToString());
                }
                // Only the generated parameter names are concatenated into the SQL, giving "values
                // (@p0,@p1,...,@p12)"; the element values travel as parameters.
                string sql = "insert into [wh].[dbo].[SiteCapacityStand] values (" + string.Join(",", names) + ")";
                // The insert runs through the same row-reading helper as the queries, so its
                // return value for a statement without a result set is what the caller receives.
                var result = Extend.DynamicListFromSql(db, sql, dy);
                if (result != null) {
                    return result.ToList();
                }
                return null;
            }
        }
        /// <summary>
        /// Returns the active lines (active_flag '1') of one area. The line arguments of
        /// TwohoursLine, StationInfos, IVtest, ELtest and Inspection are compared with line_id
        /// columns, so these line_id values are the ones that select a line there.
        /// </summary>
        public List<Object> SearchLine(string workshop)
        {
            using (var db = new mesModel())
            {
                DynamicParameters dy = new DynamicParameters();
                dy.Add("@workshop", workshop);
                var strsql = $@"SELECT [line_id]
      ,[descriptions]
      ,[area_code]
      ,[active_flag]
  FROM [mes_main].[dbo].[df_lines]
  where active_flag = '1' and area_code = @workshop";
                var result = Extend.DynamicListFromSql(db, strsql, dy);
                if (result != null)
                {
                    return result.ToList();
                }
                return null;
            }
        }

        /// <summary>
        /// Returns descriptions and BOM part numbers of master parts whose part_type is 'CELL',
        /// read from mes_level4_iface with no caller input.
        /// </summary>
        public List<Object> QueryProvider()
        {
            using (var db = new mesModel())
            {
                var strsql = $@"SELECT descriptions
  ,bom_part_nbr
  FROM [mes_level4_iface].[dbo].[master_part] 
  WHERE part_type='CELL'";
                var result = Extend.DynamicListFromSql(db, strsql);
                if (result != null)
                {
                    return result.ToList();
                }
                return null;
            }
        }
        /// <summary>
        /// Counts M15 visits per two-hour bucket over every row of trace_workstation_visit, across
        /// all dates and areas, because the date filter sits inside an SQL comment.
        /// </summary>
        public List<Object> TwohoursDC()
        {
            using (var db = new mesModel())
            {
                // The bucket labels here are zero-padded, from '02' for hours 0–1 to '24' for
                // hours 22–23, unlike TwohoursHJ's unpadded labels, so text order equals time
                // order. The join keeps visits of every process, so a bucket whose visits are all
                // for other processes appears with sl = 0. The surviving COUNT has no trailing
                // comma because it is the last column.
                var strsql0 = $@"
SELECT case
			when DATEPART(HH,a.wks_visit_date)>='0' and DATEPART(HH,a.wks_visit_date) <'2'  then '02'  
			when DATEPART(HH,a.wks_visit_date)>='2' and DATEPART(HH,a.wks_visit_date) <'4'  then '04' 
			when DATEPART(HH,a.wks_visit_date)>='4' and DATEPART(HH,a.wks_visit_date) <'6'  then '06' 
			when DATEPART(HH,a.wks_visit_date)>='6' and DATEPART(HH,a.wks_visit_date) <'8'  then '08'
			when DATEPART(HH,a.wks_visit_date)>='8' and DATEPART(HH,a.wks_visit_date) <'10'  then '10'  
			when DATEPART(HH,a.wks_visit_date)>='10' and DATEPART(HH,a.wks_visit_date) <'12'  then '12' 
			when DATEPART(HH,a.wks_visit_date)>='12' and DATEPART(HH,a.wks_visit_date) <'14'  then '14' 
			when DATEPART(HH,a.wks_visit_date)>='14' and DATEPART(HH,a.wks_visit_date) <'16'  then '16'
			when DATEPART(HH,a.wks_visit_date)>='16' and DATEPART(HH,a.wks_visit_date) <'18'  then '18'  
			when DATEPART(HH,a.wks_visit_date)>='18' and DATEPART(HH,a.wks_visit_date) <'20'  then '20' 
			when DATEPART(HH,a.wks_visit_date)>='20' and DATEPART(HH,a.wks_visit_date) <'22'  then '22' 
			when DATEPART(HH,a.wks_visit_date)>='22' and DATEPART(HH,a.wks_visit_date) <'24'  then '24' 
			end times,
			--COUNT( CASE WHEN b.process_code='M10' THEN 1 END) AS sl
			COUNT( CASE WHEN b.process_code='M15' THEN 1 END) AS sl
			--COUNT( CASE WHEN b.process_code='N30' THEN 1 END) AS 层压,
			--COUNT( CASE WHEN b.process_code='N40' THEN 1 END) AS 层压后检验,
			--COUNT( CASE WHEN b.process_code='M45' THEN 1 END) AS 装框,
			--COUNT( CASE WHEN b.process_code='N50' THEN 1 END) AS 清洗,
			--COUNT( CASE WHEN b.process_code='N60' THEN 1 END) AS 全检
			FROM [mes_main].[dbo].[trace_workstation_visit] a
			join mes_main.dbo.config_workstation b
			on a.wks_id = b.wks_id 
			--where (CONVERT(DATE,a.wks_visit_date) = CONVERT(DATE, GETDATE()))
			group by 
			case  
			when DATEPART(HH,a.wks_visit_date)>='0' and DATEPART(HH,a.wks_visit_date) <'2'  then '02'  
			when DATEPART(HH,a.wks_visit_date)>='2' and DATEPART(HH,a.wks_visit_date) <'4'  then '04' 
			when DATEPART(HH,a.wks_visit_date)>='4' and DATEPART(HH,a.wks_visit_date) <'6'  then '06' 
			when DATEPART(HH,a.wks_visit_date)>='6' and DATEPART(HH,a.wks_visit_date) <'8'  then '08'
			when DATEPART(HH,a.wks_visit_date)>='8' and DATEPART(HH,a.wks_visit_date) <'10'  then '10'  
			when DATEPART(HH,a.wks_visit_date)>='10' and DATEPART(HH,a.wks_visit_date) <'12'  then '12' 
			when DATEPART(HH,a.wks_visit_date)>='12' and DATEPART(HH,a.wks_visit_date) <'14'  then '14' 
			when DATEPART(HH,a.wks_visit_date)>='14' and DATEPART(HH,a.wks_visit_date) <'16'  then '16'
			when DATEPART(HH,a.wks_visit_date)>='16' and DATEPART(HH,a.wks_visit_date) <'18'  then '18'  
			when DATEPART(HH,a.wks_visit_date)>='18' and DATEPART(HH,a.wks_visit_date) <'20'  then '20' 
			when DATEPART(HH,a.wks_visit_date)>='20' and DATEPART(HH,a.wks_visit_date) <'22'  then '22' 
			when DATEPART(HH,a.wks_visit_date)>='22' and DATEPART(HH,a.wks_visit_date) <'24'  then '24' 
			end";
                var result = Extend.DynamicListFromSql(db, strsql0);
                if (result != null)
                {
                    return result.ToList();
                }
                return null;
            }
        }
        /// <summary>
        /// Counts N30 visits per two-hour bucket, with the same all-dates, all-areas scope and
        /// zero-padded labels as TwohoursDC.
        /// </summary>
        public List<Object> TwohoursCY()
        {
            using (var db = new mesModel())
            {
                // Only the N30 COUNT is live, under the alias sl, so this result and TwohoursDC's
                // share one column name.
                var strsql0 = $@"
SELECT case
			when DATEPART(HH,a.wks_visit_date)>='0' and DATEPART(HH,a.wks_visit_date) <'2'  then '02'  
			when DATEPART(HH,a.wks_visit_date)>='2' and DATEPART(HH,a.wks_visit_date) <'4'  then '04' 
			when DATEPART(HH,a.wks_visit_date)>='4' and DATEPART(HH,a.wks_visit_date) <'6'  then '06' 
			when DATEPART(HH,a.wks_visit_date)>='6' and DATEPART(HH,a.wks_visit_date) <'8'  then '08'
			when DATEPART(HH,a.wks_visit_date)>='8' and DATEPART(HH,a.wks_visit_date) <'10'  then '10'  
			when DATEPART(HH,a.wks_visit_date)>='10' and DATEPART(HH,a.wks_visit_date) <'12'  then '12' 
			when DATEPART(HH,a.wks_visit_date)>='12' and DATEPART(HH,a.wks_visit_date) <'14'  then '14' 
			when DATEPART(HH,a.wks_visit_date)>='14' and DATEPART(HH,a.wks_visit_date) <'16'  then '16'
			when DATEPART(HH,a.wks_visit_date)>='16' and DATEPART(HH,a.wks_visit_date) <'18'  then '18'  
			when DATEPART(HH,a.wks_visit_date)>='18' and DATEPART(HH,a.wks_visit_date) <'20'  then '20' 
			when DATEPART(HH,a.wks_visit_date)>='20' and DATEPART(HH,a.wks_visit_date) <'22'  then '22' 
			when DATEPART(HH,a.wks_visit_date)>='22' and DATEPART(HH,a.wks_visit_date) <'24'  then '24' 
			end times,
			--COUNT( CASE WHEN b.process_code='M10' THEN 1 END) AS sl
			--COUNT( CASE WHEN b.process_code='M15' THEN 1 END) AS 叠层,
			COUNT( CASE WHEN b.process_code='N30' THEN 1 END) AS sl
			--COUNT( CASE WHEN b.process_code='N40' THEN 1 END) AS 层压后检验,
			--COUNT( CASE WHEN b.process_code='M45' THEN 1 END) AS 装框,
			--COUNT( CASE WHEN b.process_code='N50' THEN 1 END) AS 清洗,
			--COUNT( CASE WHEN b.process_code='N60' THEN 1 END) AS 全检
			FROM [mes_main].[dbo].[trace_workstation_visit] a
			join mes_main.dbo.config_workstation b
			on a.wks_id = b.wks_id 
			--where (CONVERT(DATE,a.wks_visit_date) = CONVERT(DATE, GETDATE()))
			group by 
			case  
			when DATEPART(HH,a.wks_visit_date)>='0' and DATEPART(HH,a.wks_visit_date) <'2'  then '02'  
			when DATEPART(HH,a.wks_visit_date)>='2' and DATEPART(HH,a.wks_visit_date) <'4'  then '04' 
			when DATEPART(HH,a.wks_visit_date)>='4' and DATEPART(HH,a.wks_visit_date) <'6'  then '06' 
			when DATEPART(HH,a.wks_visit_date)>='6' and DATEPART(HH,a.wks_visit_date) <'8'  then '08'
			when DATEPART(HH,a.wks_visit_date)>='8' and DATEPART(HH,a.wks_visit_date) <'10'  then '10'  
			when DATEPART(HH,a.wks_visit_date)>='10' and DATEPART(HH,a.wks_visit_date) <'12'  then '12' 
			when DATEPART(HH,a.wks_visit_date)>='12' and DATEPART(HH,a.wks_visit_date) <'14'  then '14' 
			when DATEPART(HH,a.wks_visit_date)>='14' and DATEPART(HH,a.wks_visit_date) <'16'  then '16'
			when DATEPART(HH,a.wks_visit_date)>='16' and DATEPART(HH,a.wks_visit_date) <'18'  then '18'  
			when DATEPART(HH,a.wks_visit_date)>='18' and DATEPART(HH,a.wks_visit_date) <'20'  then '20' 
			when DATEPART(HH,a.wks_visit_date)>='20' and DATEPART(HH,a.wks_visit_date) <'22'  then '22' 
			when DATEPART(HH,a.wks_visit_date)>='22' and DATEPART(HH,a.wks_visit_date) <'24'  then '24' 
			end";
                var result = Extend.DynamicListFromSql(db, strsql0);
                if (result != null)
                {
                    return result.ToList();
                }
                return null;
            }
        }

        /// <summary>
        /// Returns a process code when at least one workstation is configured with it. DISTINCT
        /// collapses the matches to one row whose station column equals the argument, and an
        /// unknown or null code gives no rows. The argument is named pallet but is compared with
        /// process_code.
        /// </summary>
        public List<Object> TwohoursZD(string pallet)
        {
            using (var db = new mesModel())
            {
                DynamicParameters dy = new DynamicParameters();
                dy.Add("@pallet", pallet);
                var strsql0 = $@"
SELECT distinct process_code as 'station' 
from mes_main.dbo.config_workstation 
			where process_code=@pallet";
                var result = Extend.DynamicListFromSql(db, strsql0, dy);
                if (result != null)
                {
                    return result.ToList();
                }
                return null;
            }
        }

        /// <summary>
        /// Builds a one-row summary of today's output for an optional workshop. It holds visit
        /// counts for the seven process codes, IV and EL record counts and packed modules, each
        /// followed by a percentage against a caller-supplied target. An empty target gives the
        /// fixed text '0.00%' for its ratio and adds no parameter.
        /// </summary>
        public List<Object> FourHours(string workshop,string Weld,string Lamin,string Lamination,string LaminationQC,string Frame,string Clean,string IV,string EL,string Complete,string Pack)
        {
            using (var db = new mesModel())
            {
                // sqlwhere filters the GZ and BZ parts, both of which alias their joined table as
                // b; sqlwhere1 filters the IV and EL parts, aliased ZD. sqlwhere2 to sqlwhere11
                // are select-list fragments, not filters, and are concatenated in numeric order.
                string sqlwhere = string.Empty;
                string sqlwhere1 = string.Empty;
                string sqlwhere2 = string.Empty;
                string sqlwhere3 = string.Empty;
                string sqlwhere4 = string.Empty;
                string sqlwhere5 = string.Empty;
                string sqlwhere6 = string.Empty;
                string sqlwhere7 = string.Empty;
                string sqlwhere8 = string.Empty;
                string sqlwhere9 = string.Empty;
                string sqlwhere10 = string.Empty;
                string sqlwhere11 = string.Empty;
                DynamicParameters dy = new DynamicParameters();

                // An empty workshop leaves both filters empty, so every area is counted.
                if (!string.IsNullOrEmpty(workshop))
                {
                    sqlwhere = "and b.area_code = @workshop ";
                    sqlwhere1 = "and ZD.area_code = @workshop ";
                    dy.Add("@workshop", workshop);
                }
                // Each ratio is count*100.00/target, rounded to two decimals: 150 welds against
                // Weld = '600' gives '25.00%'. SQL Server converts the target string during the
                // division, so a non-numeric or zero target makes the whole query fail. Each
                // fragment ends with a comma because another column follows it.
                if (!string.IsNullOrEmpty(Weld))
                {
                    sqlwhere2 = " GZ.焊接,convert(varchar(50),cast(ROUND((GZ.焊接 *100.00/@Weld),2) as numeric(20,2)))+'%' as 焊接比例,";
                    dy.Add("@Weld", Weld);
                }
                else
                {
                    sqlwhere2 = " GZ.焊接,'0.00%' as 焊接比例,";
                }
                if (!string.IsNullOrEmpty(Lamin))
                {
                    sqlwhere3 = "GZ.叠层,convert(varchar(50),cast(ROUND((GZ.叠层 *100.00/@Lamin),2) as numeric(20,2)))+'%' as 叠层比例,";
                    dy.Add("@Lamin", Lamin);
                }
                else
                {
                    sqlwhere3 = "GZ.叠层,'0.00%' as 叠层比例,";
                }
                if (!string.IsNullOrEmpty(Lamination))
                {
                    sqlwhere4 = "GZ.层压,convert(varchar(50),cast(ROUND((GZ.层压 *100.00/@Lamination),2) as numeric(20,2)))+'%' as 层压比例,";
                    dy.Add("@Lamination", Lamination);
                }
                else
                {
                    sqlwhere4 = "GZ.层压,'0.00%' as 层压比例,";
                }
                if (!string.IsNullOrEmpty(LaminationQC))
                {
                    sqlwhere5 = "GZ.层压后检验,convert(varchar(50),cast(ROUND((GZ.层压后检验 *100.00/@LaminationQC),2) as numeric(20,2)))+'%' as 层压后检验比例,";
                    dy.Add("@LaminationQC", LaminationQC);
                }
                else
                {
                    sqlwhere5 = "GZ.层压后检验,'0.00%' as 层压后检验比例,";
                }
                if (!string.IsNullOrEmpty(Frame))
                {
                    sqlwhere6 = "GZ.装框,convert(varchar(50),cast(ROUND((GZ.装框 *100.00/@Frame),2) as numeric(20,2)))+'%' as 装框比例,";
                    dy.Add("@Frame", Frame);
                }
                else
                {
                    sqlwhere6 = "GZ.装框,'0.00%' as 装框比例,";
                }
                if (!string.IsNullOrEmpty(Clean))
                {
                    sqlwhere7 = "GZ.清洗,convert(varchar(50),cast(ROUND((GZ.清洗 *100.00/@Clean),2) as numeric(20,2)))+'%' as 清洗比例,";
                    dy.Add("@Clean", Clean);
                }
                else
                {
                    sqlwhere7 = "GZ.清洗,'0.00%' as 清洗比例,";
                }
                // The IV and EL subqueries are aggregates without GROUP BY, so each returns
                // exactly one row with count 0 when nothing matched; 0 IV records against IV =
                // '200' gives '0.00%'.
                if (!string.IsNullOrEmpty(IV))
                {
                    sqlwhere8 = "isnull(IV.iv,0)as iv,convert(varchar(50),cast(ROUND((iv *100.00/@IV),2) as numeric(20,2)))+'%' as IV比例,";
                    dy.Add("@IV", IV);
                }
                else
                {
                    sqlwhere8 = "isnull(IV.iv,0)as iv,'0.00%' as IV比例,";
                }
                if (!string.IsNullOrEmpty(EL))
                {
                    sqlwhere9 = "isnull(EL.el,0)as el,convert(varchar(50),cast(ROUND((el *100.00/@EL),2) as numeric(20,2)))+'%' as EL比例,";
                    dy.Add("@EL", EL);
                }
                else
                {
                    sqlwhere9 = "isnull(EL.el,0)as el,'0.00%' as EL比例,";
                }
                if (!string.IsNullOrEmpty(Complete))
                {
                    sqlwhere10 = "GZ.全检,convert(varchar(50),cast(ROUND((GZ.全检 *100.00/@Complete),2) as numeric(20,2)))+'%' as 全检比例,";
                    dy.Add("@Complete", Complete);
                }
                else
                {
                    sqlwhere10 = "GZ.全检,'0.00%' as 全检比例,";
                }
                // The packing fragment is the last column and has no trailing comma, so it must
                // stay last in the concatenation below.
                if (!string.IsNullOrEmpty(Pack))
                {
                    sqlwhere11 = "BZ.BZ as 包装,convert(varchar(50),cast(ROUND((BZ.BZ *100.00/@Pack),2) as numeric(20,2)))+'%' as 包装比例";
                    dy.Add("@Pack", Pack);
                }
                else
                {
                    sqlwhere11 = "BZ.BZ as 包装,'0.00%' as 包装比例";
                }

                // Each subquery is an aggregate with no GROUP BY and returns exactly one row; the
                // constant N = 1 lets the LEFT JOINs combine those rows into one. Visits are
                // counted by wks_visit_date and packing by pack_date, both on today's date from
                // GETDATE(). sqlwhere is reused in BZ, where b is wo_mfg, so the area filter there
                // uses the work order's area. The -- lines inside the SQL are comments.
                var strsql = $@"select"+ sqlwhere2 + sqlwhere3 + sqlwhere4 + sqlwhere5 + sqlwhere6 + sqlwhere7 + sqlwhere8 + sqlwhere9 + sqlwhere10 + sqlwhere11 + @"   
from (
SELECT
      COUNT( CASE WHEN b.process_code='M10' THEN 1 END) AS 焊接,
      COUNT( CASE WHEN b.process_code='M15' THEN 1 END) AS 叠层,
      COUNT( CASE WHEN b.process_code='N30' THEN 1 END) AS 层压,
      COUNT( CASE WHEN b.process_code='N40' THEN 1 END) AS 层压后检验,
      COUNT( CASE WHEN b.process_code='M45' THEN 1 END) AS 装框,
      COUNT( CASE WHEN b.process_code='N50' THEN 1 END) AS 清洗,
      COUNT( CASE WHEN b.process_code='N60' THEN 1 END) AS 全检,
      1 AS N
      FROM [mes_main].[dbo].[trace_workstation_visit] a
      join mes_main.dbo.config_workstation b
      on a.wks_id = b.wks_id 
      where (CONVERT(DATE,a.wks_visit_date) = CONVERT(DATE, GETDATE()))
            "+sqlwhere+ @"
      --WHERE b.area_code =1
      )GZ
left join ( SELECT count(serial_nbr) as iv,1 AS N
      FROM [mes_level2_iface].[dbo].[iv] a
      left join mes_main.dbo.config_workstation ZD
      on a.wks_id=ZD.wks_id
       where (CONVERT(DATE,a.wks_visit_date) = CONVERT(DATE, GETDATE()))
            " + sqlwhere1+ @"
      --WHERE ZD.area_code =1 and a.wks_visit_date >= '2018-04-27 22:57:38.507' and a.wks_visit_date < '2019-04-27 22:57:38.507'
      )IV
on GZ.N=IV.N
left join ( SELECT count(serial_nbr) as el,1 AS N
      FROM [mes_level2_iface].[dbo].[el] a
      left join mes_main.dbo.config_workstation ZD
      on a.wks_id=ZD.wks_id
      where (CONVERT(DATE,a.wks_visit_date) = CONVERT(DATE, GETDATE()))
            " + sqlwhere1+ @"
      --WHERE ZD.area_code =1 and a.wks_visit_date >= '2018-04-27 22:57:38.507' and a.wks_visit_date < '2019-04-27 22:57:38.507'
      )EL
on GZ.N=EL.N
left join ( SELECT count(serial_nbr) as BZ,1 AS N
      FROM mes_main.dbo.assembly_status a
      left join mes_main.dbo.wo_mfg b
      on a.workorder = b.workorder
      where (CONVERT(DATE,a.pack_date) = CONVERT(DATE, GETDATE()))
      "+ sqlwhere + @"
            --and b.area_code =1 
      )BZ
on BZ.N = EL.N
";
                var result = Extend.DynamicListFromSql(db, strsql, dy);
                if (result != null)
                {
                    return result.ToList();
                }
                return null;
            }
        }
    }
}
