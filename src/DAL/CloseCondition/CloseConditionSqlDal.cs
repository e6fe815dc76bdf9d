/*
 * Builds and runs T-SQL for a table of close conditions, where each row is tagged with one of two
 * category literals, 拼柜 or 入库. Each DataTable method gets its SQL text from the matching Sql
 * method and passes it, with no parameters, to one shared static database helper. Inserts splice
 * the caller's dynamic fields into a literal string after doubling single quotes. Searches return
 * the newest row of one category.
 */
using Dapper;
using Newtonsoft.Json;
using System;
using System.Data;
using System.Data.Common;
using System.Configuration;
using System.Linq;
using MySql.Data.MySqlClient;

namespace Warehouse.DAL.CloseCondition
{
    public class CloseConditionSqlDal
    {
        /// <summary>
        /// Created once, on first use of the class, from the "mesConn" connection string. If that
        /// entry is absent, the ToString call throws and the type fails to initialize.
        /// </summary>
        private static readonly DbUtility dbhelp=new DbUtility(ConfigurationManager.ConnectionStrings["mesConn"].ToString(), DbProviderType.SqlServer);

        /// <summary>
        /// 插入拼柜条件信息DataTable
        /// </summary>
        public DataTable InsertLCLConditionDT(dynamic LCLCondition)
        {
            var LCLConditionSql = InsertLCLConditionSql(LCLCondition);
            return dbhelp.ExecuteDataTable(LCLConditionSql, null);
        }
        /// <summary>
        /// 插入拼柜条件信息SQL语句
        /// </summary>
        public string InsertLCLConditionSql(dynamic LCLCondition)
        {
            string LCLConditionSql = string.Empty;
            // No column list is given, so the ten values must follow the table's column order
            // exactly. The eighth value is the fixed category 拼柜, which SearchLCLInfoSql filters
            // on.
            LCLConditionSql = "insert into [wh].[dbo].[closeconditions] values ('" + EscapeSqlValue(LCLCondition.powerGrade)+"','" + EscapeSqlValue(LCLCondition.currentGrade)+"','"+ EscapeSqlValue(LCLCondition.color)+"','"+ EscapeSqlValue(LCLCondition.finalGrade)+"','"+ EscapeSqlValue(LCLCondition.cellQty)+"','"+ EscapeSqlValue(LCLCondition.barType)+"','"+ EscapeSqlValue(LCLCondition.moduleSpec)+"','"+ "拼柜" + "','"+ EscapeSqlValue(LCLCondition.createtime) + "','"+ EscapeSqlValue(LCLCondition.operatorr) + "')";
            return LCLConditionSql;
        }

        /// <summary>
        /// 插入入库条件信息DataTable
        /// </summary>
        public DataTable InsertPUTConditionDT(dynamic PUTCondition)
        {
            var PUTConditionSql = InsertPUTConditionSql(PUTCondition);
            return dbhelp.ExecuteDataTable(PUTConditionSql, null);
        }
        /// <summary>
        /// 插入入库条件信息SQL语句
        /// </summary>
        public string InsertPUTConditionSql(dynamic PUTCondition)
        {
            string PUTConditionSql = string.Empty;
            // Same layout as the LCL insert except for the category literal 入库, which
            // SearchPUTInfoSql selects on.
            PUTConditionSql = "insert into [wh].[dbo].[closeconditions] values ('" + EscapeSqlValue(PUTCondition.powerGrade) + "','" + EscapeSqlValue(PUTCondition.currentGrade) + "','" + EscapeSqlValue(PUTCondition.color) + "','" + EscapeSqlValue(PUTCondition.finalGrade) + "','" + EscapeSqlValue(PUTCondition.cellQty) + "','" + EscapeSqlValue(PUTCondition.barType) + "','" + EscapeSqlValue(PUTCondition.moduleSpec) + "','" + "入库" + "','" + EscapeSqlValue(PUTCondition.createtime) + "','" + EscapeSqlValue(PUTCondition.operatorr) + "')";
            return PUTConditionSql;
        }

        /// <summary>
        /// 转义SQL字符串中的单引号
        /// </summary>
        private static string EscapeSqlValue(object value)
        {
            // Doubling quotes keeps a value inside its SQL literal, so O'Neil becomes O''Neil. A
            // null value becomes an empty string.
            return Convert.ToString(value).Replace("'", "''");
        }

        /// <summary>
        /// 查询需要关柜的拼柜条件信息DataTable
        /// </summary>
        public DataTable SearchLCLInfoDT()
        {
            return dbhelp.ExecuteDataTable(SearchLCLInfoSql(), null);
        }
        /// <summary>
        /// 查询需要关柜的拼柜条件信息SQL语句
        /// </summary>
        public string SearchLCLInfoSql()
        {
            string StepParameterSql = string.Empty;
            // row_number counts rows within each category from the newest createtime down, so rw =
            // 1 keeps only the latest row per category, and the outer filter keeps the 拼柜 one.
            // With no such row, the result is empty, and ties on createtime leave the chosen row
            // undefined.
            StepParameterSql = @"
        select s.power_grade,s.current_grade,s.color,s.final_grade,s.cellqty,s.bartype,s.module_spec
from (select v.*,row_number() over(partition by v.category order by v.createtime desc) rw
from [wh].[dbo].[closeconditions] v) s
where s.rw = '1' and s.category = '拼柜'
";
            return StepParameterSql;
        }

        /// <summary>
        /// 查询需要关柜的入库条件信息DataTable
        /// </summary>
        public DataTable SearchPUTInfoDT()
        {
            return dbhelp.ExecuteDataTable(SearchPUTInfoSql(), null);
        }
        /// <summary>
        /// 查询需要关柜的入库条件信息SQL语句
        /// </summary>
        public string SearchPUTInfoSql()
        {
            string StepParameterSql = string.Empty;
            // Identical to the LCL search except that it keeps the latest 入库 row.
            StepParameterSql = @"
        select s.power_grade,s.current_grade,s.color,s.final_grade,s.cellqty,s.bartype,s.module_spec
from (select v.*,row_number() over(partition by v.category order by v.createtime desc) rw
from [wh].[dbo].[closeconditions] v) s
where s.rw = '1' and s.category = '入库'
";
            return StepParameterSql;
        }

    }
}
