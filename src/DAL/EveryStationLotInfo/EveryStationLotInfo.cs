/*
 * Builds and runs a station pass-through report for modules. For each of nine stations it writes
 * one SQL branch that starts with a '+' header row carrying the station name, followed by one row
 * per serial number seen at that station. Station_capacity first turns the optional filters on
 * para into four WHERE fragments and then splices them into the branches. One fragment is shared
 * by the six workstation-visit branches, one each serves the IV and EL tables, and one serves
 * packing. A chosen Station runs a single branch, while no Station unions all nine. SqlText
 * escapes each filter value before it is spliced into the text.
 */
using System;
using System.Net.Http.Headers;
using System.Web;
using Warehouse.Models.mesModel;
using MySql.Data.MySqlClient;
using Dapper;

namespace Warehouse.DAL.EveryStationLotInfo
{
    public partial class EveryStationLotInfo
    {
        /// <summary>
        /// Returns whatever Extend.DynamicListFromSql yields for the assembled text. para is
        /// dynamic, so each member read here is bound at run time: checkEmpty, StartDTFlg,
        /// StartDateTime, EndDTFlg, EndDateTime, WorkShop, ModuleID, WorkOrder, Banci and Station.
        /// A member that para lacks fails when it is reached, not at build time.
        /// </summary>
        public dynamic Station_capacity(dynamic para)
        {
            // The mesModel instance is handed to the query helper and disposed when the using
            // block ends.
            using (mesModel md = new mesModel())
            {
                // s holds the final SQL text; both the Station switch and the else branch assign
                // it before it is used.
                string s;
                // s1 filters the six trace_workstation_visit branches, d1 the IV branch, e1 the EL
                // branch and p1 the packing branch. They are kept apart because packing filters on
                // pack_date and on its own area alias, and IV and EL have no shift to filter on.
                string s1 = "", d1 = "";
                string e1 = "", p1 = "";

                // When checkEmpty reports true, no conditions are built and each fragment becomes
                // only a row limit, which lands where the conditions would otherwise go.
                if (para.checkEmpty())
                {
                    s1 += "  limit 0,1 ";//焊接动态分页
                    d1 += "  limit 0,1 ";
                    e1 += "  limit 0,1 ";
                    p1 += "  limit 0,1 ";
                }
                else
                {
                    // The date bounds apply only when their flag is exactly "Y". The values go in
                    // as quoted text, so their format must be one the database can compare against
                    // the date columns.
                    if (para.StartDTFlg == "Y")
                    {
                        //开始时间
                        s1 += " and a.wks_visit_date >= '" + SqlText(para.StartDateTime) + "'  ";
                        d1 += " and a.wks_visit_date >= '" + SqlText(para.StartDateTime) + "'  ";
                        e1 += " and a.wks_visit_date >= '" + SqlText(para.StartDateTime) + "'  ";
                        // Packing is bounded by the module's pack_date from assembly_status, not
                        // by a station visit time.
                        p1 += " and a.pack_date >= '" + SqlText(para.StartDateTime) + "'  ";
                    }
                    if (para.EndDTFlg == "Y")
                    {
                        //结束时间
                        s1 += " and a.wks_visit_date <= '" + SqlText(para.EndDateTime) + "' ";
                        d1 += " and a.wks_visit_date  <= '" + SqlText(para.EndDateTime) + "'  ";
                        e1 += " and a.wks_visit_date  <= '" + SqlText(para.EndDateTime) + "'  ";
                        p1 += " and a.pack_date  <= '" + SqlText(para.EndDateTime) + "'  ";
                    }
                    // For example, WorkShop "W1" appends " and g.area_code = 'W1'" to s1, d1 and
                    // e1. Packing compares the area of the pallet's workstation instead, which has
                    // the alias c.
                    if (!string.IsNullOrEmpty(para.WorkShop))//车间
                    {
                        s1 += " and g.area_code = '" + SqlText(para.WorkShop) + "'    ";
                        d1 += " and g.area_code = '" + SqlText(para.WorkShop) + "'    ";
                        e1 += " and g.area_code = '" + SqlText(para.WorkShop) + "'    ";
                        //包装
                        p1 += " and c.area_code = '" + SqlText(para.WorkShop) + "'    ";
                    }
                    // The serial-number condition is the same in all four fragments because every
                    // branch aliases its module table as a.
                    if (!string.IsNullOrEmpty(para.ModuleID))//序列号
                    {
                        s1 += " and a.serial_nbr = '" + SqlText(para.ModuleID) + "'    ";
                        //iv
                        d1 += " and a.serial_nbr = '" + SqlText(para.ModuleID) + "'    ";
                        e1 += " and a.serial_nbr = '" + SqlText(para.ModuleID) + "'    ";
                        //包装 
                        p1 += " and a.serial_nbr = '" + SqlText(para.ModuleID) + "'    ";
                    }
                    if (!string.IsNullOrEmpty(para.WorkOrder))//工单
                    {


                        // Every query filters on b.workorder: assembly_status's, or in the packing
                        // query pack_pallets'.
                        s1 += " and b.workorder = '" + SqlText(para.WorkOrder) + "'    ";

                        d1 += " and b.workorder = '" + SqlText(para.WorkOrder) + "'    ";

                        e1 += " and b.workorder = '" + SqlText(para.WorkOrder) + "'    ";

                        p1 += " and b.workorder = '" + SqlText(para.WorkOrder) + "'    ";
                    }
                    // Shift filtering needs df_shift_type (alias h), and only the
                    // workstation-visit branches and the packing branch join it.
                    if (!string.IsNullOrEmpty(para.Banci))//班次
                    {
                        s1 += " and h.descriptions = '" + SqlText(para.Banci) + "'    ";
                        // IV and EL carry no shift, so 1=2 empties their detail rows; their '+'
                        // header rows still appear in the union.
                        d1 += " and 1=2   ";
                        e1 += " and 1=2   ";
                        p1 += " and h.descriptions = '" + SqlText(para.Banci) + "'    ";
                    }
                }
                // Each branch opens with a header row: EX '+', the station name, blank detail
                // columns, IsEx 'false' and RowCount 0. The detail rows fill the same ten
                // positions and leave the last two blank. Column names come from this first
                // SELECT, so the aliases in the detail SELECT are not used. The operator column is
                // the operator id and nickname joined by '|'. Grouping on every selected column
                // merges identical visit rows into one.
                string u1 = @" select '+' EX ,'焊接' 站点,'' 序列号,'' 操作人员,'' 车间,'' 班次,'' 设备,'' 过站时间,'false' IsEx,0 'RowCount'
                     union all
                     SELECT '' as 序号,'焊接' 站点, a.serial_nbr,a.operator+'|' + f.nickname as 操作人员
                     ,g.area_code,h.descriptions,a.wks_id ,a.wks_visit_date,'',''
                     FROM mes_main.dbo.trace_workstation_visit a
                     left join mes_main.dbo.assembly_status b
                     on a.serial_nbr = b.serial_nbr
                     left join mes_auth.dbo.df_user f
                     on a.operator = f.username
                     left join mes_main.dbo.config_workstation g
                     on a.wks_id = g.wks_id
                     left join mes_main.dbo.df_shift_type h
                     on a.shift_type = h.shift_type
                     where g.process_code = 'M10'" + s1 + "group by a.serial_nbr,a.operator,f.nickname,g.area_code,a.wks_id,a.wks_visit_date,h.descriptions";

                // Same shape as the branch above, differing only in station name and process code;
                // u3, u4, u5 and u8 follow the same pattern.
                string u2 = @" select '+' EX ,'叠层' 站点,'' 序列号,'' 操作人员,'' 车间,'' 班次,'' 设备,'' 过站时间,'false' IsEx,0 'RowCount'
                     union all
                     SELECT '' as 序号,'叠层' 站点, a.serial_nbr,a.operator+'|' + f.nickname as 操作人员
                     ,g.area_code,h.descriptions,a.wks_id ,a.wks_visit_date,'',''
                     FROM mes_main.dbo.trace_workstation_visit a
                     left join mes_main.dbo.assembly_status b
                     on a.serial_nbr = b.serial_nbr
                     left join mes_auth.dbo.df_user f
                     on a.operator = f.username
                     left join mes_main.dbo.config_workstation g
                     on a.wks_id = g.wks_id
                     left join mes_main.dbo.df_shift_type h
                     on a.shift_type = h.shift_type
                     where g.process_code = 'M15'" + s1 + "group by a.serial_nbr,a.operator,f.nickname,g.area_code,a.wks_id,a.wks_visit_date,h.descriptions";

                string u3 = @" select '+' EX ,'层压' 站点,'' 序列号,'' 操作人员,'' 车间,'' 班次,'' 设备,'' 过站时间,'false' IsEx,0 'RowCount'
                     union all
                     SELECT '' as 序号,'层压' 站点, a.serial_nbr,a.operator+'|' + f.nickname as 操作人员
                     ,g.area_code,h.descriptions,a.wks_id ,a.wks_visit_date,'',''
                     FROM mes_main.dbo.trace_workstation_visit a
                     left join mes_main.dbo.assembly_status b
                     on a.serial_nbr = b.serial_nbr
                     left join mes_auth.dbo.df_user f
                     on a.operator = f.username
                     left join mes_main.dbo.config_workstation g
                     on a.wks_id = g.wks_id
                     left join mes_main.dbo.df_shift_type h
                     on a.shift_type = h.shift_type
                     where g.process_code = 'N30'" + s1 + "group by a.serial_nbr,a.operator,f.nickname,g.area_code,a.wks_id,a.wks_visit_date,h.descriptions";

                string u4 = @" select '+' EX ,'装框' 站点,'' 序列号,'' 操作人员,'' 车间,'' 班次,'' 设备,'' 过站时间,'false' IsEx,0 'RowCount'
                     union all
                     SELECT '' as 序号,'装框' 站点, a.serial_nbr,a.operator+'|' + f.nickname as 操作人员
                     ,g.area_code,h.descriptions,a.wks_id ,a.wks_visit_date,'',''
                     FROM mes_main.dbo.trace_workstation_visit a
                     left join mes_main.dbo.assembly_status b
                     on a.serial_nbr = b.serial_nbr
                     left join mes_auth.dbo.df_user f
                     on a.operator = f.username
                     left join mes_main.dbo.config_workstation g
                     on a.wks_id = g.wks_id
                     left join mes_main.dbo.df_shift_type h
                     on a.shift_type = h.shift_type
                     where g.process_code = 'M45'" + s1 + "group by a.serial_nbr,a.operator,f.nickname,g.area_code,a.wks_id,a.wks_visit_date,h.descriptions";

                string u5 = @" select '+' EX ,'清洗' 站点,'' 序列号,'' 操作人员,'' 车间,'' 班次,'' 设备,'' 过站时间,'false' IsEx,0 'RowCount'
                     union all
                     SELECT '' as 序号,'清洗' 站点, a.serial_nbr,a.operator+'|' + f.nickname as 操作人员
                     ,g.area_code,h.descriptions,a.wks_id ,a.wks_visit_date,'',''
                     FROM mes_main.dbo.trace_workstation_visit a
                     left join mes_main.dbo.assembly_status b
                     on a.serial_nbr = b.serial_nbr
                     left join mes_auth.dbo.df_user f
                     on a.operator = f.username
                     left join mes_main.dbo.config_workstation g
                     on a.wks_id = g.wks_id
                     left join mes_main.dbo.df_shift_type h
                     on a.shift_type = h.shift_type
                     where g.process_code = 'N50'" + s1 + "group by a.serial_nbr,a.operator,f.nickname,g.area_code,a.wks_id,a.wks_visit_date,h.descriptions";

                // IV and EL rows come from their own tables, which have no operator or shift, so
                // those columns are blank and only the area is looked up. The 1=1 lets d1 and e1
                // start with " and".
                string u6 = @" select '+' EX ,'IV' 站点,'' 序列号,'' 操作人员,'' 车间,'' 班次,'' 设备,'' 过站时间,'false' IsEx,0 'RowCount' 
                      union all
                      SELECT '' as 序号,'IV' 站点, a.serial_nbr, '' as 操作人员 ,g.area_code,'' as banci,a.wks_id ,a.wks_visit_date,'',''
                      FROM mes_level2_iface.dbo.iv a
                      left join mes_main.dbo.assembly_status b
                      on a.serial_nbr = b.serial_nbr
                     left join mes_main.dbo.config_workstation g
                     on a.wks_id = g.wks_id
                     where 1=1" + d1;

                string u7 = @" select '+' EX ,'EL' 站点,'' 序列号,'' 操作人员,'' 车间,'' 班次,'' 设备,'' 过站时间,'false' IsEx,0 'RowCount' 
                      union all
                      SELECT '' as 序号,'EL' 站点, a.serial_nbr, '' as 操作人员 ,g.area_code,'' as banci,a.wks_id ,a.wks_visit_date,'',''
                      FROM mes_level2_iface.dbo.el a
                      left join mes_main.dbo.assembly_status b
                      on a.serial_nbr = b.serial_nbr
                     left join mes_main.dbo.config_workstation g
                     on a.wks_id = g.wks_id
                     where 1=1" + e1;

                string u8 = @" select '+' EX ,'全检' 站点,'' 序列号,'' 操作人员,'' 车间,'' 班次,'' 设备,'' 过站时间,'false' IsEx,0 'RowCount'
                     union all
                     SELECT '' as 序号,'全检' 站点, a.serial_nbr,a.operator+'|' + f.nickname as 操作人员
                     ,g.area_code,h.descriptions,a.wks_id ,a.wks_visit_date,'',''
                     FROM mes_main.dbo.trace_workstation_visit a
                     left join mes_main.dbo.assembly_status b
                     on a.serial_nbr = b.serial_nbr
                     left join mes_auth.dbo.df_user f
                     on a.operator = f.username
                     left join mes_main.dbo.config_workstation g
                     on a.wks_id = g.wks_id
                     left join mes_main.dbo.df_shift_type h
                     on a.shift_type = h.shift_type
                     where g.process_code = 'N60'" + s1 + "group by a.serial_nbr,a.operator,f.nickname,g.area_code,a.wks_id,a.wks_visit_date,h.descriptions";

                // Packing rows start from assembly_status and link to pack_pallets by pallet
                // number. Area and shift come from the pallet's workstation and shift type, and
                // only pallets whose pallet_status compares above '0' as text are kept. The
                // grouping also covers pallet number, work order and product code, so a serial
                // appears once per distinct combination of these.
                string u9 = @"select '+' EX ,'包装' 站点,'' 序列号,'' 操作人员,'' 车间,'' 班次,'' 设备,'' 过站时间,'false' IsEx,0 'RowCount'
                      union all
                     SELECT '' as 序号,'包装' 站点, a.serial_nbr,'' as 操作人员 ,c.area_code,h.descriptions,b.wks_id ,a.pack_date,'',''
                                  FROM[mes_main].[dbo].[assembly_status] a
                              left join mes_main.dbo.pack_pallets b
                                   on a.pallet_nbr = b.pallet_nbr
                                   left join mes_main.dbo.config_workstation c
                                   on b.wks_id = c.wks_id
                                    left join mes_main.dbo.df_shift_type h

                                    on b.shift_type = h.shift_type
                                   where b.pallet_status > '0'" + p1 + @"
                                   group by b.wks_id,c.area_code ,a.serial_nbr,a.pallet_nbr,a.workorder,a.product_code,a.pack_date,h.descriptions";

                // Station picks one branch by its process code; the IV and EL branches have no
                // case here and are reached only through the full union.
                if (!string.IsNullOrEmpty(para.Station))
                {
                    switch (para.Station)
                    {
                        case "M10":
                            s = u1;
                            break;
                        case "M15":
                            s = u2;
                            break;
                        case "N30":
                            s = u3;
                            break;
                        case "M45":
                            s = u4;
                            break;
                        case "N50":
                            s = u5;
                            break;
                        case "N60":
                            s = u8;
                            break;
                        case "P100":
                            s = u9;
                            break;
                        // Any value not listed above runs the first branch.
                        default:
                            s = u1;
                            break;
                    }

                }
                else
                {
                    // With no Station, all nine branches are combined; the column names of the
                    // whole result come from the header SELECT of u1.
                    s = u1 + " union all " + u2 + " union all " + u3 + " union all " + u4 + " union all "
                    + u5 + " union all " + u6 + " union all " + u7 + " union all " + u8 + " union all " + u9;
                }


                // The text is sent without parameters, since every filter value has already been
                // inlined through SqlText.
                var Data = Extend.DynamicListFromSql(md, s, null);

                return Data;
            }
        }

        /// <summary>
        /// Converts value to text and doubles each single quote so the value stays inside its
        /// surrounding quoted literal; for example, A'1 becomes A''1.
        /// </summary>
        private static string SqlText(object value)
        {
            // Convert.ToString turns null into an empty string, so a null value becomes '' in the
            // SQL.
            return Convert.ToString(value).Replace("'", "''");
        }
    }
}
