/*
 * Runs read-only reporting queries that join module IV test results (iv) to assembly status, work
 * order, pallet and container-pallet tables, and return the rows as a List of dynamic objects.
 * Each method opens its own mesModel in a using block, builds one SQL Server statement, runs it
 * through DynamicListFromSql and copies the rows into a list. The filter arguments are optional,
 * and each one that is given adds an AND condition after "where 1=1". QueryData2 and QueryData
 * splice the filter values into the SQL text. QueryDataFake builds its conditions with a ReportDal
 * helper and passes that helper's parameter object along with the text. The methods share no state
 * and can be called in any order.
 */
using System; //最基础库
using System.Collections.Generic;
using Dapper; //dapper
using System.Linq;
using Warehouse.Models;
using Warehouse.Models.mesModel;
using System.Web.Mvc;
using MySql.Data.MySqlClient;
using System.Reflection; //动态加载（暂时没用到）

namespace Warehouse.DAL.TestDataDetail
{
    /// <summary>
    /// Holds no fields, so an instance carries nothing between calls and each query method stands
    /// alone.
    /// </summary>
    public class TestDataDetail
    {
        /// <summary>
        /// Only serial numbers that have an iv row, an assembly_status row and a matching wo_mfg
        /// work order appear, because those three tables are inner-joined. The other tables are
        /// left-joined and may leave columns NULL. The outer select over derived table "a" exists
        /// to compute CTM from the inner pmax and EDGL columns.
        /// </summary>
        public List<dynamic> QueryData2(string lot, string wo, string bt, string et, string workshop, string pallet_nbr, string sale_order, string containerno, string check_nbr)
        {
            using (var db = new mesModel())
            {
                // Each non-empty filter appends one condition here. The SQL's "where 1=1 " lets
                // every appended condition begin with "and" regardless of which filters are
                // present.
                string whereSql = "";
                // The end date et is only checked inside this branch, so an et given without bt
                // adds no date condition at all.
                if (!string.IsNullOrEmpty( bt))
                {
                    // Replace doubles any single quote, so the value stays inside one string
                    // literal. For example, ab'c becomes 'ab''c' in the SQL.
                    whereSql += "and iv.wks_visit_date >= '" + Convert.ToString(bt).Replace("'", "''") + "'";
                    whereSql += string.IsNullOrEmpty(et) ? "" : "and iv.wks_visit_date <= '" + Convert.ToString(et).Replace("'", "''") + "'";               
                }

                // Workshop is a prefix match: "A1" becomes wm.area_code LIKE 'A1%', so every area
                // code starting with A1 qualifies. The other filters are exact equality.
                whereSql += string.IsNullOrEmpty(workshop) ? "" : " and wm.area_code LIKE '" + Convert.ToString(workshop).Replace("'", "''")+ "%'";
                whereSql += string.IsNullOrEmpty(wo) ? "" : " AND wm.workorder = '" + Convert.ToString(wo).Replace("'", "''") + "'";
                // lot matches one serial number exactly here, unlike QueryData, which treats it as
                // an IN list.
                whereSql += string.IsNullOrEmpty(lot) ? "" : " AND iv.serial_nbr = '" + Convert.ToString(lot).Replace("'", "''") + "'";
                // pallet_nbr, containerno and check_nbr test columns of left-joined tables. Rows
                // with no pallet or container have NULL there and are dropped whenever one of
                // these filters is given.
                whereSql += string.IsNullOrEmpty(pallet_nbr) ? "" : " AND bz.pallet_nbr = '" + Convert.ToString(pallet_nbr).Replace("'", "''") + "'";
                whereSql += string.IsNullOrEmpty(sale_order) ? "" : " AND wm.sale_order = '" + Convert.ToString(sale_order).Replace("'", "''") + "'";
                whereSql += string.IsNullOrEmpty(containerno) ? "" : " and pg.containerno =  '" + Convert.ToString(containerno).Replace("'", "''") + "'";
                whereSql += string.IsNullOrEmpty(check_nbr) ? "" : " and BZ.check_nbr =  '" + Convert.ToString(check_nbr).Replace("'", "''") + "'";
                // The inner query computes DPGL as a substring of part.descriptions. It starts one
                // character after the position fn_find returns for argument 5, and its length is
                // the gap to the position for argument 6 minus 2, or 0 when the gap is not
                // positive. Example: positions 20 and 27 give a substring starting at 21 with
                // length 5. EDGL is that text as decimal(10,2) times cell_qty. CTM is
                // pmax/EDGL*100 rounded to two places with a '%' added. For example, "5.20" with
                // 72 cells gives 374.40, and pmax 350 then gives 93.48%. Rows sort by the last two
                // characters of the pallet number as text, so rows with a NULL pallet come first.
                string sql = "select "+
                            " a.[product_code]/*组件类型*/\r\n"+
                            "\t   ,a.power_grade/*功率档位*/\r\n"+
                            "\t   ,convert(varchar(100),a.[wks_visit_date],120) as wks_visit_date/*测试时间*/\r\n"+
                            "\t      ,a.[wks_id]/*机台号*/\r\n" +
                            "\t    ,a.containerno/*柜号*/\r\n" +
                            "\t    ,a.pallet_nbr/*托盘号*/\r\n" +
                            "\t    ,a.[serial_nbr] /*组件序列号*/\r\n" +
                            "\t    ,a.pmax\r\n" +
                            "\t    ,a.[isc]\r\n" +
                            "\t    ,a.voc\r\n" +
                            "\t    ,a.[ipm]\r\n" +
                            "\t    ,a.vpm\r\n" +
                            "        ,a.[ff] \r\n" +
                            "        ,a.current_grade/*电流档位*/  \r\n" +
                            "      ,a.[workorder] as workorder/*工单号*/\r\n" +
                            "      ,a.cell_uop/*电池片功率*/\r\n" +
                            "      ,a.cell_eff/*电池片效率*/\r\n" +
                            "      --,a.[ipm]\r\n" +
                            "      ,a.[rs]\r\n" +
                            "      ,a.[rsh]\r\n" +
                            "      ,a.[eff]\r\n" +
                            "      ,a.[env_temp]\r\n" +
                            "      ,a.[surf_temp]\r\n" +
                            "      ,a.[temp]\r\n" +
                            "      ,a.[ivfile_path] \r\n" +
                            "      ,a.[cell_part_nbr]/*电池料号*/\r\n" +
                            "      ,a.[cell_lot_nbr]/*电池批号*/\r\n" +
                            "      ,a.[cell_supplier_code]/*电池供应商*/\r\n" +
                            "      ,a.[glass_part_nbr]/*玻璃料号*/\r\n" +
                            "      ,a.[glass_supplier_code]/*玻璃供应商*/\r\n" +
                            "      ,a.[glass_lot_nbr]/*电池批号*/\r\n" +
                            "      ,a.[eva_part_nbr]/*EVA料号*/\r\n" +
                            "      ,a.[eva_supplier_code]/*EVA供应商*/\r\n" +
                            "      ,a.[eva_lot_nbr]/*EVA批号*/\r\n" +
                            "      ,a.[bks_part_nbr]/*背板料号*/\r\n" +
                            "      ,a.[bks_supplier_code]/*背板供应商*/\r\n" +
                            "      ,a.[bks_lot_nbr]/*背板批号*/\r\n" +
                            "      ,a.[frame_part_nbr]/*型材料号*/\r\n" +
                            "      ,a.[frame_supplier_code]/*型材供应商*/\r\n" +
                            "      ,a.[frame_lot_nbr]/*型材批号*/\r\n" +
                            "      ,a.[jbox_part_nbr]/*接线盒料号*/\r\n" +
                            "      ,a.[jbox_supplier_code]/*接线盒供应商*/\r\n" +
                            "      ,a.[jbox_lot_nbr]/*接线盒批号*/\r\n" +
                            "      ,a.[huiliu_part_nbr]\r\n" +
                            "      ,a.[huiliu_supplier_code]\r\n" +
                            "      ,a.[huiliu_lot_nbr]\r\n" +
                            "      ,a.[hulian_part_nbr]\r\n" +
                            "      ,a.[hulian_supplier_code]\r\n" +
                            "      ,a.[hulian_lot_nbr]\r\n" +
                            "      ,a.el_grade     \r" +
                            "\t  ,a.DPGL\r\n" +
                            "\t  ,a.cell_qty\r\n" +
                            "\t  ,a.EDGL\r\n" +
                            "\t  ,cast(convert(DECIMAL(18,2),a.pmax/a.EDGL*100) as varchar)+'%' as CTM\r\n" +
                            " from "+
                            "(select \r\n"+
                            "\t   ab.[product_code]/*组件类型*/\r\n"+
                            "\t   ,sm.power_grade/*功率档位*/\r\n"+
                            "\t   ,convert(varchar(100),iv.[wks_visit_date],120) as wks_visit_date/*测试时间*/\r\n"+
                            "\t      ,iv.[wks_id]/*机台号*/\r\n" +
                            "\t    ,pg.containerno/*柜号*/\r\n" +
                            "\t    ,BZ.pallet_nbr/*托盘号*/\r\n" +
                            "\t    ,iv.[serial_nbr] /*组件序列号*/\r\n" +
                            "\t    ,iv.[voc]\r\n" +
                            "\t    ,iv.[isc]\r\n" +
                            "\t    ,iv.[vpm]\r\n" +
                            "        ,iv.[ipm]\r\n" +
                            "        ,iv.[pmax]\r\n" +
                            "        ,iv.[ff] \r\n" +
                            "        ,sm.current_grade/*电流档位*/  \r\n" +
                            "      ,ab.[workorder] as workorder/*工单号*/\r\n" +
                            "      ,cmc.cell_uop/*电池片功率*/\r\n" +
                            "      ,cmc.cell_eff/*电池片效率*/\r\n" +
                            "      --,iv.[ipm]\r\n" +
                            "      ,iv.[rs]\r\n" +
                            "      ,iv.[rsh]\r\n" +
                            "      ,iv.[eff]\r\n" +
                            "      ,iv.[env_temp]\r\n" +
                            "      ,iv.[surf_temp]\r\n" +
                            "      ,iv.[temp]\r\n" +
                            "      ,iv.[ivfile_path] \r\n" +
                            "      ,ab.[cell_part_nbr]/*电池料号*/\r\n" +
                            "      ,ab.[cell_lot_nbr]/*电池批号*/\r\n" +
                            "      ,ab.[cell_supplier_code]/*电池供应商*/\r\n" +
                            "      ,ab.[glass_part_nbr]/*玻璃料号*/\r\n" +
                            "      ,ab.[glass_supplier_code]/*玻璃供应商*/\r\n" +
                            "      ,ab.[glass_lot_nbr]/*电池批号*/\r\n" +
                            "      ,ab.[eva_part_nbr]/*EVA料号*/\r\n" +
                            "      ,ab.[eva_supplier_code]/*EVA供应商*/\r\n" +
                            "      ,ab.[eva_lot_nbr]/*EVA批号*/\r\n" +
                            "      ,ab.[bks_part_nbr]/*背板料号*/\r\n" +
                            "      ,ab.[bks_supplier_code]/*背板供应商*/\r\n" +
                            "      ,ab.[bks_lot_nbr]/*背板批号*/\r\n" +
                            "      ,ab.[frame_part_nbr]/*型材料号*/\r\n" +
                            "      ,ab.[frame_supplier_code]/*型材供应商*/\r\n" +
                            "      ,ab.[frame_lot_nbr]/*型材批号*/\r\n" +
                            "      ,ab.[jbox_part_nbr]/*接线盒料号*/\r\n" +
                            "      ,ab.[jbox_supplier_code]/*接线盒供应商*/\r\n" +
                            "      ,ab.[jbox_lot_nbr]/*接线盒批号*/\r\n" +
                            "      ,ab.[huiliu_part_nbr]\r\n" +
                            "      ,ab.[huiliu_supplier_code]\r\n" +
                            "      ,ab.[huiliu_lot_nbr]\r\n" +
                            "      ,ab.[hulian_part_nbr]\r\n" +
                            "      ,ab.[hulian_supplier_code]\r\n" +
                            "      ,ab.[hulian_lot_nbr]\r\n" +
                            "      ,sm.el_grade     \r\n" +
                            "      ,SUBSTRING(part.descriptions,dbo.fn_find('_',part.descriptions,5)+1,\r"+
							"case \r"+
							"when dbo.fn_find('_',part.descriptions,6)-dbo.fn_find('_',part.descriptions,5) >0 then dbo.fn_find('_',part.descriptions,6)-dbo.fn_find('_',part.descriptions,5)-2\r"+
							"else 0\r"+
							"end) as DPGL\r\n"+
							"\t ,wm.cell_qty\r\n"+
							"\t ,CONVERT(decimal(10,2),SUBSTRING(part.descriptions,dbo.fn_find('_',part.descriptions,5)+1,\r"+
							"case \r"+
							"when dbo.fn_find('_',part.descriptions,6)-dbo.fn_find('_',part.descriptions,5) >0 then dbo.fn_find('_',part.descriptions,6)-dbo.fn_find('_',part.descriptions,5)-2\r"+
							"else 0\r"+
							"end))*CONVERT(int,wm.cell_qty) as EDGL\r\n"+
							"\t  from mes_level2_iface.dbo.iv iv \r\n"+
							"\t  inner join  [mes_main].[dbo].[assembly_status] sm on iv.serial_nbr = sm.serial_nbr\r\n"+
							"\t  inner join  [mes_main].[dbo].[wo_mfg] wm on sm.workorder = wm.workorder\r\n"+
							"\t  left join [mes_main].[dbo].[assembly_basis] ab on ab.serial_nbr=sm.serial_nbr\r\n"+
							"\t  left join [mes_main].[dbo].[config_mat_cell]cmc on ab.cell_part_nbr=cmc.[part_nbr]\r\n"+
							"\t  left join [mes_main].[dbo].[pack_pallets] BZ on BZ.pallet_nbr = SM.pallet_nbr\r\n"+
							"\t  left join [wh].[dbo].[tcontainerpallet] PG ON PG.palletno = bz.pallet_nbr\r\n"+
							"\t  left join mes_level4_iface.dbo.master_part part on ab.cell_part_nbr = part.bom_part_nbr\r\n"+
							"\t  where 1=1 "+ whereSql +

							"\r\n\t  )a\r\n"+
                            "    order by right(a.pallet_nbr,2)";

                          // The parameter argument is null because every filter value is already
                          // embedded in the SQL text.
                          var list = db.DynamicListFromSql(sql, null);
                // ToList copies the rows into a new List, which is returned after db is disposed
                // at the end of the using block.
                return list.ToList();
             
            }
            
        }

        /// <summary>
        /// Starts from assembly_status and left-joins everything else. The "iv.[pmax] is not null"
        /// condition still keeps only serials that have an iv row with a pmax value. Because
        /// trace_workstation_visit is joined on wks_id LIKE '%HJJ%', a serial with several such
        /// visits yields one row per visit, each carrying its visit's wks_id as hj_wks_id.
        /// </summary>
        public List<dynamic> QueryData(string lot, string wo, string bt, string et, string workshop, string pallet_nbr, string sale_order, string containerno, string check_nbr)
        {
            using (var db = new mesModel())
            {
                // Condition assembly mirrors QueryData2, including the rule that et only applies
                // when bt is given. The pallet and check-number filters here target the ppk alias.
                string whereSql = "";
                if (!string.IsNullOrEmpty(bt))
                {
                    whereSql += "and iv.wks_visit_date >= '" + Convert.ToString(bt).Replace("'", "''") + "'";
                    whereSql += string.IsNullOrEmpty(et) ? "" : "and iv.wks_visit_date <= '" + Convert.ToString(et).Replace("'", "''") + "'";
                }

                whereSql += string.IsNullOrEmpty(workshop) ? "" : " and wm.area_code LIKE '" + Convert.ToString(workshop).Replace("'", "''") + "%'";
                whereSql += string.IsNullOrEmpty(wo) ? "" : " AND wm.workorder = '" + Convert.ToString(wo).Replace("'", "''") + "'";
                // The lot value goes into IN (...) without quoting or escaping. The caller must
                // therefore pass a ready-made comma-separated list of SQL literals, such as
                // 'S1','S2', and a single bare serial without quotes would not match as text.
                whereSql += string.IsNullOrEmpty(lot) ? "" : " AND ast.serial_nbr in (" + Convert.ToString(lot) + ")";
                whereSql += string.IsNullOrEmpty(pallet_nbr) ? "" : " AND ppk.pallet_nbr = '" + Convert.ToString(pallet_nbr).Replace("'", "''") + "'";
                whereSql += string.IsNullOrEmpty(sale_order) ? "" : " AND wm.sale_order = '" + Convert.ToString(sale_order).Replace("'", "''") + "'";
                // containerno is tested against the PG alias, joined through ppk.pallet_nbr. The
                // container_nbr column in the output comes from the separate wh alias of the same
                // table, joined through ast.pallet_nbr.
                whereSql += string.IsNullOrEmpty(containerno) ? "" : " and pg.containerno =  '" + Convert.ToString(containerno).Replace("'", "''") + "'";
                whereSql += string.IsNullOrEmpty(check_nbr) ? "" : " and ppk.check_nbr =  '" + Convert.ToString(check_nbr).Replace("'", "''") + "'";
                // ff is scaled to a percentage and cut to two decimals by text: 0.78456 gives
                // 78.456, charindex finds the '.' at 3, and substring 1..5 keeps "78.45". EDGL is
                // cell_qty times cell_uop with a trailing 'W' removed, so "5.45W" and 72 cells
                // give 392.4. fff is pmax/EDGL*100 to two decimals plus '%', so pmax 360 gives
                // 91.74%. NULLIF turns a zero EDGL into NULL, and isnull then makes fff "0%". The
                // same "0%" appears when cell_uop or cell_qty is missing. Each cell attribute
                // column reads its own config_mat_attr alias, joined on part_nbr and one
                // attr_code.
                string sql = "SELECT \r\n"+
                       "        wh.containerno as container_nbr/*柜号*/\r\n"+
                       "        ,ast.[pallet_nbr]/*托盘编码*/\r\n"+
                       "        ,ast.[pack_seq]/*包装顺序*/\r\n"+
                       "      ,ast.[workorder]/*工单号*/\r\n"+
                       "      ,wm.sale_order\r\n"+
                       "      ,ast.[serial_nbr] /*组件序列号*/\r\n"+
                       "      --,CONVERT(varchar(100), ppk.[pack_date], 120) as pack_date/*封箱时间*/\r\n"+
                       "      ,CONVERT(varchar(100),iv.wks_visit_date, 120) as wks_visit_date /*测试时间*/\r\n"+
                       "      ,iv.wks_id/*测试机台*/\r\n"+
                       "      ,ast.[power_grade]/*功率档位*/\r\n"+
                       "      ,ast.current_grade/*电流档位*/\r\n"+
                       "      --,ast.[product_code]/*装配件号*/\r\n"+
                       "       ,ast.[el_grade]/*EL等级*/\r\n"+
                       "       ,ast.exterior_grade/*外观等级*/\r\n"+
                       "      ,ast.[final_grade]/*最终等级*/\r\n"+
                       "       --,cpp.[descriptions]/*功率组*/\r\n"+
                       "        --,dst.[descriptions] shift_type/*班次*/\r\n"+
                       "          , iv.[pmax] pmax\r\n"+
                       "       ,cast(substring(cast(iv.[ff]*100.00 as varchar(100)),1,charindex('.',iv.[ff]*100.00)+2) as float) as ff\r\n"+
                       "      ,iv.[voc] voc\r\n"+
                       "      ,iv.[isc] isc\r\n"+
                       "      ,iv.[vpm] vpm\r\n"+
                       "      ,iv.[ipm] ipm\r\n"+
                       "      ,iv.[rs] rs\r\n"+
                       "      ,iv.[rsh] rsh\r\n"+
                       "      ,iv.[eff] eff\r\n"+
                       "      --,cast(iv.[eff] as numeric(18,2)) eff\r\n"+
                       "      ,iv.[env_temp] env_temp\r\n"+
                       "      --,cast(iv.[surf_temp] as numeric(18,2)) surf_temp\r\n"+
                       "      --,cast(iv.[temp] as numeric(18,2)) temp\r\n"+
                       "      --,cast(iv.[ivfile_path] as numeric(18,2)) ivfile_path\r\n"+
                       "     ,iv.[surf_temp] tmod\r\n"+
                       "     ,ms.[descriptions] as cell_supplier/*电池片供应商*/\r\n"+
                       "     --,ppk.[check_nbr]\r\n"+
                       "     ,case when cmc.attr_code = 'cell_uop' then cmc.attr_value end cell_uop/*单片功率*/\r\n"+
                       "     ,case when color.attr_code = 'cell_color' then color.attr_value end cell_color/*电池颜色*/\r\n"+
                       "     ,case when grade.attr_code = 'cell_grade' then grade.attr_value end cell_grade/*电池片等级*/\r\n"+
                       "     ,case when type.attr_code = 'cell_type' then type.attr_value end cell_type/*电池片类型*/\r\n"+
                       "     ,case when eff.attr_code = 'cell_eff' then eff.attr_value end cell_eff/*电池片效率档*/\r\n"+
                       "      --,cp.[cell_qty]\r\n"+
                       "      --,ppk.container_nbr as batch\r\n"+
                       "      ,dps.[pallet_status_desc]/*托盘状态*/\r\n"+
                       "      ,wm.cell_qty\r\n"+
                       "      ,CONVERT(numeric(18,2),wm.cell_qty)* cast(\r\n"+
                       "      case when right(cmc.attr_value,1)='W' THEN left(cmc.attr_value,LEN(cmc.attr_value)-1) \r\n"+
                       "      else cmc.attr_value\r\n"+
                       "      end\r\n"+
                       "       as float)  EDGL\r\n"+
                       "       ,isnull(cast(cast(iv.[pmax]/NULLIF(cast(CONVERT(numeric(18,2),wm.cell_qty)* cast(\r\n"+
                       "        case when right(cmc.attr_value,1)='W' THEN left(cmc.attr_value,LEN(cmc.attr_value)-1) \r\n"+
                       "      else cmc.attr_value\r\n"+
                       "      end \r\n"+
                       "       as float) as FLOAT),0)*100 as numeric(18,2)) as varchar(50)),0)+'%' fff /*投入产出比*/\r\n"+
                       "      ,case when cmc.attr_code = 'crys_type' then cmc.attr_value end crys_type/*电池片类型*/\r\n"+
                       "     ,case when cmc.attr_code = 'cell_size' then cmc.attr_value end cell_size/*电池片效率档*/\r\n"+
                       "     --,CONVERT(int,wm.cell_qty)\r\n"+
                       "      ,a.[wks_id] hj_wks_id\r\n"+
                       "  FROM[mes_main].[dbo].[assembly_status]\r\n"+
                       "        ast\r\n"+
                       "left join[mes_level2_iface].[dbo].[iv]\r\n"+
                       "        iv\r\n"+
                       "on ast.[serial_nbr]=iv.[serial_nbr]\r\n"+
                       "left join[mes_main].[dbo].[pack_pallets]\r\n"+
                       "        ppk\r\n"+
                       "on ast.[pallet_nbr]=ppk.[pallet_nbr]\r\n"+
                       "left join[mes_main].[dbo].[df_pallet_status]\r\n"+
                       "        dps\r\n"+
                       "on ppk.[pallet_status]=dps.[pallet_status]\r\n"+
                       "left join[mes_main].[dbo].[df_shift_type]\r\n"+
                       "        dst\r\n"+
                       "on ppk.[shift_type]=dst.[shift_type]\r\n"+
                       "left join[mes_main].[dbo].[config_power_group]\r\n"+
                       "        cpp\r\n"+
                       "on ppk.[power_grade_group_id]=cpp.[power_grade_group_id]\r\n"+
                       "LEFT join mes_main.dbo.trace_componnet_lot \r\n"+
                       "        ab\r\n"+
                       "on ab.serial_nbr = ast.serial_nbr and ab.part_type = 'CELL'\r\n"+
                       "--left join[mes_main].[dbo].[assembly_basis]\r\n"+
                       "--        ab\r\n"+
                       "--on ast.[serial_nbr]=ab.[serial_nbr]\r\n"+
                       "left join[mes_main].[dbo].[config_mat_attr]\r\n"+
                       "        cmc\r\n"+
                       "on  ab.part_nbr=cmc.[part_nbr] and cmc.attr_code = 'cell_uop'\r\n"+
                       "left join[mes_main].[dbo].[config_mat_attr]\r\n"+
                       "        color\r\n"+
                       "on ab.part_nbr=color.[part_nbr] and color.attr_code = 'cell_color'\r\n"+
                       "left join[mes_main].[dbo].[config_mat_attr]\r\n"+
                       "        grade\r\n"+
                       "on  ab.part_nbr=grade.[part_nbr] and grade.attr_code = 'cell_grade'\r\n"+
                       "left join[mes_main].[dbo].[config_mat_attr]\r\n"+
                       "        type\r\n"+
                       "on  ab.part_nbr=type.[part_nbr] and type.attr_code = 'cell_type'\r\n"+
                       "left join[mes_main].[dbo].[config_mat_attr]\r\n"+
                       "        eff\r\n"+
                       "on  ab.part_nbr=eff.[part_nbr] and eff.attr_code = 'cell_eff'\r\n"+
                       "left join[mes_level4_iface].[dbo].[master_supplier]\r\n"+
                       "        ms\r\n"+
                       "on ab.supplier_code=ms.[supplier_code]\r\n"+
                       "left join[mes_main].[dbo].[config_products]\r\n"+
                       "        cp\r\n"+
                       "on ppk.[product_code]=cp.[product_code]\r\n"+
                       "left join[mes_main].[dbo].[wo_mfg]\r\n"+
                       "        wm\r\n"+
                       "on ast.[workorder]=wm.[workorder]\r\n" +
                       "left join [wh].[dbo].[tcontainerpallet] \r\n" +
                       "        PG \r\n" +
                       "ON PG.palletno = ppk.pallet_nbr\r\n" +
                       "--left join[mes_main].[dbo].[config_mat_eva]\r\n"+
                       "        --cmeva\r\n"+
                       "--on ab.[eva_part_nbr]=cmeva.[part_nbr]\r\n"+
                       "--left join[mes_main].[dbo].[config_mat_bks]\r\n"+
                       "       --cmbks\r\n"+
                       "--on ab.[cell_part_nbr]=cmbks.[part_nbr]\r\n"+
                       "--left join[mes_main].[dbo].[config_mat_glass]\r\n"+
                       "       --cmglass\r\n"+
                       "--on ab.glass_part_nbr=cmglass.part_nbr\r\n"+
                       "--left join[mes_main].[dbo].[config_mat_frame]\r\n"+
                       "        --cmframe\r\n"+
                       "--on ab.frame_part_nbr=cmframe.part_nbr\r\n"+
                       "--left join[mes_main].[dbo].[config_mat_jbox]\r\n"+
                       "        --cmjbox\r\n"+
                       "--on ab.jbox_part_nbr=cmjbox.part_nbr\r\n"+
                       "left join wh.dbo.tcontainerpallet wh\r\n"+
                       "on ast.pallet_nbr =wh.palletno\r\n"+
                       "left join [mes_main].[dbo].[trace_workstation_visit] a\r\n"+
                       "on ast.[serial_nbr]=a.[serial_nbr] and a.wks_id like '%HJJ%'\r\n"+
                       "where 1=1 and iv.[pmax] is not null " + whereSql;

                // No parameters are passed, because the filter values are part of the SQL text
                // built above.
                var list = db.DynamicListFromSql(sql, null);
                // The rows are copied into a List before db is disposed at the end of the using
                // block.
                return list.ToList();

            }

        }

        //衰减数据报表：实测值，列同 QueryData2 前 14 列，不作改动
        public List<dynamic> QueryDataFake(string lot, string wo, string bt, string et, string workshop, string pallet_nbr, string sale_order, string containerno, string check_nbr)
        {
            // The context lives only for this call. The query text and rd.Param are both built
            // before it is used at the return line.
            using (var db = new mesModel())
            {
                // rd is used twice: its And/In calls contribute condition text with placeholders
                // such as @bt, and its Param property supplies the values at execution. Both must
                // come from this same instance for the placeholders to line up with their values.
                var rd = new SelvaNor.DAL.ReportDal();
                // The joins match QueryData2's inner query: iv, assembly_status and wo_mfg are
                // inner-joined, and the pallet and container tables are left-joined. The begin and
                // end dates are handled by separate calls rather than nesting et under bt.
                // Workshop stays a prefix match because the SQL itself appends '%' to @workshop.
                // lot is matched against iv.serial_nbr through rd.In. Rows sort by the last two
                // characters of bz.pallet_nbr.
                string sql = @"select ab.product_code, sm.power_grade, convert(varchar(100), iv.wks_visit_date, 120) as wks_visit_date, iv.wks_id, pg.containerno, bz.pallet_nbr,
  iv.serial_nbr, iv.pmax, iv.isc, iv.voc, iv.ipm, iv.vpm, iv.ff, sm.current_grade
  from mes_level2_iface.dbo.iv iv
  inner join mes_main.dbo.assembly_status sm on iv.serial_nbr = sm.serial_nbr
  inner join mes_main.dbo.wo_mfg wm on sm.workorder = wm.workorder
  left join mes_main.dbo.assembly_basis ab on ab.serial_nbr = sm.serial_nbr
  left join mes_main.dbo.pack_pallets bz on bz.pallet_nbr = sm.pallet_nbr
  left join wh.dbo.tcontainerpallet pg on pg.palletno = bz.pallet_nbr
  where 1=1" + rd.And("iv.wks_visit_date >= @bt", "bt", bt) + rd.And("iv.wks_visit_date <= @et", "et", et)
                    + rd.And("wm.area_code like @workshop + '%'", "workshop", workshop) + rd.And("wm.workorder = @wo", "wo", wo) + rd.In("iv.serial_nbr", "lot", lot)
                    + rd.And("bz.pallet_nbr = @pallet_nbr", "pallet_nbr", pallet_nbr) + rd.And("wm.sale_order = @sale_order", "sale_order", sale_order)
                    + rd.And("pg.containerno = @containerno", "containerno", containerno) + rd.And("bz.check_nbr = @check_nbr", "check_nbr", check_nbr)
                    + " order by right(bz.pallet_nbr, 2)";
                // Unlike the other two methods, this one passes rd.Param so the placeholders in
                // the text receive their values.
                return db.DynamicListFromSql(sql, rd.Param).ToList();
            }
        }
    }
}
