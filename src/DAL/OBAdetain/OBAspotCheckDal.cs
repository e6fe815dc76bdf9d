/*
 * Builds and runs SQL Server statements for an OBA spot-check screen that holds ('H') and releases
 * ('G') pallets and containers, reading pallet data from mes_main and warehouse data from wh. Each
 * public *Sql method returns a finished statement string with caller values spliced in through
 * SqlText or SqlInList. Its *DT partner runs that string on the one shared DbUtility and returns a
 * DataTable, for updates and inserts as well as queries. The list queries share one shape: a
 * pallet row joined to its container, work order, lookup descriptions, and the newest stock-in and
 * detain records. No method needs another to have run first, so ordering reads, flag updates and
 * history inserts is up to the caller.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Linq;
using System.Data;

namespace Warehouse.DAL.OBAdetain
{
    /// <summary>
    /// Holds no state of its own beyond the static helper, so instances are interchangeable. Each
    /// operation is split into a string builder and an executor, so the SQL can be produced without
    /// touching the database.
    /// </summary>
    public class OBAspotCheckDal//对应界面的DAL层
    {
        /// <summary>
        /// Shared by all instances and created once, when the class is first used. If the mesConn
        /// connection string is absent, ConnectionStrings returns null and ToString throws, which
        /// shows up as a TypeInitializationException on first use.
        /// </summary>
        private static DbUtility dbhelp = new DbUtility(System.Configuration.ConfigurationManager.ConnectionStrings["mesConn"].ToString(), DbProviderType.SqlServer);

        /// <summary>
        /// Escapes a value for placement between single quotes in T-SQL by doubling each quote, so
        /// O'Neil becomes O''Neil. Null becomes an empty string, because Convert.ToString(object)
        /// returns empty for null. Callers add the surrounding quotes themselves.
        /// </summary>
        private static string SqlText(object value)
        {
            return Convert.ToString(value).Replace("'", "''");
        }

        /// <summary>
        /// Turns a comma-separated pallet list, whose items may be wrapped in single quotes, into a
        /// quoted SQL IN list. Outside quotes, commas split items and whitespace is dropped; inside
        /// quotes, commas and spaces are kept and a doubled quote is a literal quote. Example:
        /// "'P1', P2" gives 'P1','P2'. A trailing comma, or an empty input, yields an empty item
        /// ''.
        /// </summary>
        private static string SqlInList(string list)
        {
            var items = new List<string>();
            var current = new System.Text.StringBuilder();
            bool quoted = false;
            for (int i = 0; i < list.Length; i++)
            {
                char ch = list[i];
                // A doubled quote counts as an escaped quote only inside a quoted item; outside
                // quotes the pair just toggles twice and adds nothing, so a''b becomes ab.
                if (ch == '\'')
                {
                    if (quoted && i + 1 < list.Length && list[i + 1] == '\'') { current.Append('\''); i++; }
                    else quoted = !quoted;
                }
                else if (!quoted && ch == ',') { items.Add(current.ToString()); current.Clear(); }
                else if (!quoted && char.IsWhiteSpace(ch)) { }
                else current.Append(ch);
            }
            // The last item has no comma after it, so it is added here; this is also why empty
            // input still produces one item.
            items.Add(current.ToString());
            // Items are escaped again because parsing removed the doubling: the input 'O''Neil'
            // parses to O'Neil and is written back as 'O''Neil'.
            return string.Join(",", items.Select(s => "'" + SqlText(s) + "'"));
        }

        /// <summary>
        /// (OBA抽查)未入库列表
        /// </summary>
        /// <returns></returns>
        public DataTable WaitPalletDT()
        {
            return dbhelp.ExecuteDataTable(WaitPalletSql(), null);
        }

        /// <summary>
        /// (OBA抽查)未入库列表
        /// </summary>
        /// <returns></returns>
        public string WaitPalletSql()
        {
            // Selects every pallet whose oba_spot_check is null, whatever its stock-in status, so
            // obaSpotCheck is always the null-case label and detainReason is empty. Derived table
            // f keeps each pallet's newest tstockinlog row (row_number over createtime descending,
            // rw = 1), and g does the same for oba_detainpaller by detaintime, so each adds at
            // most one row per pallet. The status CASE yields NULL for codes other than null, -1,
            // 2, 3 or 4. ORDER BY f.createtime lists pallets with no stock-in log first, as SQL
            // Server sorts NULL lowest.
            string sql =
 @"
SELECT isnull(b.containerno,'') containerno
	  ,a.[pallet_nbr] palletNbr
      ,a.[power_grade] powerGrade
      ,a.[current_grade] currentGrade
      ,a.[final_grade] FinalGrade
      ,d.source_desc color
      ,c.cell_qty cellQty
      ,e.source_desc crys
      ,pro.mod_spec_desc modSpecDesc
      ,a.pallet_qty palletQty
      ,case 
		WHEN f.status is null THEN '未入库'
		WHEN f.status = '-1' THEN '退库'
		WHEN f.status = '2' THEN '入库'
		WHEN f.status = '3' THEN '出货'
		WHEN f.status = '4' THEN '监装'
      end status
    ,case
    when a.oba_spot_check is null then '正常托盘'
    when a.oba_spot_check = 'G' then '释放'
    when a.oba_spot_check = 'H' then '扣留'
    end obaSpotCheck
    ,case
    when a.oba_spot_check is null then ''
    when a.oba_spot_check = 'G' then ''
    when a.oba_spot_check = 'H' then g.detain_reason
    end detainReason
  FROM [mes_main].[dbo].[pack_pallets] a
  left join [wh].[dbo].[tcontainerpallet] b
  on a.pallet_nbr = b.palletno
  left join [mes_main].[dbo].[wo_mfg] c
  on a.workorder = c.workorder
  left join [mes_main].[dbo].[df_source] d
  on c.mod_color = d.source_value and d.source_group_name = 'MOD_COLOR'
  left join [mes_main].[dbo].[df_source] e
  on c.crys_type = e.source_value and e.source_group_name = 'CRYS_TYPE'
  left join (select t.*
from (select u.*,row_number() over(partition by u.palletno order by u.createtime desc) rw
from [wh].[dbo].[tstockinlog] u) t
where t.rw = '1') f
  on f.palletno = a.pallet_nbr
left join mes_main.dbo.config_products pro
  on a.product_code =pro.product_code
  left join (select s.*
from (select v.*,row_number() over(partition by v.palletno order by v.detaintime desc) rw
from [wh].[dbo].[oba_detainpaller] v) s
where s.rw = '1') g
on a.pallet_nbr = g.palletno
  where a.oba_spot_check is null
group by 
  b.containerno
  ,a.[pallet_nbr]
      ,a.[power_grade]
      ,a.[current_grade]
      ,a.[final_grade]
      ,d.source_desc
      ,c.cell_qty
      ,e.source_desc
      ,a.pallet_qty
      ,f.createtime
      ,f.status
      ,a.oba_spot_check
      ,pro.mod_spec_desc
      ,g.detain_reason
  ORDER BY f.createtime
";
            return sql;
        }

        /// <summary>
        /// (OBA抽查)扣留列表
        /// </summary>
        /// <returns></returns>
        public DataTable HoldPalletDT()
        {
            return dbhelp.ExecuteDataTable(HoldPalletSql(), null);
        }

        /// <summary>
        /// (OBA抽查)扣留列表
        /// </summary>
        /// <returns></returns>
        public string HoldPalletSql()
        {
            // Same joins and columns as WaitPalletSql, filtered to pallets currently held ('H'),
            // so detainReason comes from the newest detain record. A held pallet with no detain
            // record shows a NULL reason.
            string sql =
 @"
SELECT isnull(b.containerno,'') containerno
	  ,a.[pallet_nbr] palletNbr
      ,a.[power_grade] powerGrade
      ,a.[current_grade] currentGrade
      ,a.[final_grade] FinalGrade
      ,d.source_desc color
      ,c.cell_qty cellQty
      ,e.source_desc crys
      ,pro.mod_spec_desc modSpecDesc
      ,a.pallet_qty palletQty
      ,case 
		WHEN f.status is null THEN '未入库'
		WHEN f.status = '-1' THEN '退库'
		WHEN f.status = '2' THEN '入库'
		WHEN f.status = '3' THEN '出货'
		WHEN f.status = '4' THEN '监装'
      end status
    ,case
    when a.oba_spot_check is null then '正常托盘'
    when a.oba_spot_check = 'G' then '释放'
    when a.oba_spot_check = 'H' then '扣留'
    end obaSpotCheck
    ,case
    when a.oba_spot_check is null then ''
    when a.oba_spot_check = 'G' then ''
    when a.oba_spot_check = 'H' then g.detain_reason
    end detainReason
  FROM [mes_main].[dbo].[pack_pallets] a
  left join [wh].[dbo].[tcontainerpallet] b
  on a.pallet_nbr = b.palletno
  left join [mes_main].[dbo].[wo_mfg] c
  on a.workorder = c.workorder
  left join [mes_main].[dbo].[df_source] d
  on c.mod_color = d.source_value and d.source_group_name = 'MOD_COLOR'
  left join [mes_main].[dbo].[df_source] e
  on c.crys_type = e.source_value and e.source_group_name = 'CRYS_TYPE'
  left join (select t.*
from (select u.*,row_number() over(partition by u.palletno order by u.createtime desc) rw
from [wh].[dbo].[tstockinlog] u) t
where t.rw = '1') f
  on f.palletno = a.pallet_nbr
left join mes_main.dbo.config_products pro
  on a.product_code =pro.product_code
  left join (select s.*
from (select v.*,row_number() over(partition by v.palletno order by v.detaintime desc) rw
from [wh].[dbo].[oba_detainpaller] v) s
where s.rw = '1') g
on a.pallet_nbr = g.palletno
  where a.oba_spot_check = 'H'
group by 
  b.containerno
  ,a.[pallet_nbr]
      ,a.[power_grade]
      ,a.[current_grade]
      ,a.[final_grade]
      ,d.source_desc
      ,c.cell_qty
      ,e.source_desc
      ,a.pallet_qty
      ,f.createtime
      ,f.status
      ,a.oba_spot_check
      ,pro.mod_spec_desc
      ,g.detain_reason
  ORDER BY f.createtime
";
            return sql;
        }

        public DataTable PalletDetainDT(string PalletLot, string ContainerLot, string Status)
        {
            return dbhelp.ExecuteDataTable(PalletDetainSql(PalletLot, ContainerLot, Status), null);
        }

        /// <summary>
        /// Builds the pallet lookup behind hold and release actions. Each filter starts with 'and'
        /// so it can follow 'where 1=1'. ContainerLot is applied only when Status is G or H; any
        /// other Status ignores it. With no filters applied, every pallet is returned.
        /// </summary>
        public string PalletDetainSql(string PalletLot, string ContainerLot, string Status)
        {
            string condition = string.Empty;
            // A PalletLot of exactly two quotes is treated as empty, since SqlInList would
            // otherwise turn it into IN ('').
            if (!string.IsNullOrEmpty(PalletLot) && PalletLot != "''")
            {
                condition += "and a.pallet_nbr  in (" + SqlInList(PalletLot) + ")  ";
            }
            if (!string.IsNullOrEmpty(ContainerLot) && Status == "G")
            {
                // For G the container's pallets that are not held (flag null or G) are listed.
                // f.status != '3' drops pallets whose newest stock-in status is 3, and, because a
                // comparison with NULL is not true, also pallets with no stock-in log.
                condition += "and b.containerno  = '" + SqlText(ContainerLot) + "' and f.status != '3' and (a.oba_spot_check is null or a.oba_spot_check = 'G') ";
            }
            if (!string.IsNullOrEmpty(ContainerLot) && Status == "H")
            {
                // For H only the container's held pallets are listed, with the same status-3 and
                // no-log exclusion.
                condition += "and b.containerno  = '" + SqlText(ContainerLot) + "' and f.status != '3' and a.oba_spot_check = 'H' ";
            }
            string sql =
 @"
SELECT isnull(b.containerno,'') containerno
	  ,a.[pallet_nbr] palletNbr
      ,a.[power_grade] powerGrade
      ,a.[current_grade] currentGrade
      ,a.[final_grade] FinalGrade
      ,d.source_desc color
      ,c.cell_qty cellQty
      ,e.source_desc crys
      ,pro.mod_spec_desc modSpecDesc
      ,a.pallet_qty palletQty
      ,case 
		WHEN f.status is null THEN '未入库'
		WHEN f.status = '-1' THEN '退库'
		WHEN f.status = '2' THEN '入库'
		WHEN f.status = '3' THEN '出货'
		WHEN f.status = '4' THEN '监装'
      end status
    ,case
    when a.oba_spot_check is null then '正常托盘'
    when a.oba_spot_check = 'G' then '释放'
    when a.oba_spot_check = 'H' then '扣留'
    end obaSpotCheck
    ,case
    when a.oba_spot_check is null then ''
    when a.oba_spot_check = 'G' then ''
    when a.oba_spot_check = 'H' then g.detain_reason
    end detainReason
  FROM [mes_main].[dbo].[pack_pallets] a
  left join [wh].[dbo].[tcontainerpallet] b
  on a.pallet_nbr = b.palletno
  left join [mes_main].[dbo].[wo_mfg] c
  on a.workorder = c.workorder
  left join [mes_main].[dbo].[df_source] d
  on c.mod_color = d.source_value and d.source_group_name = 'MOD_COLOR'
  left join [mes_main].[dbo].[df_source] e
  on c.crys_type = e.source_value and e.source_group_name = 'CRYS_TYPE'
  left join (select t.*
from (select u.*,row_number() over(partition by u.palletno order by u.createtime desc) rw
from [wh].[dbo].[tstockinlog] u) t
where t.rw = '1') f
  on f.palletno = a.pallet_nbr
left join mes_main.dbo.config_products pro
  on a.product_code =pro.product_code
  left join (select s.*
from (select v.*,row_number() over(partition by v.palletno order by v.detaintime desc) rw
from [wh].[dbo].[oba_detainpaller] v) s
where s.rw = '1') g
on a.pallet_nbr = g.palletno
  where 1=1 " + condition + @"
group by 
  b.containerno
  ,a.[pallet_nbr]
      ,a.[power_grade]
      ,a.[current_grade]
      ,a.[final_grade]
      ,d.source_desc
      ,c.cell_qty
      ,e.source_desc
      ,a.pallet_qty
      ,f.createtime
      ,f.status
      ,a.oba_spot_check
      ,pro.mod_spec_desc
      ,g.detain_reason
  ORDER BY f.createtime
";
            return sql;
        }

        public DataTable IfContainerDT(string PalletLot, string ContainerLot)
        {
            return dbhelp.ExecuteDataTable(IfContainerSql(PalletLot, ContainerLot), null);
        }

        /// <summary>
        /// Returns the tcontainer rows for the given container number; an empty table means no
        /// container has that number.
        /// </summary>
        public string IfContainerSql(string PalletLot, string ContainerLot)
        {
            string condition = string.Empty;
            //判断是否为组柜
            string sql =
 @"select *
      from [wh].[dbo].[tcontainer]
      where containerno = '" + SqlText(ContainerLot) + @"'";
            return sql;
        }

        public DataTable IfShipmentDT(string PalletLot, string ContainerLot)
        {
            return dbhelp.ExecuteDataTable(IfShipmentSql(PalletLot, ContainerLot), null);
        }
        
        /// <summary>
        /// Lists the container's pallets whose newest stock-in status is '3', using the shared
        /// columns without detainReason. A non-empty result means at least one pallet of the
        /// container has that status. Testing b.containerno in the WHERE makes the container join
        /// act as an inner match.
        /// </summary>
        public string IfShipmentSql(string PalletLot, string ContainerLot)
        {
            string condition = string.Empty;
            //判断是否出货
            string sql =
 @"SELECT isnull(b.containerno,'') containerno
	  ,a.[pallet_nbr] palletNbr
      ,a.[power_grade] powerGrade
      ,a.[current_grade] currentGrade
      ,a.[final_grade] FinalGrade
      ,d.source_desc color
      ,c.cell_qty cellQty
      ,e.source_desc crys
      ,pro.mod_spec_desc modSpecDesc
      ,a.pallet_qty palletQty
      ,case 
		WHEN f.status is null THEN '未入库'
		WHEN f.status = '-1' THEN '退库'
		WHEN f.status = '2' THEN '入库'
		WHEN f.status = '3' THEN '出货'
		WHEN f.status = '4' THEN '监装'
      end status
    ,case
    when a.oba_spot_check is null then '正常托盘'
    when a.oba_spot_check = 'G' then '释放'
    when a.oba_spot_check = 'H' then '扣留'
    end obaSpotCheck
  FROM [mes_main].[dbo].[pack_pallets] a
  left join [wh].[dbo].[tcontainerpallet] b
  on a.pallet_nbr = b.palletno
  left join [mes_main].[dbo].[wo_mfg] c
  on a.workorder = c.workorder
  left join [mes_main].[dbo].[df_source] d
  on c.mod_color = d.source_value and d.source_group_name = 'MOD_COLOR'
  left join [mes_main].[dbo].[df_source] e
  on c.crys_type = e.source_value and e.source_group_name = 'CRYS_TYPE'
  left join (select t.*
from (select u.*,row_number() over(partition by u.palletno order by u.createtime desc) rw
from [wh].[dbo].[tstockinlog] u) t
where t.rw = '1') f
  on f.palletno = a.pallet_nbr
left join mes_main.dbo.config_products pro
  on a.product_code =pro.product_code
  where b.containerno = '" + SqlText(ContainerLot) + @"' and f.status = '3'
group by 
  b.containerno
  ,a.[pallet_nbr]
      ,a.[power_grade]
      ,a.[current_grade]
      ,a.[final_grade]
      ,d.source_desc
      ,c.cell_qty
      ,e.source_desc
      ,a.pallet_qty
      ,f.createtime
      ,f.status
      ,a.oba_spot_check
      ,pro.mod_spec_desc
  ORDER BY f.createtime";
            return sql;
        }

        public DataTable PalletReleaseDT(string PalletLot, string ContainerLot, string BeginTime, string EndTime)
        {
            return dbhelp.ExecuteDataTable(PalletReleaseSql(PalletLot, ContainerLot, BeginTime, EndTime), null);
        }

        /// <summary>
        /// Release search over pallets with optional list and detain-time filters. PalletLot is not
        /// checked for the two-quote string here, so that input filters to pallets with an empty
        /// number.
        /// </summary>
        public string PalletReleaseSql(string PalletLot, string ContainerLot, string BeginTime, string EndTime)
        {
            string condition = string.Empty;
            if (!string.IsNullOrEmpty(PalletLot))
            {
                condition += "and a.pallet_nbr  in(" + SqlInList(PalletLot) + ")  ";
            }
            if (!string.IsNullOrEmpty(BeginTime))
            {
                // The bounds are tested against oba, the unfiltered detain join, not g. A pallet
                // therefore matches if any of its detain records is in range. Both bounds are
                // inclusive and are sent as text for SQL Server to convert. Pallets with no detain
                // record are excluded once either bound is set.
                condition += "and oba.detaintime >= '" + SqlText(BeginTime) + "'  ";
            }
            if (!string.IsNullOrEmpty(EndTime))
            {
                condition += "and oba.detaintime <= '" + SqlText(EndTime) + "'  ";
            }

            // The oba join can return one row per detain record; none of its columns is selected
            // or grouped, so GROUP BY folds those rows back into one row per pallet and container.
            string sql =
 @"SELECT isnull(b.containerno,'') containerno
	  ,a.[pallet_nbr] palletNbr
      ,a.[power_grade] powerGrade
      ,a.[current_grade] currentGrade
      ,a.[final_grade] FinalGrade
      ,d.source_desc color
      ,c.cell_qty cellQty
      ,e.source_desc crys
      ,pro.mod_spec_desc modSpecDesc
      ,a.pallet_qty palletQty
      ,case 
		WHEN f.status is null THEN '未入库'
		WHEN f.status = '-1' THEN '退库'
		WHEN f.status = '2' THEN '入库'
		WHEN f.status = '3' THEN '出货'
		WHEN f.status = '4' THEN '监装'
      end status
    ,case
    when a.oba_spot_check is null then '正常托盘'
    when a.oba_spot_check = 'G' then '释放'
    when a.oba_spot_check = 'H' then '扣留'
    end obaSpotCheck
    ,case
    when a.oba_spot_check is null then ''
    when a.oba_spot_check = 'G' then ''
    when a.oba_spot_check = 'H' then g.detain_reason
    end detainReason
  FROM [mes_main].[dbo].[pack_pallets] a
  left join [wh].[dbo].[tcontainerpallet] b
  on a.pallet_nbr = b.palletno
  left join [mes_main].[dbo].[wo_mfg] c
  on a.workorder = c.workorder
  left join [mes_main].[dbo].[df_source] d
  on c.mod_color = d.source_value and d.source_group_name = 'MOD_COLOR'
  left join [mes_main].[dbo].[df_source] e
  on c.crys_type = e.source_value and e.source_group_name = 'CRYS_TYPE'
  left join (select t.*
from (select u.*,row_number() over(partition by u.palletno order by u.createtime desc) rw
from [wh].[dbo].[tstockinlog] u) t
where t.rw = '1') f
  on f.palletno = a.pallet_nbr
left join mes_main.dbo.config_products pro
  on a.product_code =pro.product_code
left join wh.dbo.oba_detainpaller oba
on oba.palletno = a.pallet_nbr
left join (select s.*
from (select v.*,row_number() over(partition by v.palletno order by v.detaintime desc) rw
from [wh].[dbo].[oba_detainpaller] v) s
where s.rw = '1') g
on a.pallet_nbr = g.palletno
  where 1=1 " + condition + @"
group by 
  b.containerno
  ,a.[pallet_nbr]
      ,a.[power_grade]
      ,a.[current_grade]
      ,a.[final_grade]
      ,d.source_desc
      ,c.cell_qty
      ,e.source_desc
      ,a.pallet_qty
      ,f.createtime
      ,f.status
      ,a.oba_spot_check
      ,pro.mod_spec_desc
      ,g.detain_reason
  ORDER BY f.createtime";
            return sql;
        }

        public DataTable SearchTimeDT(string BeginTime, string EndTime)
        {
            return dbhelp.ExecuteDataTable(SearchTimeSql(BeginTime, EndTime), null);
        }

        /// <summary>
        /// Lists each pallet with a detain record in the optional time range, with its current
        /// oba_spot_check. The value is 'wait' when pack_pallets has a null flag or no matching
        /// pallet. GROUP BY returns each pallet once even if it was detained several times; with
        /// both bounds empty, every detained pallet is listed.
        /// </summary>
        public string SearchTimeSql(string BeginTime, string EndTime)
        {
            string condition = string.Empty;
            if (!string.IsNullOrEmpty(BeginTime))
            {
                condition += "and a.detaintime >= '" + SqlText(BeginTime) + "'  ";
            }
            if (!string.IsNullOrEmpty(EndTime))
            {
                condition += "and a.detaintime <= '" + SqlText(EndTime) + "'  ";
            }
            string sql =
 @"select a.palletno,isnull(b.oba_spot_check,'wait') oba_spot_check
      from wh.dbo.oba_detainpaller a
      left join mes_main.dbo.pack_pallets b
      on a.palletno = b.pallet_nbr
      where 1 = 1 " + condition + @"
      group by a.palletno,b.oba_spot_check ";
            return sql;
        }

        public DataTable DetainPalletDT(string item)
        {
            return dbhelp.ExecuteDataTable(DetainPalletSql(item), null);
        }

        /// <summary>
        /// Marks one pallet as held by setting oba_spot_check to 'H'. An empty or null item adds
        /// 'and 1 = 0', so the UPDATE matches no rows instead of every pallet.
        /// </summary>
        public string DetainPalletSql(string item)
        {
            string condition = string.Empty;
            if (!string.IsNullOrEmpty(item))
            {
                condition += "and pallet_nbr  = '" + SqlText(item) + "'  ";
            }
            else condition += "and 1 = 0 ";
            string sql =
 @"update [mes_main].[dbo].[pack_pallets] set oba_spot_check = 'H'
  where 1 = 1 " + condition + "";
            return sql;
        }

        public DataTable ReleasePalletDT(string pallet)
        {
            return dbhelp.ExecuteDataTable(ReleasePalletSql(pallet), null);
        }

        /// <summary>
        /// Counterpart of DetainPalletSql that sets 'G' under the same empty-input guard. A
        /// released pallet then passes the G filter in PalletDetainSql and drops out of
        /// HoldPalletSql.
        /// </summary>
        public string ReleasePalletSql(string pallet)
        {
            string condition = string.Empty;
            if (!string.IsNullOrEmpty(pallet))
            {
                condition += "and pallet_nbr  = '" + SqlText(pallet) + "'  ";
            }
            else condition += "and 1 = 0 ";
            string sql =
 @"update [mes_main].[dbo].[pack_pallets] set oba_spot_check = 'G'
  where 1 = 1 " + condition + "";
            return sql;
        }

        public DataTable SearchInfoDT(string item)
        {
            return dbhelp.ExecuteDataTable(searchInfoSql(item), null);
        }

        /// <summary>
        /// Reads raw values for one pallet, with column names matching the properties
        /// InsertIntoPalletSql and InsertIntoPalletRelSql read. crys_type is the code rather than
        /// its description, and the colour lookup matches on source_group_desc. There is no 1 = 0
        /// guard, so an empty item returns every pallet. A pallet with several tcontainerpallet
        /// rows yields several rows.
        /// </summary>
        public string searchInfoSql(string item)
        {
            string condition = string.Empty;
            if (!string.IsNullOrEmpty(item))
            {
                condition += "and a.pallet_nbr  = '" + SqlText(item) + "'  ";
            }
            string sql =
 @"select b.containerno,a.pallet_nbr,a.power_grade,a.current_grade
  ,a.final_grade,d.source_desc,c.cell_qty,c.crys_type,e.mod_spec_value
  ,a.pallet_qty,a.oba_spot_check
  from [mes_main].[dbo].[pack_pallets] a
  left join [wh].[dbo].[tcontainerpallet] b
  on a.pallet_nbr = b.palletno
  left join [mes_main].[dbo].[wo_mfg] c
  on a.workorder = c.workorder
  left join [mes_main].[dbo].[df_source] d
  on c.mod_color = d.source_value and d.source_group_desc = '组件颜色'
  left join [mes_main].[dbo].[config_products] e
  on c.product_code = e.product_code
  where 1 = 1 " + condition + "";
            return sql;
        }

        public DataTable SearchAmountDT(string item)
        {
            return dbhelp.ExecuteDataTable(searchAmountSql(item), null);
        }

        /// <summary>
        /// Counts detain records for a pallet, so a result above zero means it has at least one. An
        /// empty item counts every record. COUNT returns one row even when nothing matches.
        /// </summary>
        public string searchAmountSql(string item)
        {
            string condition = string.Empty;
            if (!string.IsNullOrEmpty(item))
            {
                condition += "and palletno  = '" + SqlText(item) + "'  ";
            }
            string sql =
 @"select count(palletno) counts
  from [wh].[dbo].[oba_detainpaller]
  where 1 = 1 " + condition + "";
            return sql;
        }

        public DataTable SearchAmountRelDT(string item)
        {
            return dbhelp.ExecuteDataTable(searchAmountRelSql(item), null);
        }

        /// <summary>
        /// Same count against oba_releasepallet, the table InsertIntoPalletRelSql writes to.
        /// </summary>
        public string searchAmountRelSql(string item)
        {
            string condition = string.Empty;
            if (!string.IsNullOrEmpty(item))
            {
                condition += "and palletno  = '" + SqlText(item) + "'  ";
            }
            string sql =
 @"select count(palletno) counts
  from [wh].[dbo].[oba_releasepallet]
  where 1 = 1 " + condition + "";
            return sql;
        }

        public DataTable InsertIntoPalletDT(List<object> info)
        {
            return dbhelp.ExecuteDataTable(InsertIntoPalletSql(info), null);
        }

        /// <summary>
        /// Writes one detain history row from info[0] only; later items are not read and an empty
        /// list throws ArgumentOutOfRangeException. The INSERT has no column list, so the 15 values
        /// must follow the table's column order. Members are bound dynamically, so a missing
        /// property fails at run time. Every value, including the counts and detain time, is sent
        /// as quoted text, and null becomes ''.
        /// </summary>
        public string InsertIntoPalletSql(List<object> info)
        {
            string condition = string.Empty;
            dynamic pallet = info[0];
            string sql =
 @"insert into [wh].[dbo].[oba_detainpaller] values ('" + SqlText(pallet.containerno) + @"','" +
            SqlText(pallet.pallet_nbr) + @"','" + SqlText(pallet.power_grade) + @"','" + SqlText(pallet.current_grade) + @"','"
            + SqlText(pallet.final_grade) + @"','" + SqlText(pallet.source_desc) + @"','" + SqlText(pallet.cell_qty) + @"','"
            + SqlText(pallet.crys_type) + @"','" + SqlText(pallet.mod_spec_value) + @"','" + SqlText(pallet.pallet_qty) + @"','"
            + SqlText(pallet.oba_spot_check) + @"','" + SqlText(pallet.detainer) + @"','" + SqlText(pallet.detaintime) + @"','"
            + SqlText(pallet.detain_order) + @"','" + SqlText(pallet.detain_reason) + @"')";
            return sql;
        }

        public DataTable InsertIntoPalletRelDT(List<object> info)
        {
            return dbhelp.ExecuteDataTable(InsertIntoPalletRelSql(info), null);
        }

        /// <summary>
        /// Release history counterpart with 14 values: releaser, releasetime and release_order
        /// replace the detain fields, and there is no reason column. The same info[0], column-order
        /// and quoting rules apply.
        /// </summary>
        public string InsertIntoPalletRelSql(List<object> info)
        {
            string condition = string.Empty;
            dynamic pallet = info[0];
            string sql =
 @"insert into [wh].[dbo].[oba_releasepallet] values ('" + SqlText(pallet.containerno) + @"','" +
            SqlText(pallet.pallet_nbr) + @"','" + SqlText(pallet.power_grade) + @"','" + SqlText(pallet.current_grade) + @"','"
            + SqlText(pallet.final_grade) + @"','" + SqlText(pallet.source_desc) + @"','" + SqlText(pallet.cell_qty) + @"','"
            + SqlText(pallet.crys_type) + @"','" + SqlText(pallet.mod_spec_value) + @"','" + SqlText(pallet.pallet_qty) + @"','"
            + SqlText(pallet.oba_spot_check) + @"','" + SqlText(pallet.releaser) + @"','" + SqlText(pallet.releasetime) + @"','"
            + SqlText(pallet.release_order) + @"')";
            return sql;
        }

        public DataTable ContainerRelDT(string ContainerLot)
        {
            return dbhelp.ExecuteDataTable(ContainerRelSql(ContainerLot), null);
        }

        /// <summary>
        /// Sets the container's oba_status to 'G'. The 1 = 0 guard keeps an empty container number
        /// from updating every tcontainer row.
        /// </summary>
        public string ContainerRelSql(string ContainerLot)
        {
            string condition = string.Empty;
            if (!string.IsNullOrEmpty(ContainerLot))
            {
                condition += "and containerno  = '" + SqlText(ContainerLot) + "'  ";
            }
            else condition += "and 1 = 0 ";
            string sql =
 @"update [wh].[dbo].[tcontainer] set oba_status = 'G'
  where 1 = 1 " + condition + "";
            return sql;
        }

        public DataTable DetainContainernoDT(string Containerno)
        {
            return dbhelp.ExecuteDataTable(DetainContainernoSql(Containerno), null);
        }

        /// <summary>
        /// Sets oba_status to 'H' under the same guard. Pallet flags in pack_pallets are not
        /// changed here; DetainPalletSql does that per pallet.
        /// </summary>
        public string DetainContainernoSql(string Containerno)
        {
            string condition = string.Empty;
            if (!string.IsNullOrEmpty(Containerno))
            {
                condition += "and containerno  = '" + SqlText(Containerno) + "'  ";
            }
            else condition += "and 1 = 0 ";
            string sql =
 @"update [wh].[dbo].[tcontainer] set oba_status = 'H'
  where 1 = 1 " + condition + "";
            return sql;
        }
    }
}
