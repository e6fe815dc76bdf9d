/*
 * Each report builder clears the shared Param dictionary through New() before its And() or In()
 * calls record values, and C# evaluates the string concatenation left to right, so the clear
 * always runs first. Read Param or DbParam() after one builder and before calling the next,
 * because the next builder empties the dictionary. The Stock, Cell, Theory and Visits fragments
 * fix table aliases that the surrounding query must define. A few builders store @bt and @et
 * directly, after the clear has run.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Data.SqlClient;
using System.Linq;
using System.Text.RegularExpressions;

namespace SelvaNor.DAL
{
    /// <summary>
    /// The SQL of the report DALs. Each builder returns T-SQL whose values are @parameters and
    /// leaves those values in Param (DynamicListFromSql takes it as is) or DbParam() (DbUtility);
    /// an empty filter adds no condition.
    /// </summary>
    public class ReportDal
    {
        /// <summary>
        /// Holds only the most recent statement's values, keyed by name without the '@'. Because it
        /// is mutable instance state, two statements built one after the other on the same instance
        /// cannot both keep their values.
        /// </summary>
        public Dictionary<string, object> Param = new Dictionary<string, object>();

        /// <summary>
        /// Makes a fresh list on each call, so each command can get its own parameter objects.
        /// </summary>
        public List<DbParameter> DbParam()
        {
            // Example: the entry workorder -> "WO1" becomes a parameter named @workorder with
            // value "WO1"; the builders store strings, so SQL Server receives string values and
            // compares or converts them against the columns.
            return Param.Select(p => (DbParameter)new SqlParameter("@" + p.Key, p.Value)).ToList();
        }

        //新的语句：清空上一条的参数
        private string New()
        {
            // The returned empty string is spliced into the SQL, so the clear happens at that
            // point in the concatenation, before any And() or List() to its right stores a value.
            Param.Clear();
            // Returns "" only so the call can sit inside a string expression.
            return "";
        }

        //" and cond"，@name = value；value 为空时不加条件
        public string And(string cond, string name, string value)
        {
            // Only null and "" are skipped; a whitespace-only value is stored and produces a
            // condition.
            if (string.IsNullOrEmpty(value)) return "";
            // The indexer overwrites instead of throwing, so one name used twice in a statement,
            // as station is in BarCodeAndQualityRateSql, keeps a single entry.
            Param[name] = value;
            // cond must reference @name itself; And only prefixes " and ", so the caller's base
            // text must already contain a WHERE, such as "where 1=1".
            return " and " + cond;
        }

        //调用方拼成 'a','b' 的列表（或以空白、逗号分隔的值）-> "(@name0,@name1)"；为空时 null
        public string List(string name, string list)
        {
            // null is handled like an empty list.
            string s = (list ?? "").Trim();
            // The quoted form needs at least two characters with a quote at each end; a lone "'"
            // goes to the separator split instead.
            bool quoted = s.Length > 1 && s[0] == '\'' && s[s.Length - 1] == '\'';
            // Quoted input 'A1','B''2' loses its outer quotes, splits on "','" into A1 and B''2,
            // and has its doubled quotes undone to give A1 and B'2. Unquoted input "A1, A2\nA3"
            // splits on any run of whitespace or commas into A1, A2 and A3. Blank pieces are
            // dropped and repeated values are kept only once.
            var vals = (quoted ? s.Substring(1, s.Length - 2).Split(new[] { "','" }, StringSplitOptions.None).Select(v => v.Replace("''", "'")) : Regex.Split(s, @"[\s,]+"))
                .Select(v => v.Trim()).Where(v => v != "").Distinct().ToList();
            // Returns null rather than "" so that In() can tell "no values" apart from a built
            // list.
            if (vals.Count == 0) return null;
            // Keys are the name plus an index, such as sn0 and sn1, and share the dictionary with
            // the keys that And() stores.
            for (int i = 0; i < vals.Count; i++) Param[name + i] = vals[i];
            // Example: two values under the name "sn" give "(@sn0,@sn1)", which matches the keys
            // just stored.
            return "(" + string.Join(",", vals.Select((v, i) => "@" + name + i)) + ")";
        }

        /// <summary>
        /// Builds a full " and col in (...)" condition from List().
        /// </summary>
        public string In(string col, string name, string list)
        {
            string l = List(name, list);
            // A list with no values adds no condition, so blank input widens the result instead of
            // emptying it.
            return l == null ? "" : " and " + col + " in " + l;
        }

        //在库托盘（入库记录 status 2）
        private const string Stock = @"
  from wh.dbo.tstockinlog sl
  join wh.dbo.tstoragelocation kw on sl.storagelocationid = kw.id
  join wh.dbo.tstock ck on kw.stockid = ck.id
  join mes_main.dbo.pack_pallets pp on sl.palletno = pp.pallet_nbr
  left join mes_main.dbo.wo_mfg wm on pp.workorder = wm.workorder
  left join mes_main.dbo.config_products cp on pp.product_code = cp.product_code
  left join wh.dbo.tcontainerpallet tcp on tcp.palletno = pp.pallet_nbr";

        /// <summary>
        /// Shared by the three inventory builders. The fixed status filter comes first so that the
        /// optional location and warehouse conditions can each append " and ...".
        /// </summary>
        private string StockWhere(string locationname, string name)
        {
            // New() sits between the fixed text and the And() calls, so the clear runs before this
            // statement stores its values.
            return " where sl.status = 2" + New() + And("kw.locationname = @locationname", "locationname", locationname) + And("ck.name = @name", "name", name);
        }

        //组件的电池片：物料、单片功率、效率档、供应商（ast 为 assembly_status）
        public const string Cell = @"
  left join mes_main.dbo.assembly_basis ab on ab.serial_nbr = ast.serial_nbr
  left join mes_main.dbo.config_mat_attr uop on uop.part_nbr = ab.cell_part_nbr and uop.attr_code = 'cell_uop'
  left join mes_main.dbo.config_mat_attr eff on eff.part_nbr = ab.cell_part_nbr and eff.attr_code = 'cell_eff'
  left join mes_level4_iface.dbo.master_supplier ms on ms.supplier_code = ab.cell_supplier_code";

        //理论功率 = 电池片数 * 单片功率
        public const string Theory = "cast(wm.cell_qty as float) * cast(replace(uop.attr_value, 'W', '') as float)";

        //过站记录（每组件每机台每班每人最后一次）
        private const string Visits = @"
  from (select serial_nbr, wks_id, shift_type, [operator], max(wks_visit_date) wks_visit_date
        from mes_main.dbo.trace_workstation_visit group by serial_nbr, wks_id, shift_type, [operator]) a
  left join mes_main.dbo.config_workstation b on a.wks_id = b.wks_id
  left join mes_main.dbo.assembly_status c on a.serial_nbr = c.serial_nbr
  left join mes_main.dbo.df_processes d on b.process_code = d.process_code
  left join mes_main.dbo.df_areas e on b.area_code = e.area_code
  left join mes_main.dbo.wo_mfg f on c.workorder = f.workorder
  left join mes_main.dbo.df_shift_type st on a.shift_type = st.shift_type";

        //批次达成率的列名 -> 工序
        private static readonly Dictionary<string, string> Steps = new Dictionary<string, string>
        {
            { "tr", "M10" }, { "hj", "M10" }, { "dc", "M15" }, { "cy", "N30" }, { "cyhj", "N40" }, { "zk", "M45" }, { "qx", "N50" }, { "qj", "N60" }
        };

        #region 库存
        public string InventorySql(string locationname, string name)
        {
            // mw sums pallet_qty × power_grade for each group and divides by 1,000,000. For
            // example, 62 modules at grade 550 give 34100 / 1000000 = 0.0341. pallets counts
            // distinct pallet numbers, qty sums module counts, and pallet_qty reports the largest
            // single pallet in the group.
            return @"select ck.name, kw.locationname, ck.type, wm.sale_order, pp.power_grade, cp.crys_type_desc bartype, pp.mark_label,
  max(pp.pallet_qty) pallet_qty, count(distinct pp.pallet_nbr) pallets, sum(pp.pallet_qty) qty,
  cast(sum(pp.pallet_qty * cast(pp.power_grade as int)) / 1000000.0 as numeric(18,4)) mw, pp.mod_color, pp.jbox_type, pp.final_grade, tcp.containerno"
                + Stock + StockWhere(locationname, name)
                + @" group by ck.name, kw.locationname, ck.type, wm.sale_order, pp.power_grade, cp.crys_type_desc, pp.mark_label, pp.mod_color, pp.jbox_type, pp.final_grade, tcp.containerno
  order by ck.name, kw.locationname";
        }

        public string InventoryJYSql(string locationname, string name)
        {
            // Uses the same stock base as InventorySql and adds container state and check status
            // through two extra joins. Both are also grouping columns, so each state or check
            // result gets its own row.
            return @"select ck.name, kw.locationname, wm.sale_order, tcp.containerno, tc.state, pp.power_grade, cp.crys_type_desc bartype, cp.mod_spec_desc,
  sum(pp.pallet_qty) qty, cast(sum(pp.pallet_qty * cast(pp.power_grade as int)) / 1000000.0 as numeric(18,4)) mw, pp.mod_color, pp.jbox_type, pp.final_grade, pc.check_status"
                + Stock + @"
  left join wh.dbo.tcontainer tc on tc.containerno = tcp.containerno
  left join mes_main.dbo.pallets_check pc on pc.check_nbr = pp.check_nbr" + StockWhere(locationname, name)
                + @" group by ck.name, kw.locationname, wm.sale_order, tcp.containerno, tc.state, pp.power_grade, cp.crys_type_desc, cp.mod_spec_desc, pp.mod_color, pp.jbox_type, pp.final_grade, pc.check_status
  order by ck.name, kw.locationname";
        }

        public string InventoryDetailedbJYSql(string locationname, string name)
        {
            // Lists one row per module on each in-stock pallet. The Cell fragment comes after the
            // join that defines ast, which it needs. fff divides the tested pmax by cp.cell_qty ×
            // the per-cell power; for example, 550 over 144 × 5.5 = 792 gives 0.6944. nullif makes
            // fff null when the divisor is 0. The literal '是' is safe for every row because the
            // Stock base only returns status-2 records.
            return @"select pp.pallet_nbr, tcp.containerno, ast.serial_nbr, ast.workorder, ast.power_grade, ast.current_grade, ast.product_code, ast.el_grade, ast.exterior_grade,
  convert(varchar(100), pp.pack_date, 120) pack_date, cpp.descriptions power_group, '是' instock, dst.descriptions shift_type,
  iv.pmax, iv.voc, iv.isc, iv.ff, iv.vpm, iv.ipm, iv.rs, iv.rsh, iv.eff, iv.env_temp, iv.surf_temp, iv.temp, iv.ivfile_path,
  ast.pack_seq, pp.check_nbr, ms.descriptions cell_supplier, eff.attr_value cell_eff, uop.attr_value cell_uop,
  cast(iv.pmax / nullif(cast(cp.cell_qty as float) * cast(replace(uop.attr_value, 'W', '') as float), 0) as numeric(18,4)) fff,
  ab.eva_supplier_code, cmeva.eva_thickness, ab.eva_lot_nbr, ab.bks_supplier_code, cmbks.bks_thickness, ab.bks_lot_nbr,
  ab.glass_supplier_code, cmglass.glass_thickness_desc, ab.glass_lot_nbr, ab.jbox_supplier_code, cmjbox.jbox_model_desc, ab.jbox_lot_nbr,
  ab.frame_supplier_code, cmframe.frame_thickness_desc, ab.frame_lot_nbr, wm.customer, pp.product_code_original,
  convert(varchar(100), iv.wks_visit_date, 120) wks_visit_date"
                + Stock + @"
  join mes_main.dbo.assembly_status ast on ast.pallet_nbr = pp.pallet_nbr
  left join mes_level2_iface.dbo.iv iv on iv.serial_nbr = ast.serial_nbr" + Cell + @"
  left join mes_main.dbo.config_power_group cpp on cpp.power_grade_group_id = pp.power_grade_group_id
  left join mes_main.dbo.df_shift_type dst on dst.shift_type = pp.shift_type
  left join mes_main.dbo.config_mat_eva cmeva on cmeva.part_nbr = ab.eva_part_nbr
  left join mes_main.dbo.config_mat_bks cmbks on cmbks.part_nbr = ab.bks_part_nbr
  left join mes_main.dbo.config_mat_glass cmglass on cmglass.part_nbr = ab.glass_part_nbr
  left join mes_main.dbo.config_mat_jbox cmjbox on cmjbox.part_nbr = ab.jbox_part_nbr
  left join mes_main.dbo.config_mat_frame cmframe on cmframe.part_nbr = ab.frame_part_nbr" + StockWhere(locationname, name)
                + " order by pp.pallet_nbr, ast.pack_seq";
        }

        //收发存：期间内按库位的入库、移入、移出、退库、出货组件数
        public string receivedanddepositSql(string bt, string et, string name, string locationname, string sale_order)
        {
            // Each warehouse log feeds the derived table ev with a kind code k: 1 stock-in, 2 move
            // into newstoragelocationid, 3 move out of oldstoragelocationid, 4 return, 5
            // stock-out. A single move row therefore appears twice, once for each location. The
            // outer sums pivot k into five quantity columns per group. The optional bt and et
            // bounds apply to each event's own createtime.
            return @"select ck.name, kw.locationname, wm.sale_order, tcp.containerno, pp.mark_label, pp.power_grade, pp.final_grade, cp.mod_spec_desc, pp.jbox_type,
  sum(case when ev.k = 1 then pp.pallet_qty else 0 end) stockin_qty, sum(case when ev.k = 2 then pp.pallet_qty else 0 end) movein_qty,
  sum(case when ev.k = 3 then pp.pallet_qty else 0 end) moveout_qty, sum(case when ev.k = 4 then pp.pallet_qty else 0 end) return_qty,
  sum(case when ev.k = 5 then pp.pallet_qty else 0 end) shipment_qty
  from (select palletno pallet, storagelocationid loc, 1 k, createtime from wh.dbo.tstockinlog
        union all select pallet, newstoragelocationid, 2, createtime from wh.dbo.tmovestocklog
        union all select pallet, oldstoragelocationid, 3, createtime from wh.dbo.tmovestocklog
        union all select pallet, storagelocationid, 4, createtime from wh.dbo.treturnstocklog
        union all select palletno, storagelocationid, 5, createtime from wh.dbo.tstockoutlog) ev
  join wh.dbo.tstoragelocation kw on ev.loc = kw.id
  join wh.dbo.tstock ck on kw.stockid = ck.id
  join mes_main.dbo.pack_pallets pp on ev.pallet = pp.pallet_nbr
  left join mes_main.dbo.wo_mfg wm on pp.workorder = wm.workorder
  left join mes_main.dbo.config_products cp on pp.product_code = cp.product_code
  left join wh.dbo.tcontainerpallet tcp on tcp.palletno = pp.pallet_nbr
  where 1=1" + New() + And("ev.createtime >= @bt", "bt", bt) + And("ev.createtime <= @et", "et", et) + And("ck.name = @name", "name", name)
                + And("kw.locationname = @locationname", "locationname", locationname) + And("wm.sale_order = @sale_order", "sale_order", sale_order)
                + @" group by ck.name, kw.locationname, wm.sale_order, tcp.containerno, pp.mark_label, pp.power_grade, pp.final_grade, cp.mod_spec_desc, pp.jbox_type
  order by ck.name, kw.locationname";
        }

        //成品线边库存：已包装未入库
        public string FinishProductLinePositionsSql(string area_code, string sale_order, string stations, string WorkOrder, string Container, string Palletnbr, string Serialnbr)
        {
            // Selects packed modules (pallet_nbr not null) whose pallet has no stock-in log row.
            // stations is compared with the module's current process_code. container filters
            // through a left join, so when it is given, modules without a container row drop out.
            return @"select e.descriptions workshop, wm.sale_order, ast.pallet_nbr, ast.serial_nbr, ast.power_grade, cp.crys_type_desc bartype, cp.mod_spec_desc,
  pp.mod_color, pp.jbox_type, ast.current_grade, ast.final_grade, tcp.containerno, pc.check_status
  from mes_main.dbo.assembly_status ast
  join mes_main.dbo.wo_mfg wm on ast.workorder = wm.workorder
  left join mes_main.dbo.df_areas e on wm.area_code = e.area_code
  left join mes_main.dbo.config_products cp on cp.product_code = ast.product_code
  left join mes_main.dbo.pack_pallets pp on pp.pallet_nbr = ast.pallet_nbr
  left join wh.dbo.tcontainerpallet tcp on tcp.palletno = ast.pallet_nbr
  left join mes_main.dbo.pallets_check pc on pc.check_nbr = pp.check_nbr
  where ast.pallet_nbr is not null and not exists (select 1 from wh.dbo.tstockinlog sl where sl.palletno = ast.pallet_nbr)" + New()
                + And("wm.area_code = @area_code", "area_code", area_code) + And("wm.sale_order = @sale_order", "sale_order", sale_order)
                + And("ast.process_code = @stations", "stations", stations) + And("wm.workorder = @workorder", "workorder", WorkOrder)
                + And("tcp.containerno = @container", "container", Container) + And("ast.pallet_nbr = @pallet_nbr", "pallet_nbr", Palletnbr)
                + And("ast.serial_nbr = @serial_nbr", "serial_nbr", Serialnbr) + " order by ast.pallet_nbr, ast.serial_nbr";
        }
        #endregion

        #region 物料
        //线边物料：工单 BOM 的核定、标准用量与实发、领用、结余、报废
        public string LinePositionsSql(string sale_order, string workorder)
        {
            // Per BOM line: std_qty = plan_qty × serial_requirement, lost_qty = std_qty ×
            // lost_ratio, total_qty = std_qty × (1 + lost_ratio), over_qty = total_qty − lot qty,
            // and scrap_qty = lot qty − remaining − traced modules × serial_requirement. Example:
            // plan 1000, requirement 2, ratio 0.01, lots 2100, remaining 50 and 1000 traced
            // modules give std 2000, lost 20, total 2020, over −80 and scrap 50. Each side table
            // is grouped to one row per order and part before the join, so one table's rows do not
            // multiply another's sums.
            return @"select wm.sale_order, wm.plan_qty, wm.workorder, mp.part_type, bm.uom, bm.bom_part_nbr, mp.descriptions, bm.serial_requirement,
  wm.plan_qty * bm.serial_requirement std_qty, bm.lost_ratio, wm.plan_qty * bm.serial_requirement * bm.lost_ratio lost_qty,
  wm.plan_qty * bm.serial_requirement * (1 + bm.lost_ratio) total_qty, isnull(iss.qty, 0) issue_qty, isnull(ml.qty, 0) line_qty,
  isnull(ml.remaining, 0) remaining_qty, wm.plan_qty * bm.serial_requirement * (1 + bm.lost_ratio) - isnull(ml.qty, 0) over_qty,
  isnull(ml.qty, 0) - isnull(ml.remaining, 0) - isnull(tl.modules, 0) * bm.serial_requirement scrap_qty
  from mes_main.dbo.wo_mfg wm
  join mes_main.dbo.config_bom_mfg bm on bm.workorder = wm.workorder
  left join mes_level4_iface.dbo.master_part mp on mp.bom_part_nbr = bm.bom_part_nbr
  left join (select wo_schedule_nbr, bom_part_nbr, sum(issue_qty) qty from mes_main.dbo.wo_material_issue group by wo_schedule_nbr, bom_part_nbr) iss
    on iss.wo_schedule_nbr = wm.workorder and iss.bom_part_nbr = bm.bom_part_nbr
  left join (select workorder, part_nbr, sum(lot_qty) qty, sum(lot_qty_remaining) remaining from mes_main.dbo.pack_material_lot group by workorder, part_nbr) ml
    on ml.workorder = wm.workorder and ml.part_nbr = bm.bom_part_nbr
  left join (select s.workorder, t.part_nbr, count(distinct t.serial_nbr) modules from mes_main.dbo.trace_componnet_lot t
    join mes_main.dbo.assembly_status s on s.serial_nbr = t.serial_nbr group by s.workorder, t.part_nbr) tl
    on tl.workorder = wm.workorder and tl.part_nbr = bm.bom_part_nbr
  where 1=1" + New() + And("wm.sale_order = @sale_order", "sale_order", sale_order) + And("wm.workorder = @workorder", "workorder", workorder)
                + " order by wm.workorder, bm.bom_part_nbr";
        }

        //物料批次：子批次、母批次及剩余数量
        private const string Lots = @"select mp.descriptions part_desc, pml.orig_batch_nbr, pml.lot_nbr, pml.lot_qty_remaining, pml.lot_qty,
  sum(pml.lot_qty_remaining) over (partition by pml.orig_batch_nbr) orig_remaining, pml.uom, ms.descriptions supplier, pml.part_nbr
  from mes_main.dbo.pack_material_lot pml
  left join mes_level4_iface.dbo.master_part mp on mp.bom_part_nbr = pml.part_nbr
  left join mes_level4_iface.dbo.master_supplier ms on ms.supplier_code = pml.supplier_code
  where 1=1";

        public string MaterialBatchNumberSql(string workorder)
        {
            // orig_remaining is a window sum over the rows left after the WHERE clause. It
            // therefore totals only this work order's lots under each parent batch, not every lot
            // of that batch.
            return Lots + New() + And("pml.workorder = @workorder", "workorder", workorder) + " order by pml.orig_batch_nbr, pml.lot_nbr";
        }

        public string MaterialLotSql(string orignbr, string lotnbr, string wo)
        {
            // wo accepts a list, which List() turns into @wo0, @wo1 and so on. Because the window
            // sum runs after filtering, picking a single lot_nbr makes orig_remaining equal to
            // that lot's own remaining.
            return Lots + New() + And("pml.orig_batch_nbr = @orignbr", "orignbr", orignbr) + And("pml.lot_nbr = @lotnbr", "lotnbr", lotnbr)
                + In("pml.workorder", "wo", wo) + " order by pml.orig_batch_nbr, pml.lot_nbr";
        }

        //物料追溯：批次 -> 组件 -> 托盘、柜、入库、出货
        public string MaterialTraceabilitySql(string lot_nbr, string orig_batch_nbr, string serial_nbr, string bt, string et, string wks_desc, string area_code)
        {
            // rn numbers the filtered rows by visit time. instock and shipped are '是' when any
            // stock-in or stock-out log row exists for the module's pallet, and '否' otherwise, so
            // a module with no pallet gets '否' for both. The orig_batch_nbr filter tests a
            // left-joined column, so giving it drops component rows that have no matching lot.
            return @"select ROW_NUMBER() over (order by t.wks_visit_date) rn, t.part_type, t.supplier_code, t.lot_nbr, pml.orig_batch_nbr, t.serial_nbr,
  cw.wks_desc, ast.final_grade, dp.descriptions process, ast.pallet_nbr, tcp.containerno,
  case when exists (select 1 from wh.dbo.tstockinlog sl where sl.palletno = ast.pallet_nbr) then '是' else '否' end instock,
  case when exists (select 1 from wh.dbo.tstockoutlog so where so.palletno = ast.pallet_nbr) then '是' else '否' end shipped,
  convert(varchar(100), t.wks_visit_date, 120) wks_visit_date
  from mes_main.dbo.trace_componnet_lot t
  left join mes_main.dbo.pack_material_lot pml on pml.lot_nbr = t.lot_nbr
  left join mes_main.dbo.config_workstation cw on cw.wks_id = t.wks_id
  left join mes_main.dbo.assembly_status ast on ast.serial_nbr = t.serial_nbr
  left join mes_main.dbo.df_processes dp on dp.process_code = ast.process_code
  left join wh.dbo.tcontainerpallet tcp on tcp.palletno = ast.pallet_nbr
  where 1=1" + New() + And("t.lot_nbr = @lot_nbr", "lot_nbr", lot_nbr) + And("pml.orig_batch_nbr = @orig_batch_nbr", "orig_batch_nbr", orig_batch_nbr)
                + And("t.serial_nbr = @serial_nbr", "serial_nbr", serial_nbr) + And("t.wks_visit_date >= @bt", "bt", bt) + And("t.wks_visit_date <= @et", "et", et)
                + And("cw.wks_desc = @wks_desc", "wks_desc", wks_desc) + And("cw.area_code = @area_code", "area_code", area_code);
        }
        #endregion

        #region 工单
        //工单批次达成率：各工序过站组件数、入库、报废
        public string BatchRateSql(string sale_order, string workorder, string workshop)
        {
            // Every Steps entry except tr becomes, inside subquery v, a count of distinct serials
            // that visited that process. tr and hj both read v.hj, the M10 count. rk sums the
            // quantities of pallets that have a stock-in log. rate = rk × 100 / plan_qty, so 950
            // of 1000 gives 95.00, and rate is null when plan_qty is 0. bf counts serial_status
            // 'S', bz counts modules that have a pallet, close_time is the latest pack date, and
            // tmbf counts reprint log rows.
            return @"select e.descriptions workshop, wm.sale_order, wm.customer, wm.workorder, wm.plan_qty, isnull(v.hj, 0) tr, isnull(rk.qty, 0) rk,
  isnull(s.bf, 0) bf, isnull(rp.qty, 0) tmbf, wm.sn_qty sm, isnull(v.hj, 0) hj, isnull(v.dc, 0) dc, isnull(v.cy, 0) cy, isnull(v.cyhj, 0) cyhj,
  isnull(v.zk, 0) zk, isnull(v.qx, 0) qx, isnull(v.qj, 0) qj, isnull(s.bz, 0) bz, cast(isnull(rk.qty, 0) * 100.0 / nullif(wm.plan_qty, 0) as numeric(18,2)) rate,
  convert(varchar(100), wm.plan_date, 120) begin_time, convert(varchar(100), wm.finish_time, 120) finish_time, convert(varchar(100), s.last_pack, 120) close_time
  from mes_main.dbo.wo_mfg wm
  left join mes_main.dbo.df_areas e on wm.area_code = e.area_code
  left join (select c.workorder" + string.Concat(Steps.Where(x => x.Key != "tr").Select(x => ", count(distinct case when b.process_code = '" + x.Value + "' then a.serial_nbr end) " + x.Key)) + @"
    from mes_main.dbo.trace_workstation_visit a join mes_main.dbo.config_workstation b on a.wks_id = b.wks_id
    join mes_main.dbo.assembly_status c on a.serial_nbr = c.serial_nbr group by c.workorder) v on v.workorder = wm.workorder
  left join (select workorder, count(case when serial_status = 'S' then 1 end) bf, count(pallet_nbr) bz, max(pack_date) last_pack
    from mes_main.dbo.assembly_status group by workorder) s on s.workorder = wm.workorder
  left join (select pp.workorder, sum(pp.pallet_qty) qty from mes_main.dbo.pack_pallets pp
    where exists (select 1 from wh.dbo.tstockinlog sl where sl.palletno = pp.pallet_nbr) group by pp.workorder) rk on rk.workorder = wm.workorder
  left join (select workorder, count(*) qty from mes_main.dbo.assembly_Reprintlog group by workorder) rp on rp.workorder = wm.workorder
  where 1=1" + New() + And("wm.sale_order = @sale_order", "sale_order", sale_order) + And("wm.workorder = @workorder", "workorder", workorder)
                + And("wm.area_code = @workshop", "workshop", workshop) + " order by wm.create_date desc";
        }

        //批次达成率展开：field 为所点的列
        public string PopoutDataSql(string workshop, string workorder, string field)
        {
            // Receives the process code when field is a Steps key.
            string step;
            // f, including New(), is built before the return, so the later And() calls for
            // workorder and workshop store their values after the clear instead of being wiped. A
            // Steps key such as "qx" keeps serials that visited N50, and "tr" and "hj" both mean
            // M10. "bf" keeps scrapped modules and "rk" keeps those on a stocked-in pallet. Any
            // other field, including null, adds no filter.
            string f = New() + (Steps.TryGetValue(field ?? "", out step)
                ? And("ast.serial_nbr in (select a.serial_nbr from mes_main.dbo.trace_workstation_visit a join mes_main.dbo.config_workstation b on a.wks_id = b.wks_id where b.process_code = @step)", "step", step)
                : field == "bf" ? " and ast.serial_status = 'S'"
                : field == "rk" ? " and exists (select 1 from wh.dbo.tstockinlog sl where sl.palletno = ast.pallet_nbr)" : "");
            // f is appended after the two optional filters; "where 1=1" lets every part begin with
            // " and ".
            return @"select wm.sale_order, ast.workorder, ast.serial_nbr, dp.descriptions process, ast.final_grade
  from mes_main.dbo.assembly_status ast
  join mes_main.dbo.wo_mfg wm on ast.workorder = wm.workorder
  left join mes_main.dbo.df_processes dp on ast.process_code = dp.process_code
  where 1=1" + And("wm.workorder = @workorder", "workorder", workorder) + And("wm.area_code = @workshop", "workshop", workshop) + f
                + " order by ast.serial_nbr";
        }

        //生码与优质率：站点过站数、A 级占比；过站组件中优质（A、Q0）与非优质数、在该站有不良记录的数及其占比、QC 扣留数；报废
        public string BarCodeAndQualityRateSql(string sale_order, string workorder, string station)
        {
            // Counts distinct visited serials graded A or Q0. It is reused three times so that the
            // good count, the rate and the non-good count all come from one expression.
            const string good = "count(distinct case when c.final_grade in ('A', 'Q0') then a.serial_nbr end)";
            // station filters both the visit subquery a and the defect subquery df under one key.
            // Left blank, a covers every visited module and df covers every defect. Rates divide
            // by the visited count: 180 good of 200 gives good_rate 90.00, and 6 defective gives
            // 3.00. df and h join on a, so defects and holds count only for modules that visited
            // the station, while scrap counts from c regardless of visits.
            return @"select e.descriptions workshop, wm.sale_order, wm.customer, wm.workorder, wm.plan_qty, wm.sn_qty, count(distinct a.serial_nbr) station_qty,
  cast(" + good + @" * 100.0 / nullif(count(distinct a.serial_nbr), 0) as numeric(18,2)) good_rate,
  " + good + " 优质数, count(distinct a.serial_nbr) - " + good + @" 非优质数, count(distinct df.serial_nbr) 不良数,
  cast(count(distinct df.serial_nbr) * 100.0 / nullif(count(distinct a.serial_nbr), 0) as numeric(18,2)) 不良率, count(distinct h.serial_nbr) 扣留数,
  count(distinct case when c.serial_status = 'S' then c.serial_nbr end) scrap
  from mes_main.dbo.wo_mfg wm
  left join mes_main.dbo.df_areas e on wm.area_code = e.area_code
  left join mes_main.dbo.assembly_status c on c.workorder = wm.workorder
  left join (select distinct t.serial_nbr from mes_main.dbo.trace_workstation_visit t join mes_main.dbo.config_workstation b on t.wks_id = b.wks_id
    where 1=1" + New() + And("b.process_code = @station", "station", station) + @") a on a.serial_nbr = c.serial_nbr
  left join (select distinct d.serial_nbr from mes_main.dbo.defects d where 1=1" + And("d.process_code = @station", "station", station) + @") df on df.serial_nbr = a.serial_nbr
  left join (select distinct q.serial_nbr from mes_main.dbo.qc_visit q where q.visit_type = 'H') h on h.serial_nbr = a.serial_nbr
  where 1=1" + And("wm.sale_order = @sale_order", "sale_order", sale_order) + And("wm.workorder = @workorder", "workorder", workorder)
                + " group by e.descriptions, wm.sale_order, wm.customer, wm.workorder, wm.plan_qty, wm.sn_qty order by wm.workorder";
        }

        //电池片批次不良：每焊接机台、来料批号的实发、封装、返修
        public string CellBatchRateSql(string sale_order, string workorder, string area_code)
        {
            // Distinct traced serials times the order's cell count, for example 60 × 144 = 8640
            // cells.
            const string cells = "count(distinct t.serial_nbr) * max(cast(wm.cell_qty as int))";
            // Issued − remaining − cells − weld repairs − layup repairs, shown as incoming.
            // max(pml.qty) is used because the lot subquery has one row per lot, repeated on every
            // traced row of the group.
            const string lost = "isnull(max(pml.qty), 0) - isnull(max(pml.rem), 0) - " + cells + " - isnull(sum(df.weld), 0) - isnull(sum(df.layup), 0)";
            // bad_rate adds the repairs back in, so it equals (issued − remaining − cells) × 100 /
            // issued. Example: 10000 issued, 400 remaining, 8640 cells, 30 weld and 20 layup give
            // incoming 910 and bad_rate 9.60.
            return @"select e.descriptions workshop, t.wks_id, t.lot_nbr, ms.descriptions supplier, cmc.cell_type_desc, cp.crys_type_desc bartype, uop.attr_value cell_uop,
  isnull(max(pml.qty), 0) issue_qty, " + cells + @" cells, " + lost + @" incoming,
  isnull(sum(df.weld), 0) weld_repair, isnull(sum(df.layup), 0) layup_repair,
  cast((" + lost + " + isnull(sum(df.weld), 0) + isnull(sum(df.layup), 0)) * 100.0 / nullif(max(pml.qty), 0) as numeric(18,2)) bad_rate" + @"
  from mes_main.dbo.trace_componnet_lot t
  join mes_main.dbo.assembly_status c on c.serial_nbr = t.serial_nbr
  join mes_main.dbo.wo_mfg wm on wm.workorder = c.workorder
  left join mes_main.dbo.df_areas e on wm.area_code = e.area_code
  left join mes_main.dbo.config_products cp on cp.product_code = c.product_code
  left join mes_main.dbo.config_mat_cell cmc on cmc.part_nbr = t.part_nbr
  left join mes_main.dbo.config_mat_attr uop on uop.part_nbr = t.part_nbr and uop.attr_code = 'cell_uop'
  left join mes_level4_iface.dbo.master_supplier ms on ms.supplier_code = t.supplier_code
  left join (select lot_nbr, sum(lot_qty) qty, sum(lot_qty_remaining) rem from mes_main.dbo.pack_material_lot group by lot_nbr) pml on pml.lot_nbr = t.lot_nbr
  left join (select serial_nbr, sum(case when process_code = 'M10' then defect_cell_qty else 0 end) weld,
    sum(case when process_code = 'M15' then defect_cell_qty else 0 end) layup from mes_main.dbo.defects group by serial_nbr) df on df.serial_nbr = t.serial_nbr
  where t.part_type = 'CELL'" + New() + And("wm.sale_order = @sale_order", "sale_order", sale_order) + And("wm.workorder = @workorder", "workorder", workorder)
                + And("wm.area_code = @area_code", "area_code", area_code)
                + " group by e.descriptions, t.wks_id, t.lot_nbr, ms.descriptions, cmc.cell_type_desc, cp.crys_type_desc, uop.attr_value order by t.wks_id, t.lot_nbr";
        }

        //包装产能：工单按功率、电流档、等级的包装数
        public string PackCapacitySql(string workshop, string workorder, string saleorder)
        {
            // config_power is matched on both the group id and the grade, so each grade row gets
            // its own lower and upper power bounds.
            return @"select e.descriptions workshop, wm.workorder, wm.sale_order, wm.plan_qty, sum(pp.pallet_qty) pack_qty, pp.power_grade, pp.current_grade, pp.final_grade,
  cpw.lower_power, cpw.upper_power, wt.descriptions workorder_type
  from mes_main.dbo.pack_pallets pp
  join mes_main.dbo.wo_mfg wm on pp.workorder = wm.workorder
  left join mes_main.dbo.df_areas e on wm.area_code = e.area_code
  left join mes_main.dbo.config_power cpw on cpw.power_grade_group_id = pp.power_grade_group_id and cpw.power_grade = pp.power_grade
  left join mes_main.dbo.df_wo_type wt on wt.workorder_type = wm.workorder_type
  where 1=1" + New() + And("wm.area_code = @workshop", "workshop", workshop) + And("wm.workorder = @workorder", "workorder", workorder)
                + And("wm.sale_order = @saleorder", "saleorder", saleorder)
                + @" group by e.descriptions, wm.workorder, wm.sale_order, wm.plan_qty, pp.power_grade, pp.current_grade, pp.final_grade, cpw.lower_power, cpw.upper_power, wt.descriptions
  order by wm.workorder, pp.power_grade";
        }

        //包装完工率：在制工单或当日有包装的工单
        public string DayPackCompleteSql(string workshop, string workorder, string saleorder)
        {
            // Keeps open orders (wo_status 'O') plus any order packed today. "Today" compares
            // CONVERT(DATE, ...) of pack_date with the database server's GETDATE(). rate = packed
            // × 100 / plan, so 300 of 1200 gives 25.00.
            return @"select e.descriptions workshop, wm.workorder, wm.sale_order, wm.plan_qty, isnull(p.qty, 0) pack_qty,
  cast(isnull(p.qty, 0) * 100.0 / nullif(wm.plan_qty, 0) as numeric(18,2)) rate, isnull(p.today_qty, 0) today_qty
  from mes_main.dbo.wo_mfg wm
  left join mes_main.dbo.df_areas e on wm.area_code = e.area_code
  left join (select workorder, sum(pallet_qty) qty, sum(case when CONVERT(DATE, pack_date) = CONVERT(DATE, GETDATE()) then pallet_qty else 0 end) today_qty
    from mes_main.dbo.pack_pallets group by workorder) p on p.workorder = wm.workorder
  where (wm.wo_status = 'O' or p.today_qty > 0)" + New() + And("wm.area_code = @workshop", "workshop", workshop)
                + And("wm.workorder = @workorder", "workorder", workorder) + And("wm.sale_order = @saleorder", "saleorder", saleorder) + " order by wm.workorder";
        }

        //补打记录
        public string ReprintSql(string wo, string sn, string bt, string et)
        {
            // Every filter is optional, and the newest reprints come first.
            return @"select r.serial_nbr, r.workorder, convert(varchar(100), r.create_date, 120) create_date, r.[operator], r.wks_id, r.reason
  from mes_main.dbo.assembly_Reprintlog r where 1=1" + New() + And("r.workorder = @wo", "wo", wo) + And("r.serial_nbr = @sn", "sn", sn)
                + And("r.create_date >= @bt", "bt", bt) + And("r.create_date <= @et", "et", et) + " order by r.create_date desc";
        }
        #endregion

        #region 工站产量
        //过站明细；field 为 going_nbr 时只取当前在该工序的组件
        private string Produinc(string cols, string workshop, string workorder, string saleorder, string station, string wksid, string bt, string et, string field, string worktime)
        {
            // Visits reduces the visit table to one row per serial, workstation, shift and
            // operator, keeping the latest time. A module that revisits the same workstation in
            // the same shift under the same operator therefore counts once. Null arguments, such
            // as wksid or worktime from the overloads below, add no condition. With field
            // "going_nbr", only modules whose current process equals the visited workstation's
            // process are kept.
            return "select " + cols + Visits + " where 1=1" + New() + And("a.wks_visit_date >= @bt", "bt", bt) + And("a.wks_visit_date <= @et", "et", et)
                + And("b.area_code = @workshop", "workshop", workshop) + And("b.process_code = @station", "station", station) + And("b.wks_id = @wksid", "wksid", wksid)
                + And("f.workorder = @workorder", "workorder", workorder) + And("f.sale_order = @saleorder", "saleorder", saleorder)
                + And("a.shift_type = @worktime", "worktime", worktime) + (field == "going_nbr" ? " and c.process_code = b.process_code" : "") + " order by a.wks_visit_date";
        }

        /// <summary>
        /// Column list without the process name, used by the workstation-level overloads.
        /// </summary>
        private const string Wks = "a.serial_nbr, a.[operator], st.descriptions shift_type, convert(varchar(100), a.wks_visit_date, 120) wks_visit_date, a.wks_id, c.workorder, f.sale_order";
        /// <summary>
        /// The same columns with the process name first and the visit time last.
        /// </summary>
        private const string Wks2 = "d.descriptions process, a.serial_nbr, a.[operator], st.descriptions shift_type, a.wks_id, c.workorder, f.sale_order, convert(varchar(100), a.wks_visit_date, 120) wks_visit_date";

        public string ProduincSql(string workshop, string workorder, string saleorder, string station, string bt, string et, string field, string worktime)
        {
            // Process-level detail with a shift filter and no workstation filter.
            return Produinc(Wks2, workshop, workorder, saleorder, station, null, bt, et, field, worktime);
        }

        public string ProduincSqlnew(string workshop, string workorder, string saleorder, string station, string bt, string et, string field)
        {
            // As ProduincSql, but without the shift filter.
            return Produinc(Wks2, workshop, workorder, saleorder, station, null, bt, et, field, null);
        }

        public string ProduincSql2(string workshop, string workorder, string saleorder, string station, string wksid, string bt, string et, string field, string worktime)
        {
            // Workstation-level detail: adds the wksid filter and uses the shorter column list.
            return Produinc(Wks, workshop, workorder, saleorder, station, wksid, bt, et, field, worktime);
        }

        public string ProduincSql2new(string workshop, string workorder, string saleorder, string station, string wksid, string bt, string et, string field)
        {
            // As ProduincSql2, but without the shift filter.
            return Produinc(Wks, workshop, workorder, saleorder, station, wksid, bt, et, field, null);
        }

        //WIP 统计展开：field 为所点行的工序
        public string ProduincSql(string workshop, string workorder, string saleorder, string bt, string et, string field)
        {
            // The clicked field is passed as the station's process code, and no "going_nbr" marker
            // is passed, so every visit at that process is listed.
            return Produinc(Wks, workshop, workorder, saleorder, field, null, bt, et, null, null);
        }

        //生产交接班：班组、计划规格的过站数
        public string ShiftProductionSql(string workshop, string begintime, string endtime, string station, string workorder, string type, string mod)
        {
            // Counts distinct serials per shift and mod_type. type filters the order's mod_type,
            // and mod filters the module's final grade.
            return "select a.shift_type, st.descriptions shift, f.mod_type, count(distinct a.serial_nbr) qty" + Visits + " where 1=1" + New()
                + And("b.area_code = @workshop", "workshop", workshop) + And("a.wks_visit_date >= @bt", "bt", begintime) + And("a.wks_visit_date <= @et", "et", endtime)
                + And("b.process_code = @station", "station", station) + And("f.workorder = @workorder", "workorder", workorder)
                + And("f.mod_type = @type", "type", type) + And("c.final_grade = @mod", "mod", mod)
                + " group by a.shift_type, st.descriptions, f.mod_type order by a.shift_type";
        }

        //工站班组产量（ytd 为日期 yyyy-MM-dd）
        public string StationTotalCapacitySql(string workshop, string station, string ytd)
        {
            // convert style 120 cut to ten characters gives the yyyy-mm-dd part, so every visit on
            // that day matches regardless of its time.
            return "select e.descriptions workshop, b.process_code, d.descriptions process, st.descriptions shift, count(distinct a.serial_nbr) qty" + Visits
                + " where 1=1" + New() + And("b.area_code = @workshop", "workshop", workshop) + And("b.process_code = @station", "station", station)
                + And("convert(varchar(10), a.wks_visit_date, 120) = @ytd", "ytd", ytd)
                + " group by e.descriptions, b.process_code, d.descriptions, st.descriptions order by b.process_code, st.descriptions";
        }

        //工站班组良率：机台过站数、有不良记录的组件数
        public string StationClassYieldSql(string workshop, string station, string ytd, string time)
        {
            // df has one row per serial and workstation that has a defect record, joined on both,
            // so a defect counts only at the machine where it was recorded. yield = (visited −
            // defective) × 100 / visited, so 500 and 5 give 99.00.
            return @"select e.descriptions workshop, d.descriptions process, a.wks_id, st.descriptions shift, count(distinct a.serial_nbr) qty, count(distinct df.serial_nbr) defect_qty,
  cast((count(distinct a.serial_nbr) - count(distinct df.serial_nbr)) * 100.0 / nullif(count(distinct a.serial_nbr), 0) as numeric(18,2)) yield" + Visits + @"
  left join (select distinct serial_nbr, wks_id from mes_main.dbo.defects) df on df.serial_nbr = a.serial_nbr and df.wks_id = a.wks_id
  where 1=1" + New() + And("b.area_code = @workshop", "workshop", workshop) + And("b.process_code = @station", "station", station)
                + And("convert(varchar(10), a.wks_visit_date, 120) = @ytd", "ytd", ytd) + And("a.shift_type = @time", "time", time)
                + " group by e.descriptions, b.process_code, d.descriptions, a.wks_id, st.descriptions order by b.process_code, a.wks_id";
        }

        //当月每日工站产能：每天一列
        public string CurEverydayStationCapacitySql(string workshop, string station, string year, string month)
        {
            // int.Parse throws on a non-numeric year or month, and the DateTime constructor throws
            // on an out-of-range month, before any SQL is built.
            DateTime first = new DateTime(int.Parse(year), int.Parse(month), 1);
            // One column per day, named [1] through [n] by day of month; a leap-year February
            // gives 29 columns. The day number alone is enough because the WHERE clause limits
            // rows to this month.
            string days = string.Concat(Enumerable.Range(1, DateTime.DaysInMonth(first.Year, first.Month))
                .Select(i => ", count(distinct case when DATEPART(DAY, a.wks_visit_date) = " + i + " then a.serial_nbr end) [" + i + "]"));
            // @bt and @et are written into the fixed WHERE clause rather than through And(), so
            // both are always required.
            string sql = "select e.descriptions workshop, d.descriptions process, a.wks_id, st.descriptions shift" + days + Visits
                + " where a.wks_visit_date >= @bt and a.wks_visit_date < @et" + New() + And("b.area_code = @workshop", "workshop", workshop)
                + And("b.process_code = @station", "station", station) + " group by e.descriptions, b.process_code, d.descriptions, a.wks_id, st.descriptions order by b.process_code, a.wks_id";
            // Set after the concatenation above has run New(); if set earlier, they would be
            // cleared. bt is the first day of the month.
            Param["bt"] = first.ToString("yyyy-MM-dd");
            // et is the first day of the next month and the query uses < for it, which gives a
            // half-open month. For month 12, AddMonths rolls into January of the next year.
            Param["et"] = first.AddMonths(1).ToString("yyyy-MM-dd");
            return sql;
        }

        //当日层压前 / 层压后各工序产量
        private static string Capacity(string steps)
        {
            // Counts visit rows, not distinct modules, per workshop and line for the server's
            // current date. steps supplies the leading comma and the per-process columns. The
            // query uses no parameters.
            return "select e.descriptions workshop, b.line_id" + steps + @"
  from mes_main.dbo.trace_workstation_visit a
  join mes_main.dbo.config_workstation b on a.wks_id = b.wks_id
  left join mes_main.dbo.df_areas e on b.area_code = e.area_code
  where CONVERT(DATE, a.wks_visit_date) = CONVERT(DATE, GETDATE())
  group by e.descriptions, b.line_id order by e.descriptions, b.line_id";
        }

        public string BeforeCapacitySql()
        {
            // Clears Param so that DbParam() returns an empty list instead of the previous
            // builder's values.
            New();
            // Counts per line for the two processes before lamination, M10 and M15.
            return Capacity(@", COUNT(CASE WHEN b.process_code = 'M10' THEN 1 END) AS 焊接, COUNT(CASE WHEN b.process_code = 'M15' THEN 1 END) AS 叠层");
        }

        public string AfterCapacitySql()
        {
            // Cleared for the same reason as in BeforeCapacitySql.
            New();
            // One count column for each of the five process codes from N30 onward.
            return Capacity(@", COUNT(CASE WHEN b.process_code = 'N30' THEN 1 END) AS 层压, COUNT(CASE WHEN b.process_code = 'N40' THEN 1 END) AS 层压后检验,
  COUNT(CASE WHEN b.process_code = 'M45' THEN 1 END) AS 装框, COUNT(CASE WHEN b.process_code = 'N50' THEN 1 END) AS 清洗,
  COUNT(CASE WHEN b.process_code = 'N60' THEN 1 END) AS 全检");
        }
        #endregion

        #region 碎片、质量
        //碎片率：每日每焊接机台的投入片数、碎片数、千分比
        public string FragmentationSql(string machine, string workshop, string bt, string et)
        {
            // The inner v counts, per day and M10 workstation, the distinct modules and the sum of
            // cell_qty over visit rows; the optional filters apply only inside v. Defects are
            // summed per creation day and workstation and matched on both. rate is per thousand:
            // 36 broken of 14400 cells gives 2.50, and rate is null when cells is 0.
            return @"select v.YYMMDD, v.wks_id, v.modules, v.cells, isnull(df.broken, 0) broken,
  cast(isnull(df.broken, 0) * 1000.0 / nullif(v.cells, 0) as numeric(18,2)) rate
  from (select convert(varchar(10), a.wks_visit_date, 120) YYMMDD, a.wks_id, count(distinct a.serial_nbr) modules, sum(cast(wm.cell_qty as int)) cells
    from mes_main.dbo.trace_workstation_visit a
    join mes_main.dbo.config_workstation b on a.wks_id = b.wks_id and b.process_code = 'M10'
    join mes_main.dbo.assembly_status s on s.serial_nbr = a.serial_nbr
    join mes_main.dbo.wo_mfg wm on wm.workorder = s.workorder
    where 1=1" + New() + And("a.wks_id = @machine", "machine", machine) + And("b.area_code = @workshop", "workshop", workshop)
                + And("a.wks_visit_date >= @bt", "bt", bt) + And("a.wks_visit_date <= @et", "et", et) + @"
    group by convert(varchar(10), a.wks_visit_date, 120), a.wks_id) v
  left join (select convert(varchar(10), create_date, 120) YYMMDD, wks_id, sum(defect_cell_qty) broken from mes_main.dbo.defects
    group by convert(varchar(10), create_date, 120), wks_id) df on df.YYMMDD = v.YYMMDD and df.wks_id = v.wks_id
  order by v.YYMMDD, v.wks_id";
        }

        //碎片率周报：每日一行，列序同 FragmentRateReportController（5、7、12、13 列为千分比）
        public string FragmentRateReportSql(string bt, string et, string area)
        {
            // q(col, p) sums col only over rows of process p; for example, q("cin", "M10") gives
            // cells fed into welding.
            Func<string, string, string> q = (col, p) => "sum(case when p = '" + p + "' then " + col + " else 0 end)";
            // r(a, b) gives a × 1000 / b, and 0 instead of null when b is 0.
            Func<string, string, string> r = (a, b) => "cast(isnull(" + a + " * 1000.0 / nullif(" + b + ", 0), 0) as numeric(18,2))";
            // w is built first so that New() clears Param before the area value is stored. The
            // same text goes into both halves of the union, which share one @area.
            string w = New() + And("b.area_code = @area", "area", area);
            // The union yields visit rows that carry mods and cin with brk 0, and defect rows that
            // carry brk with zeros, so one outer GROUP BY per day sums both. broken totals every
            // process, and broken_pct uses ×100 where the rates use ×1000. For example, 36 broken
            // of 14400 welding cells gives broken_rate 2.50 and broken_pct 0.25.
            string sql = "select YYMMDD, " + q("cin", "M10") + " cell_in, sum(brk) broken, " + q("brk", "M10") + " weld_broken, " + q("mods", "M10") + " modules, "
                + r("sum(brk)", q("cin", "M10")) + " broken_rate, " + "cast(isnull(sum(brk) * 100.0 / nullif(" + q("cin", "M10") + ", 0), 0) as numeric(18,2)) broken_pct, " + r(q("brk", "M10"), q("cin", "M10")) + " weld_rate, "
                + q("cin", "M15") + " layup_in, " + q("brk", "M15") + " layup_broken, " + q("cin", "N30") + " lam_in, " + q("brk", "N30") + " lam_broken, "
                + r(q("brk", "M15"), q("cin", "M15")) + " layup_rate, " + r(q("brk", "N30"), q("cin", "N30")) + @" lam_rate
  from (select convert(varchar(10), a.wks_visit_date, 120) YYMMDD, b.process_code p, count(distinct a.serial_nbr) mods, sum(cast(wm.cell_qty as int)) cin, 0 brk
    from mes_main.dbo.trace_workstation_visit a
    join mes_main.dbo.config_workstation b on a.wks_id = b.wks_id
    join mes_main.dbo.assembly_status s on s.serial_nbr = a.serial_nbr
    join mes_main.dbo.wo_mfg wm on wm.workorder = s.workorder
    where a.wks_visit_date >= @bt and a.wks_visit_date < @et" + w + @"
    group by convert(varchar(10), a.wks_visit_date, 120), b.process_code
    union all
    select convert(varchar(10), d.create_date, 120), d.process_code, 0, 0, sum(isnull(d.defect_cell_qty, 0))
    from mes_main.dbo.defects d join mes_main.dbo.config_workstation b on d.wks_id = b.wks_id
    where d.create_date >= @bt and d.create_date < @et" + w + @"
    group by convert(varchar(10), d.create_date, 120), d.process_code) t
  group by YYMMDD order by YYMMDD";
            // Stored directly, not through And(), because @bt and @et are fixed in both WHERE
            // clauses; an empty value is stored as well. et itself is excluded, since both halves
            // compare with <.
            Param["bt"] = bt;
            Param["et"] = et;
            return sql;
        }

        //质量统计：不良站点、不良类型的组件数和占比
        public string QualitySql(string wo, string bt, string et)
        {
            // rate divides each group's module count by the windowed total of all groups' counts,
            // so groups of 30, 20 and 50 give 30.00, 20.00 and 50.00. A module with defects in
            // several groups is counted in each.
            return @"select d.process_code_desc, t.defect_type_desc, count(distinct d.serial_nbr) qty, sum(isnull(d.defect_cell_qty, 0)) cells,
  cast(count(distinct d.serial_nbr) * 100.0 / nullif(sum(count(distinct d.serial_nbr)) over (), 0) as numeric(18,2)) rate
  from mes_main.dbo.defects d
  left join mes_main.dbo.config_defect_type t on t.defect_type_id = d.defect_type_id
  left join mes_main.dbo.assembly_status s on s.serial_nbr = d.serial_nbr
  where 1=1" + New() + And("s.workorder = @wo", "wo", wo) + And("d.create_date >= @bt", "bt", bt) + And("d.create_date <= @et", "et", et)
                + " group by d.process_code_desc, t.defect_type_desc order by qty desc";
        }

        //升档率：工单功率组下各功率档的包装组件数
        public string UpshiftSql(string wo, string bt, string et)
        {
            // Counts packed modules per power group description and grade. rate divides by the
            // total of that description's partition, so the rates within one group add up to about
            // 100.
            return @"select cpp.descriptions std_power, ast.power_grade, count(*) qty,
  cast(count(*) * 100.0 / sum(count(*)) over (partition by cpp.descriptions) as numeric(18,2)) rate
  from mes_main.dbo.assembly_status ast
  join mes_main.dbo.wo_mfg wm on ast.workorder = wm.workorder
  left join mes_main.dbo.config_power_group cpp on cpp.power_grade_group_id = wm.power_grade_group_id
  where ast.pallet_nbr is not null" + New() + And("wm.workorder = @wo", "wo", wo) + And("ast.pack_date >= @bt", "bt", bt) + And("ast.pack_date <= @et", "et", et)
                + " group by cpp.descriptions, ast.power_grade order by cpp.descriptions, ast.power_grade";
        }

        //数据查询：组件当前状态
        public string QuerySql(string wo, string bt, string et, string text)
        {
            // text is a serial list passed to In() under the name "sn", either quoted or separated
            // by whitespace or commas; blank text adds no serial filter.
            return @"select ast.serial_nbr, ast.workorder, wm.sale_order, e.descriptions workshop, dp.descriptions process, ss.descriptions status, ast.el_grade,
  ast.exterior_grade, ast.final_grade, ast.power_grade, ast.current_grade, ast.pallet_nbr, tcp.containerno, convert(varchar(100), ast.wks_visit_date, 120) wks_visit_date
  from mes_main.dbo.assembly_status ast
  left join mes_main.dbo.wo_mfg wm on ast.workorder = wm.workorder
  left join mes_main.dbo.df_areas e on wm.area_code = e.area_code
  left join mes_main.dbo.df_processes dp on ast.process_code = dp.process_code
  left join mes_main.dbo.df_serial_status ss on ast.serial_status = ss.serial_status
  left join wh.dbo.tcontainerpallet tcp on tcp.palletno = ast.pallet_nbr
  where 1=1" + New() + And("ast.workorder = @wo", "wo", wo) + And("ast.wks_visit_date >= @bt", "bt", bt) + And("ast.wks_visit_date <= @et", "et", et)
                + In("ast.serial_nbr", "sn", text) + " order by ast.serial_nbr";
        }

        //返修：换片记录，原 / 新电池片
        public string RepairSql(string bt, string et, string sale_order, string workorder)
        {
            // Only defects with at least one cell replaced are included. Cell supplies the
            // original cell's part, supplier and power from the module's assembly basis. n takes
            // CELL component records traced at or after the defect time as the new cells, so
            // several later records give several rows. w picks the highest M10 and M15 workstation
            // id per module.
            return @"select wm.sale_order, ast.workorder, d.serial_nbr, wm.cell_qty, wm.mod_color, ab.cell_part_nbr, ms.descriptions cell_supplier, uop.attr_value cell_uop, ab.cell_lot_nbr,
  n.part_nbr new_part_nbr, ns.descriptions new_supplier, nuop.attr_value new_uop, n.lot_nbr new_lot_nbr, d.process_code_desc, t.defect_type_name, t.defect_type_desc,
  d.position, d.defect_cell_qty, d.[operator], u.nickname, d.remark, convert(varchar(100), d.create_date, 120) create_date, w.hj, w.dc
  from mes_main.dbo.defects d
  join mes_main.dbo.assembly_status ast on ast.serial_nbr = d.serial_nbr
  left join mes_main.dbo.wo_mfg wm on wm.workorder = ast.workorder" + Cell + @"
  left join mes_main.dbo.trace_componnet_lot n on n.serial_nbr = d.serial_nbr and n.part_type = 'CELL' and n.wks_visit_date >= d.create_date
  left join mes_level4_iface.dbo.master_supplier ns on ns.supplier_code = n.supplier_code
  left join mes_main.dbo.config_mat_attr nuop on nuop.part_nbr = n.part_nbr and nuop.attr_code = 'cell_uop'
  left join mes_main.dbo.config_defect_type t on t.defect_type_id = d.defect_type_id
  left join mes_auth.dbo.df_user u on u.username = d.[operator]
  left join (select v.serial_nbr, max(case when b.process_code = 'M10' then v.wks_id end) hj, max(case when b.process_code = 'M15' then v.wks_id end) dc
    from mes_main.dbo.trace_workstation_visit v join mes_main.dbo.config_workstation b on v.wks_id = b.wks_id group by v.serial_nbr) w on w.serial_nbr = d.serial_nbr
  where d.defect_cell_qty > 0" + New() + And("d.create_date >= @bt", "bt", bt) + And("d.create_date <= @et", "et", et)
                + And("wm.sale_order = @sale_order", "sale_order", sale_order) + And("ast.workorder = @workorder", "workorder", workorder) + " order by d.create_date";
        }
        #endregion

        #region 测试
        //终测室：工单、片源的平均功率与 CTM
        public string FinalTestRoomDataSql(string bt, string et, string workshop, string workorder)
        {
            // rated is the Theory expression; wm.cell_qty and uop.attr_value are in the GROUP BY
            // so that it is valid per group. ctm = average pmax × 100 / rated, so 550 over 144 ×
            // 5.5 = 792 gives 69.44.
            return @"select ast.workorder, ms.descriptions cell_supplier, " + Theory + @" rated, cast(avg(iv.pmax) as numeric(18,2)) avg_pmax,
  cast(avg(iv.pmax) * 100 / nullif(" + Theory + @", 0) as numeric(18,2)) ctm, count(distinct iv.serial_nbr) qty
  from mes_level2_iface.dbo.iv iv
  join mes_main.dbo.assembly_status ast on ast.serial_nbr = iv.serial_nbr
  join mes_main.dbo.wo_mfg wm on wm.workorder = ast.workorder" + Cell + @"
  where 1=1" + New() + And("iv.wks_visit_date >= @bt", "bt", bt) + And("iv.wks_visit_date <= @et", "et", et)
                + And("wm.area_code = @workshop", "workshop", workshop) + And("ast.workorder = @workorder", "workorder", workorder)
                + " group by ast.workorder, ms.descriptions, wm.cell_qty, uop.attr_value order by ast.workorder";
        }

        //CTM：每次 IV 测试的功率与理论功率
        public string CTMReportSql(string lot, string wo, string bt, string et, string pallet_nbr)
        {
            // Returns one row per IV test. lot is a serial list that In() turns into @lot0, @lot1
            // and so on, filtering ast.serial_nbr. Two extra config_mat_attr joins add cell
            // thickness and size alongside Cell's efficiency and power.
            return @"select convert(varchar(100), iv.wks_visit_date, 120) wks_visit_date, ast.serial_nbr, ms.descriptions cell_supplier, eff.attr_value cell_eff, uop.attr_value cell_uop,
  " + Theory + " theory, cast(iv.pmax * 100 / nullif(" + Theory + @", 0) as numeric(18,2)) ctm, iv.pmax, iv.rsh, iv.rs, iv.ff, iv.isc, iv.voc, iv.ipm, iv.vpm,
  e.descriptions workshop, iv.wks_id, iv.surf_temp, iv.env_temp, cmbks.bks_thickness, thick.attr_value cell_thickness, size.attr_value cell_size, wm.cell_qty, wm.mod_color,
  ab.eva_supplier_code, ab.bks_supplier_code, ab.glass_supplier_code, ab.hulian_supplier_code, ab.cell_lot_nbr, ab.jbox_lot_nbr
  from mes_level2_iface.dbo.iv iv
  join mes_main.dbo.assembly_status ast on ast.serial_nbr = iv.serial_nbr
  join mes_main.dbo.wo_mfg wm on wm.workorder = ast.workorder
  left join mes_main.dbo.df_areas e on wm.area_code = e.area_code" + Cell + @"
  left join mes_main.dbo.config_mat_attr thick on thick.part_nbr = ab.cell_part_nbr and thick.attr_code = 'cell_thickness'
  left join mes_main.dbo.config_mat_attr size on size.part_nbr = ab.cell_part_nbr and size.attr_code = 'cell_size'
  left join mes_main.dbo.config_mat_bks cmbks on cmbks.part_nbr = ab.bks_part_nbr
  where 1=1" + New() + In("ast.serial_nbr", "lot", lot) + And("ast.workorder = @wo", "wo", wo) + And("iv.wks_visit_date >= @bt", "bt", bt)
                + And("iv.wks_visit_date <= @et", "et", et) + And("ast.pallet_nbr = @pallet_nbr", "pallet_nbr", pallet_nbr) + " order by iv.wks_visit_date";
        }
        #endregion
    }
}
