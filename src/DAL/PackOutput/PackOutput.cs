/*
 * Runs read-only report queries that join per-module assembly status with IV test results, pallet
 * packing, work orders, cell material data and the warehouse container-pallet table. QueryInfo2,
 * QueryInfo and QueryDetailInfo each take the same eight optional filters and build their WHERE
 * clause the same way. Each filter value is added to the SQL text as a quoted literal, or as a
 * quoted list, through SqlText or SqlList. Every public method opens its own mesModel context,
 * runs its SQL text with no parameters and returns the rows as dynamic objects. The class holds no
 * fields, so calls share no state and can come in any order.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using Dapper;
using Warehouse.Models.mesModel;
using System.Data.Common;
using MySql.Data.MySqlClient;
using System.Data;

namespace Warehouse.DAL.PackOutput
{
	/// <summary>
	/// Stateless query holder; each method creates and disposes its own database context, so an
	/// instance carries nothing between calls.
	/// </summary>
	public class PackOutput
	{
		/// <summary>
		/// Makes a value usable inside a single-quoted SQL literal by doubling each embedded quote,
		/// so O'Brien becomes O''Brien; null passes through as null.
		/// </summary>
		private static string SqlText(string value)
		{
			return value == null ? null : value.Replace("'", "''");
		}

		/// <summary>
		/// Turns a comma-separated string into the body of an SQL IN list: each piece is trimmed of
		/// spaces, then of surrounding single quotes, then escaped and re-quoted.
		/// </summary>
		private static string SqlList(string values)
		{
			// Example: " P1, 'P2' " gives 'P1','P2'. An empty piece, as in "A,,B", becomes '' and
			// stays in the list. A null argument would throw on Split, but every caller checks
			// IsNullOrEmpty first.
			return string.Join(",", values.Split(',').Select(v => "'" + SqlText(v.Trim().Trim('\'')) + "'"));
		}

		/// <summary>
		/// Wide per-module export with material traceability: supplier, specification and lot of
		/// each EVA, backsheet, glass, junction box and frame part, read through assembly_basis.
		/// Unlike the other two filtered queries, it does not require a pallet number, so modules
		/// not yet on a pallet can appear.
		/// </summary>
		public List<dynamic> QueryInfo2( string workshop , string bt,string et,string lot,string container,string pallet ,string check , string workorder ){
			// The context lives only for this call; the rows are fully read by ToList before the
			// using block disposes it.
			using (var db = new Warehouse.Models.mesModel.mesModel())
            {
				
				// Every table is LEFT joined to assembly_status, so missing test or packing data
				// leaves nulls rather than dropping the module. A filter on a joined column
				// (area_code, pack_date, containerno, check_nbr, workorder) still removes rows
				// whose join found nothing. A filter is skipped when its value is null, empty or
				// exactly two single quotes (''). bt and et bound pack_date inclusively, and
				// container, pallet and lot accept comma-separated lists. Measured IV values are
				// cast to numeric(18,2). fff is pmax over cell_qty times cell_uop after stripping
				// any W, for example 300 / (60 × 5) = 1.0.
				var sql = @"SELECT ast.[pallet_nbr]/*托盘编码*/
,wh.containerno as container_nbr/*柜号*/
      ,ast.[serial_nbr] /*组件序列号*/
      ,ast.[workorder]/*工单号*/
      ,wm.sale_order
      ,ast.[power_grade]/*功率档位*/
      ,ast.current_grade/*电流档位*/
       ,ast.[product_code]/*装配件号*/
       ,ast.[el_grade]/*EL等级*/
       ,ast.exterior_grade
      ,ast.[final_grade]/*外观等级*/
      ,iv.wks_id
      ,CONVERT(varchar(100), ppk.[pack_date], 120) as pack_date/*封箱时间*/
       ,cpp.[descriptions]/*功率组*/
       ,dps.[pallet_status_desc]/*托盘状态*/
        ,dst.[descriptions] shift_type/*班次*/
          , cast(iv.[pmax] as numeric(18,2)) pmax
      ,cast(iv.[voc] as numeric(18,2)) voc
      ,cast(iv.[isc] as numeric(18,2)) isc
      ,cast(iv.[ff] as numeric(18,2)) ff
      ,cast(iv.[vpm] as numeric(18,2)) vpm
      ,cast(iv.[ipm] as numeric(18,2)) ipm
      ,cast(iv.[rs] as numeric(18,2)) rs
      ,cast(iv.[rsh] as numeric(18,2)) rsh
      ,cast(iv.[eff] as numeric(18,2)) eff
      ,cast(iv.[env_temp] as numeric(18,2)) env_temp
      ,cast(iv.[surf_temp] as numeric(18,2)) surf_temp
      ,cast(iv.[temp] as numeric(18,2)) temp
      ,iv.[ivfile_path] ivfile_path
     ,ast.[pack_seq]
     ,ppk.[check_nbr]
     ,ms.[descriptions] as cell_supplier/*电池片供应商*/
     ,cmc.cell_color_desc
     ,cmc.cell_type_desc
     ,'' /*电池片档位*/
      ,[cell_uop] /*电池片效率*/
      ,iv.[pmax]/(cast(REPLACE(cp.[cell_qty],'W','') as  float)*cast(REPLACE([cell_uop],'W','') as  float)) fff /*转换效率*/
      --,cp.[cell_qty]
      ,ab.[eva_supplier_code]/*EVA供应商*/
      ,cmeva.[eva_thickness] /*EVA规格*/
      ,ab.[eva_lot_nbr]/*EVA批号*/
       ,ab.[bks_supplier_code]/*背板供应商*/
       ,cmbks.[bks_thickness] /*bks规格*/
      ,ab.[bks_lot_nbr]/*背板批号*/
      ,ab.[glass_supplier_code]/*玻璃供应商*/
      ,cmglass.glass_thickness_desc /*玻璃规格*/
      ,ab.[glass_lot_nbr]/*电池批号*/
      ,ab.[jbox_supplier_code]/*接线盒供应商*/
      ,cmjbox.jbox_model_desc/*型材规格*/
      ,ab.[jbox_lot_nbr]/*接线盒批号*/
      ,ab.[frame_supplier_code]/*型材供应商*/
      ,cmframe.frame_thickness_desc/*型材规格*/
      ,ab.[frame_lot_nbr]/*型材批号*/
      ,wm.[customer]
      ,ppk.[product_code_original]
      --,ppk.container_nbr as batch
      ,CONVERT(varchar(100),iv.wks_visit_date, 120) as wks_visit_date /*测试时间*/
  FROM[mes_main].[dbo].[assembly_status]
        ast
left join[mes_level2_iface].[dbo].[iv]
        iv
on ast.[serial_nbr]=iv.[serial_nbr]
left join[mes_main].[dbo].[pack_pallets]
        ppk
on ast.[pallet_nbr]=ppk.[pallet_nbr]
left join[mes_main].[dbo].[df_pallet_status]
        dps
on ppk.[pallet_status]=dps.[pallet_status]
left join[mes_main].[dbo].[df_shift_type]
        dst
on ppk.[shift_type]=dst.[shift_type]
left join[mes_main].[dbo].[config_power_group]
        cpp
on ppk.[power_grade_group_id]=cpp.[power_grade_group_id]
left join[mes_main].[dbo].[assembly_basis]
        ab
on ast.[serial_nbr]=ab.[serial_nbr]
left join[mes_main].[dbo].[config_mat_cell]
        cmc
on  ab.[cell_part_nbr]=cmc.[part_nbr]
left join[mes_level4_iface].[dbo].[master_supplier]
        ms
on ab.[cell_supplier_code]=ms.[supplier_code]
left join[mes_main].[dbo].[config_products]
        cp
on ab.[product_code]=cp.[product_code]
left join[mes_main].[dbo].[wo_mfg]
        wm
on ast.[workorder]=wm.[workorder]
left join[mes_main].[dbo].[config_mat_eva]
        cmeva
on ab.[eva_part_nbr]=cmeva.[part_nbr]
left join[mes_main].[dbo].[config_mat_bks]
        cmbks
on ab.[bks_part_nbr]=cmbks.[part_nbr]
left join[mes_main].[dbo].[config_mat_glass]
        cmglass
on ab.glass_part_nbr=cmglass.part_nbr
left join[mes_main].[dbo].[config_mat_frame]
        cmframe
on ab.frame_part_nbr=cmframe.part_nbr
left join[mes_main].[dbo].[config_mat_jbox]
        cmjbox
on ab.jbox_part_nbr=cmjbox.part_nbr
left join wh.dbo.tcontainerpallet wh
on ast.pallet_nbr =wh.palletno
where 1=1 " + (string.IsNullOrEmpty(workshop)|| workshop == "''"? "" :" AND wm.area_code='"+ SqlText(Convert.ToString(workshop)) +"'" )
 + (string.IsNullOrEmpty(bt)|| bt == "''"? "" :" AND ppk.[pack_date]>='"+ SqlText(Convert.ToString(bt)) +"'" )
 + (string.IsNullOrEmpty(et)|| et =="''"? "" :" AND ppk.[pack_date]<='"+ SqlText(Convert.ToString(et)) +"'" )
 + (string.IsNullOrEmpty(container)|| container =="''"? "" :" and wh.containerno in ( " + SqlList(Convert.ToString(container)) + " )" )
 + (string.IsNullOrEmpty(pallet)|| pallet =="''"? "" :" and ast.[pallet_nbr] in ( " + SqlList(Convert.ToString(pallet)) + " ) ")
 + (string.IsNullOrEmpty(lot)|| lot =="''"? "" :" AND ast.[serial_nbr] in ( " + SqlList(Convert.ToString(lot)) + " )" )
 + (string.IsNullOrEmpty(check)|| check =="''"? "" :" AND ppk.[check_nbr]='" + SqlText(Convert.ToString(check)) + "'" )
 + (string.IsNullOrEmpty(workorder) || workorder =="''"? "" :" AND wm.workorder='" + SqlText(Convert.ToString(workorder)) + "'" );
							
				 // The SQL is sent as one finished string; the null argument means no separate
				 // parameter values are passed.
				 var row = db.DynamicListFromSql( sql ,null);
				 // ToList materializes the rows while the context is still open.
				 return row.ToList();
            }
		}
		/// <summary>
		/// Summary export per packed module: container, pallet, work order, grades, raw IV readings
		/// and cell attributes, read through trace_componnet_lot instead of assembly_basis. Rows
		/// are limited to modules that have a pallet number.
		/// </summary>
		public List<dynamic> QueryInfo( string workshop , string bt,string et,string lot,string container,string pallet ,string check , string workorder ){
			// A new context is opened per call and disposed once the list has been built.
			using (var db = new Warehouse.Models.mesModel.mesModel())
            {
				
				// The five config_mat_attr joins each match a single attr_code, which turns
				// attribute rows into columns: cell_uop, cell_color, cell_grade, cell_type and
				// cell_eff. Each CASE yields the attribute value only when its join found a row,
				// and NULL otherwise. A module with several CELL lot rows, or a part with several
				// rows for one attribute, produces one output row per combination. IV values come
				// back unrounded, and surf_temp is returned under the name tmod. Filters work as
				// in QueryInfo2, added after the fixed pallet_nbr IS NOT NULL condition.
				var sql = @"SELECT 
        wh.containerno as container_nbr/*柜号*/
        ,ast.[pallet_nbr]/*托盘编码*/
        ,ast.[pack_seq]/*包装顺序*/
      ,ast.[workorder]/*工单号*/
      ,wm.sale_order
      ,ast.[serial_nbr] /*组件序列号*/
      ,CONVERT(varchar(100), ppk.[pack_date], 120) as pack_date/*封箱时间*/
      ,CONVERT(varchar(100),iv.wks_visit_date, 120) as wks_visit_date /*测试时间*/
      ,iv.wks_id/*测试机台*/
      ,ast.[power_grade]/*功率档位*/
      ,ast.current_grade/*电流档位*/
      --,ast.[product_code]/*装配件号*/
       ,ast.[el_grade]/*EL等级*/
       ,ast.exterior_grade/*外观等级*/
      ,ast.[final_grade]/*最终等级*/
       --,cpp.[descriptions]/*功率组*/
        --,dst.[descriptions] shift_type/*班次*/
          --, cast(iv.[pmax] as numeric(18,2)) pmax
        --, round(iv.[pmax] ,2) pmax
        ,iv.[pmax]
       --,round(iv.[ff] ,2) ff
        ,iv.[ff]
      --,round(iv.[voc] ,2) voc
        ,iv.[voc]
      --,round(iv.[isc] ,2) isc
        ,iv.[isc]
      --,round(iv.[vpm] ,2) vpm
        ,iv.[vpm]
      --,round(iv.[ipm] ,2) ipm
        ,iv.[ipm]
      --,round(iv.[rs] ,2) rs
        ,iv.[rs]
      --,round(iv.[rsh] ,2) rsh
        ,iv.[rsh]
        ,iv.[eff]
      --,cast(iv.[eff] as numeric(18,2)) eff
      --,round(iv.[env_temp] ,2) env_temp
        ,iv.[env_temp]
      --,cast(iv.[surf_temp] as numeric(18,2)) surf_temp
      --,cast(iv.[temp] as numeric(18,2)) temp
      --,cast(iv.[ivfile_path] as numeric(18,2)) ivfile_path
     --,round(iv.[surf_temp] ,2) tmod
        ,iv.[surf_temp] tmod
     ,ms.[descriptions] as cell_supplier/*电池片供应商*/
     --,ppk.[check_nbr]
     ,case when cmc.attr_code = 'cell_uop' then cmc.attr_value end cell_uop/*单片功率*/
     ,case when color.attr_code = 'cell_color' then color.attr_value end cell_color/*电池颜色*/
     ,case when grade.attr_code = 'cell_grade' then grade.attr_value end cell_grade/*电池片等级*/
     ,case when type.attr_code = 'cell_type' then type.attr_value end cell_type/*电池片类型*/
     ,case when eff.attr_code = 'cell_eff' then eff.attr_value end cell_eff/*电池片效率档*/
      --,iv.[pmax]/(cast(REPLACE(cp.[cell_qty],'W','') as  float)*cast(REPLACE([cell_uop],'W','') as  float)) fff /*转换效率*/
      --,cp.[cell_qty]
      --,ppk.container_nbr as batch
      ,dps.[pallet_status_desc]/*托盘状态*/
  FROM[mes_main].[dbo].[assembly_status]
        ast
left join[mes_level2_iface].[dbo].[iv]
        iv
on ast.[serial_nbr]=iv.[serial_nbr]
left join[mes_main].[dbo].[pack_pallets]
        ppk
on ast.[pallet_nbr]=ppk.[pallet_nbr]
left join[mes_main].[dbo].[df_pallet_status]
        dps
on ppk.[pallet_status]=dps.[pallet_status]
left join[mes_main].[dbo].[df_shift_type]
        dst
on ppk.[shift_type]=dst.[shift_type]
left join[mes_main].[dbo].[config_power_group]
        cpp
on ppk.[power_grade_group_id]=cpp.[power_grade_group_id]
LEFT join mes_main.dbo.trace_componnet_lot 
        ab
on ab.serial_nbr = ast.serial_nbr and ab.part_type = 'CELL'
--left join[mes_main].[dbo].[assembly_basis]
--        ab
--on ast.[serial_nbr]=ab.[serial_nbr]
left join[mes_main].[dbo].[config_mat_attr]
        cmc
on  ab.part_nbr=cmc.[part_nbr] and cmc.attr_code = 'cell_uop'
left join[mes_main].[dbo].[config_mat_attr]
        color
on ab.part_nbr=color.[part_nbr] and color.attr_code = 'cell_color'
left join[mes_main].[dbo].[config_mat_attr]
        grade
on  ab.part_nbr=grade.[part_nbr] and grade.attr_code = 'cell_grade'
left join[mes_main].[dbo].[config_mat_attr]
        type
on  ab.part_nbr=type.[part_nbr] and type.attr_code = 'cell_type'
left join[mes_main].[dbo].[config_mat_attr]
        eff
on  ab.part_nbr=eff.[part_nbr] and eff.attr_code = 'cell_eff'
left join[mes_level4_iface].[dbo].[master_supplier]
        ms
on ab.supplier_code=ms.[supplier_code]
left join[mes_main].[dbo].[config_products]
        cp
on ppk.[product_code]=cp.[product_code]
left join[mes_main].[dbo].[wo_mfg]
        wm
on ast.[workorder]=wm.[workorder]
--left join[mes_main].[dbo].[config_mat_eva]
        --cmeva
--on ab.[eva_part_nbr]=cmeva.[part_nbr]
--left join[mes_main].[dbo].[config_mat_bks]
       --cmbks
--on ab.[cell_part_nbr]=cmbks.[part_nbr]
--left join[mes_main].[dbo].[config_mat_glass]
       --cmglass
--on ab.glass_part_nbr=cmglass.part_nbr
--left join[mes_main].[dbo].[config_mat_frame]
        --cmframe
--on ab.frame_part_nbr=cmframe.part_nbr
--left join[mes_main].[dbo].[config_mat_jbox]
        --cmjbox
--on ab.jbox_part_nbr=cmjbox.part_nbr
left join wh.dbo.tcontainerpallet wh
on ast.pallet_nbr =wh.palletno
where 1=1 and ast.pallet_nbr is not null" 
+ (string.IsNullOrEmpty(workshop)|| workshop == "''"? "" :" AND wm.area_code='"+ SqlText(Convert.ToString(workshop)) +"'" )
 + (string.IsNullOrEmpty(bt)|| bt == "''"? "" :" AND ppk.[pack_date]>='"+ SqlText(Convert.ToString(bt)) +"'" )
 + (string.IsNullOrEmpty(et)|| et =="''"? "" :" AND ppk.[pack_date]<='"+ SqlText(Convert.ToString(et)) +"'" )
 + (string.IsNullOrEmpty(container)|| container =="''"? "" :" and wh.containerno in ( " + SqlList(Convert.ToString(container)) + " )" )
 + (string.IsNullOrEmpty(pallet)|| pallet =="''"? "" :" and ast.[pallet_nbr] in ( " + SqlList(Convert.ToString(pallet)) + " ) ")
 + (string.IsNullOrEmpty(lot)|| lot =="''"? "" :" AND ast.[serial_nbr] in ( " + SqlList(Convert.ToString(lot)) + " )" )
 + (string.IsNullOrEmpty(check)|| check =="''"? "" :" AND ppk.[check_nbr]='" + SqlText(Convert.ToString(check)) + "'" )
 + (string.IsNullOrEmpty(workorder) || workorder =="''"? "" :" AND wm.workorder='" + SqlText(Convert.ToString(workorder)) + "'" );
							
				 // The statement runs with no parameter values; every filter is already written
				 // into the text.
				 var row = db.DynamicListFromSql( sql ,null);
				 // Enumeration finishes here, before the context is disposed.
				 return row.ToList();
            }
		}
		/// <summary>
		/// Narrow electrical detail per packed module: pallet, serial number, voc, isc, pmax, vpm,
		/// ipm, ff as a percentage and test time. It keeps the same joins and filters as QueryInfo,
		/// so the row set is the same even though most joined columns are not selected.
		/// </summary>
		public List<dynamic> QueryDetailInfo( string workshop , string bt,string et,string lot,string container,string pallet ,string check , string workorder ){
			// As in the other queries, the context is scoped to this single read.
			using (var db = new Warehouse.Models.mesModel.mesModel())
            {
				
				// ff is scaled by 100, turned into text and cut two characters past the decimal
				// point, then cast back to float. This truncates instead of rounding: for ff
				// 0.78456 the text 78.456 becomes 78.45. Joins to the attribute, supplier and
				// power-group tables are kept even though none of their columns are selected. A
				// join that matches more than one row still multiplies the output rows, so this
				// list stays in step with QueryInfo.
				var sql = @"SELECT 
       ast.[pallet_nbr]/*托盘编码*/
      ,ast.[serial_nbr] /*组件序列号*/
      --,round(iv.[voc] ,2) voc
        ,iv.[voc]
      --,round(iv.[isc] ,2) isc
        ,iv.[isc]
        ,iv.[pmax]
      --,round(iv.[vpm] ,2) vpm
        ,iv.[vpm]
      --,round(iv.[ipm] ,2) ipm
        ,iv.[ipm]
      ,cast(substring(cast(iv.[ff]*100.00 as varchar(10)),1,charindex('.',iv.[ff]*100.00)+2) as float) as ff
      ,CONVERT(varchar(100),iv.wks_visit_date, 120) as wks_visit_date /*测试时间*/
  FROM[mes_main].[dbo].[assembly_status]
        ast
left join[mes_level2_iface].[dbo].[iv]
        iv
on ast.[serial_nbr]=iv.[serial_nbr]
left join[mes_main].[dbo].[pack_pallets]
        ppk
on ast.[pallet_nbr]=ppk.[pallet_nbr]
left join[mes_main].[dbo].[df_pallet_status]
        dps
on ppk.[pallet_status]=dps.[pallet_status]
left join[mes_main].[dbo].[df_shift_type]
        dst
on ppk.[shift_type]=dst.[shift_type]
left join[mes_main].[dbo].[config_power_group]
        cpp
on ppk.[power_grade_group_id]=cpp.[power_grade_group_id]
LEFT join mes_main.dbo.trace_componnet_lot 
        ab
on ab.serial_nbr = ast.serial_nbr and ab.part_type = 'CELL'
--left join[mes_main].[dbo].[assembly_basis]
--        ab
--on ast.[serial_nbr]=ab.[serial_nbr]
left join[mes_main].[dbo].[config_mat_attr]
        cmc
on  ab.part_nbr=cmc.[part_nbr] and cmc.attr_code = 'cell_uop'
left join[mes_main].[dbo].[config_mat_attr]
        color
on ab.part_nbr=color.[part_nbr] and color.attr_code = 'cell_color'
left join[mes_main].[dbo].[config_mat_attr]
        grade
on  ab.part_nbr=grade.[part_nbr] and grade.attr_code = 'cell_grade'
left join[mes_main].[dbo].[config_mat_attr]
        type
on  ab.part_nbr=type.[part_nbr] and type.attr_code = 'cell_type'
left join[mes_main].[dbo].[config_mat_attr]
        eff
on  ab.part_nbr=eff.[part_nbr] and eff.attr_code = 'cell_eff'
left join[mes_level4_iface].[dbo].[master_supplier]
        ms
on ab.supplier_code=ms.[supplier_code]
left join[mes_main].[dbo].[config_products]
        cp
on ppk.[product_code]=cp.[product_code]
left join[mes_main].[dbo].[wo_mfg]
        wm
on ast.[workorder]=wm.[workorder]
--left join[mes_main].[dbo].[config_mat_eva]
        --cmeva
--on ab.[eva_part_nbr]=cmeva.[part_nbr]
--left join[mes_main].[dbo].[config_mat_bks]
       --cmbks
--on ab.[cell_part_nbr]=cmbks.[part_nbr]
--left join[mes_main].[dbo].[config_mat_glass]
       --cmglass
--on ab.glass_part_nbr=cmglass.part_nbr
--left join[mes_main].[dbo].[config_mat_frame]
        --cmframe
--on ab.frame_part_nbr=cmframe.part_nbr
--left join[mes_main].[dbo].[config_mat_jbox]
        --cmjbox
--on ab.jbox_part_nbr=cmjbox.part_nbr
left join wh.dbo.tcontainerpallet wh
on ast.pallet_nbr =wh.palletno
where 1=1 and  ast.[pallet_nbr] is not null" 
+ (string.IsNullOrEmpty(workshop)|| workshop == "''"? "" :" AND wm.area_code='"+ SqlText(Convert.ToString(workshop)) +"'" )
 + (string.IsNullOrEmpty(bt)|| bt == "''"? "" :" AND ppk.[pack_date]>='"+ SqlText(Convert.ToString(bt)) +"'" )
 + (string.IsNullOrEmpty(et)|| et =="''"? "" :" AND ppk.[pack_date]<='"+ SqlText(Convert.ToString(et)) +"'" )
 + (string.IsNullOrEmpty(container)|| container =="''"? "" :" and wh.containerno in ( " + SqlList(Convert.ToString(container)) + " )" )
 + (string.IsNullOrEmpty(pallet)|| pallet =="''"? "" :" and ast.[pallet_nbr] in ( " + SqlList(Convert.ToString(pallet)) + " ) ")
 + (string.IsNullOrEmpty(lot)|| lot =="''"? "" :" AND ast.[serial_nbr] in ( " + SqlList(Convert.ToString(lot)) + " )" )
 + (string.IsNullOrEmpty(check)|| check =="''"? "" :" AND ppk.[check_nbr]='" + SqlText(Convert.ToString(check)) + "'" )
 + (string.IsNullOrEmpty(workorder) || workorder =="''"? "" :" AND wm.workorder='" + SqlText(Convert.ToString(workorder)) + "'" );
							
				 // The finished SQL string is sent with no parameter values.
				 var row = db.DynamicListFromSql( sql ,null);
				 // The rows are read into a list while the context is still open.
				 return row.ToList();
            }
		}
		
		/// <summary>
		/// Takes no filters and returns every column of the visit-type rows whose visit_type is one
		/// of four fixed codes, for example to fill a status choice list.
		/// </summary>
		public List<dynamic> QueryStatus(  ){
			// A short-lived context, disposed after the lookup.
			using (var db = new Warehouse.Models.mesModel.mesModel())
            {
				
				// The code list is fixed in the SQL text; a new visit type appears here only if
				// its code is added to the IN list.
				var sql = @"select * from [mes_main].[dbo].[df_wks_visit_type] vt
where vt.visit_type in ('M','H','RL','S')";
							
				 // There is no user input here, so no escaping is involved and no parameters are
				 // passed.
				 var row = db.DynamicListFromSql( sql ,null);
				 // The rows are returned in whatever order the database produces, since the query
				 // has no ORDER BY.
				 return row.ToList();
            }
		}
	}
}
