/*
 * Reads and updates module (serial-numbered assembly) records in the mes_main SQL Server database
 * and returns every result as a DataTable. Each public operation is a pair: a method that builds
 * the SQL text and a DT method that runs it through the shared static dbhelp with named parameters
 * created by Param. The read queries turn the single-letter serial_status code into a Chinese
 * label. The hold operation sets a module's status to H, and a separate call writes a qc_visit
 * row. The defect operations load active defect groups, then the defect types of one group, then
 * insert a defects row.
 */
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Configuration;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;

namespace Warehouse.DAL.AppDal
{
    //控制模块信息查询Dal层
    public class ModuleInfoCheckDal
    {
        //数据库连接字符串
        private static DbUtility dbhelp = new DbUtility(ConfigurationManager.ConnectionStrings["mesConn"].ToString(), DbProviderType.SqlServer);

        //生成参数，空值按空字符串处理
        private static DbParameter Param(string name, object value)
        {
            // Every parameter is sent as a string: null becomes an empty string instead of DBNull,
            // and other values use ToString, so an int 3 is sent as "3".
            return new SqlParameter(name, value == null ? "" : value.ToString());
        }

        //控制模块信息DT
        public DataTable ModuleInfoDT(string serial)
        {
            string sql = SeachModuleSql(serial);
            // The serial is never joined into the SQL text; it only reaches the query as @serial.
            DataTable dt = dbhelp.ExecuteDataTable(sql, new List<DbParameter> { Param("@serial", serial) });
            return dt;
        }

        //sql语句
        public string SeachModuleSql(string serial)
        {
            // The CASE has no ELSE branch, so any status code other than G, H, P, R or S gives a
            // NULL descriptions value.
            string sql = @"
                        select 
                        case
                        when a.serial_status = 'G' then '合格'
                        when a.serial_status = 'H' then '扣留'
                        when a.serial_status = 'P' then '待返'
                        when a.serial_status = 'R' then '已返'
                        when a.serial_status = 'S' then '报废'
                        end descriptions
                        ,c.OEMcustomer
                        --,a.workorder
                        ,a.exterior_grade,a.el_grade,a.final_grade
                        from [mes_main].[dbo].[assembly_status] a
                        left join [mes_main].[dbo].[df_serial_status] b
                        on a.serial_status = b.serial_status
                        left join [mes_main].[dbo].[wo_mfg] c
                        on a.workorder = c.workorder
                        where serial_nbr = @serial";
            return sql;
        }

        //模块信息展开查看Dt
        public DataTable ModuleInfoTwoDT(string serial)
        {
            string sql = SeachModuleTwoSql(serial);
            DataTable dt = dbhelp.ExecuteDataTable(sql, new List<DbParameter> { Param("@serial", serial) });
            return dt;
        }

        //模块信息展开查看sql
        public string SeachModuleTwoSql(string serial)
        {
            // The joins are all left joins, so a serial with no matching work order, area or
            // process still returns its row, with those columns NULL. A missing pallet number is
            // shown as an empty string instead.
            string sql = @"
                        select a.serial_nbr 组件序列号,c.descriptions 车间, b.sale_order 订单号,b.workorder 工单号
                        ,ISNULL(a.pallet_nbr,'') 托盘号
                        ,case
                        when a.serial_status = 'G' then '合格'
                        when a.serial_status = 'H' then '扣留'
                        when a.serial_status = 'P' then '待返'
                        when a.serial_status = 'R' then '已返'
                        when a.serial_status = 'S' then '报废'
                        end 组件状态
                        ,d.descriptions 当前站点
                        ,a.exterior_grade 组件等级
                        ,a.el_grade EL等级
                        ,a.final_grade 最终等级
                        FROM [mes_main].[dbo].[assembly_status] a
                        left join mes_main.dbo.wo_mfg b
                        on a.workorder = b.workorder
                        left join mes_main.dbo.df_areas c
                        on b.area_code = c.area_code
                        left join mes_main.dbo.df_processes d
                        on a.process_code = d.process_code
                        where serial_nbr = @serial";
            return sql;
        }

        //扣留DT
        public DataTable HoldsDT(string serial)
        {
            string sql = HoldsSql(serial);
            // The statement is an UPDATE, so it returns no rows. A serial that matches nothing
            // changes nothing and raises no error.
            DataTable dt = dbhelp.ExecuteDataTable(sql, new List<DbParameter> { Param("@serial", serial) });
            return dt;
        }

        //扣留Sql
        public string HoldsSql(string serial)
        {
            // 'H' is the code that the read queries above show as 扣留, so a held module reads back
            // with that label.
            string sql = @"
                       update [mes_main].[dbo].[assembly_status] set serial_status = 'H'
                        where serial_nbr = @serial";
            return sql;
        }

        //扣留QcDT
        public DataTable HoldsQcDT(dynamic info)
        {
            string sql = HoldsQcSql(info);
            // info is dynamic, so a missing member such as info.wks_id fails only at run time,
            // with a binder exception. The INSERT has no column list, so these seven values fill
            // qc_visit's columns by position, in the order of the VALUES list.
            List<DbParameter> parameters = new List<DbParameter>();
            parameters.Add(Param("@module", info.module));
            parameters.Add(Param("@workorder", info.workorder));
            parameters.Add(Param("@serial_status", info.serial_status));
            parameters.Add(Param("@create_time", info.create_time));
            parameters.Add(Param("@visit_type", info.visit_type));
            parameters.Add(Param("@operators", info.operators));
            parameters.Add(Param("@wks_id", info.wks_id));
            DataTable dt = dbhelp.ExecuteDataTable(sql, parameters);
            return dt;
        }

        //扣留QcSql
        public string HoldsQcSql(dynamic info)
        {
            //生成Qc扣留
            string sql = @"
                       insert into [mes_main].[dbo].[qc_visit] values (@module,"
                       + "@workorder,@serial_status,@create_time,"
                       + "@visit_type,@operators,@wks_id)";
            return sql;
        }

        //搜索不良大类DT
        public DataTable searchBigBadDT()
        {
            string sql = searchBigBadSql();
            // Passing null means the query runs with no parameters, since the SQL has no
            // placeholders.
            DataTable dt = dbhelp.ExecuteDataTable(sql, null);
            return dt;
        }

        //搜索不良大类Sql
        public string searchBigBadSql()
        {
            // Only groups with active_flag '1' are returned. The columns are renamed value and
            // text, so each row is an id/description pair.
            string sql = @"
                select defect_group_id value,defect_group_desc text
                from [mes_main].[dbo].[config_defect_group]
                where active_flag = '1'";
            return sql;
        }

        //搜索不良小类DT
        public DataTable searchSmallBadDT(string BigBad)
        {
            string sql = searchSmallBadSql(BigBad);
            // BigBad is meant to be a value from the group query's value column. It is sent as a
            // string, so the server must compare it with defect_group_id.
            DataTable dt = dbhelp.ExecuteDataTable(sql, new List<DbParameter> { Param("@BigBad", BigBad) });
            return dt;
        }

        //搜索不良小类Sql
        public string searchSmallBadSql(string BigBad)
        {
            // Only active types whose defect_group_id equals the chosen group are returned. An
            // unknown or empty group id gives an empty table, not an error.
            string sql = @"
                SELECT [defect_type_id] value
                ,[defect_type_desc] text
                FROM [mes_main].[dbo].[config_defect_type]
                where active_flag = '1' and defect_group_id = @BigBad";
            return sql;
        }

        //添加不良DT
        public DataTable addBadnesssDT(dynamic defectInfo)
        {
            string sql = addBadnesssSql(defectInfo);
            // Like the qc_visit insert, this uses positional VALUES with eleven parameters, so
            // defects must have exactly these columns in this order.
            List<DbParameter> parameters = new List<DbParameter>();
            parameters.Add(Param("@module", defectInfo.module));
            parameters.Add(Param("@wks_id", defectInfo.wks_id));
            parameters.Add(Param("@create_time", defectInfo.create_time));
            parameters.Add(Param("@defect_type_id", defectInfo.defect_type_id));
            parameters.Add(Param("@remark", defectInfo.remark));
            parameters.Add(Param("@position", defectInfo.position));
            parameters.Add(Param("@accordstd", defectInfo.accordstd));
            parameters.Add(Param("@operators", defectInfo.operators));
            parameters.Add(Param("@process_code", defectInfo.process_code));
            parameters.Add(Param("@process_code_desc", defectInfo.process_code_desc));
            // The cell count is sent as text too, through Param, so null arrives as an empty
            // string.
            parameters.Add(Param("@defect_cell_qty", defectInfo.defect_cell_qty));
            DataTable dt = dbhelp.ExecuteDataTable(sql, parameters);
            return dt;
        }

        //添加不良Sql
        public string addBadnesssSql(dynamic defectInfo)
        {
            // The placeholders here must appear in the same order as the parameters added in
            // addBadnesssDT.
            string sql = @"insert into [mes_main].[dbo].[defects] values (" 
                        + "@module,"
                        + "@wks_id,"
                        + "@create_time,"
                        + "@defect_type_id,"
                        + "@remark,"
                        + "@position,"
                        + "@accordstd,"
                        + "@operators,"
                        + "@process_code,"
                        + "@process_code_desc,"
                        + "@defect_cell_qty)";
            return sql;
        }
    }
}
