/*
 * Builds SQL text for a work order's binding to power-grade and current-grade settings in the
 * mes_main database, and runs it. Each operation is a pair of methods: a *Sql method formats one
 * statement with values wrapped in single quotes and passed through EscapeSql, and a *DT method
 * sends that text to the shared static DbUtility and returns the DataTable it produces. The delete
 * removes every binding row for a work order, so running it before the insert keeps earlier rows
 * from staying beside the new ones.
 */
using System;
using System.Linq;
using System.Web;
using System.Data;
using System.Configuration;
using System.Windows;

namespace Warehouse.DAL.WorkorderSetting
{
    public class WorkSetCheckDal
    {
        /// <summary>
        /// Created once per AppDomain from the "mesConn" connection string, and shared by every
        /// instance and call; a missing connection string entry makes the type initializer throw on
        /// first use.
        /// </summary>
        private static DbUtility dbhelp = new DbUtility(ConfigurationManager.ConnectionStrings["mesConn"].ToString(), DbProviderType.SqlServer);

        /// <summary>
        /// 转义SQL字符串中的单引号
        /// </summary>
        /// <returns></returns>
        private static string EscapeSql(object value)
        {
            // Doubles each single quote so a value stays inside the '...' literal it is formatted
            // into; for example "WO'1" becomes "WO''1". Null returns null, which string.Format
            // writes as an empty string, giving ''.
            return value == null ? null : value.ToString().Replace("'", "''");
        }

        #region 检查工单功率带设定数据库是否有此工单的设定数据，若有，删除

        /// <summary>
        /// 得到一个DataTable
        /// </summary>
        /// <returns></returns>
        public DataTable DeleteWorkSetSqlDT(string workorder)
        {
            string sql = DeleteWorkSetSql(workorder);
            // The same path runs the DELETE, so whatever table the helper returns for a non-query
            // is passed straight back to the caller.
            return dbhelp.ExecuteDataTable(sql, null);
        }

        /// <summary>
        /// Sql语句
        /// </summary>
        /// <returns></returns>
        public string DeleteWorkSetSql(string workorder)
        {
            string stuserSql = @"
delete from [mes_main].[dbo].[config_WoGradeBindingPowerGrade]
where workorder = '{0}'";

            // The WHERE clause matches on workorder only, so it removes all bindings for that work
            // order, whatever their grades.
            stuserSql = string.Format(stuserSql, EscapeSql(workorder));
            return stuserSql;
        }

        #endregion

        #region 将前台设定信息写入数据库
        /// <summary>
        /// 得到一个DataTable
        /// </summary>
        /// <returns></returns>
        public DataTable InsertGradePowerDT(dynamic dataInfo)
        {
            string sql = InsertGradePowerSql(dataInfo);
            return dbhelp.ExecuteDataTable(sql, null);
        }

        /// <summary>
        /// Sql语句
        /// </summary>
        /// <returns></returns>
        public string InsertGradePowerSql(dynamic dataInfo)
        {
             // The VALUES list has no column names, so the five values must follow the table's
             // column order exactly: work order, final grade, power grade, create time,
             // originator.
             string stuserSql = @"
insert into [mes_main].[dbo].[config_WoGradeBindingPowerGrade] values('{0}','{1}','{2}','{3}','{4}')
";

            // dataInfo is dynamic, so a missing property fails only at runtime. createtime is
            // inserted as its ToString() text, which leaves its format to the current culture.
            stuserSql = string.Format(stuserSql, EscapeSql(dataInfo.workorder), EscapeSql(dataInfo.finalgrade), EscapeSql(dataInfo.powergrade), EscapeSql(dataInfo.createtime), EscapeSql(dataInfo.originator));
            return stuserSql;

        }
        #endregion

        #region 得到功率档数据库中的设定
        /// <summary>
        /// 得到一个DataTable
        /// </summary>
        /// <returns></returns>
        public DataTable QueryPowerGradeDT(string PowerGroup)
        {
            string sql = QueryPowerGradeSql(PowerGroup);
            return dbhelp.ExecuteDataTable(sql, null);
        }

        /// <summary>
        /// Sql语句
        /// </summary>
        /// <returns></returns>
        public string QueryPowerGradeSql(string PowerGroup)
        {
            string stuserSql = @"
                        SELECT [power_grade]
                      ,[lower_power]
                      ,[upper_power]
                    FROM [mes_main].[dbo].[config_power]
                    WHERE power_grade_group_id = '{0}'
                    ";                       

            // Returns the power bands (grade with lower and upper power) of one power grade group.
            stuserSql = string.Format(stuserSql, EscapeSql(PowerGroup));
            return stuserSql;

        }
        #endregion

        #region 得到分档数据库中的设定
        /// <summary>
        /// 得到一个DataTable
        /// </summary>
        /// <returns></returns>
        public DataTable QueryCurrentGradeDT(string PowerGroup)
        {
            string sql = QueryCurrentGradeSql(PowerGroup);
            return dbhelp.ExecuteDataTable(sql, null);
        }

        /// <summary>
        /// Sql语句
        /// </summary>
        /// <returns></returns>
        public string QueryCurrentGradeSql(string PowerGroup)
        {
            string stuserSql = @"
                        SELECT [power_grade]
                      ,[current_grade]
                      ,[lower_current]
                      ,[upper_current]
                  FROM [mes_main].[dbo].[config_power_current]
                  where power_grade_group_id = '{0}'
                    ";

            // Returns the current sub-grades under each power grade of the same group.
            stuserSql = string.Format(stuserSql, EscapeSql(PowerGroup));
            return stuserSql;

        }
        #endregion

        #region 得到正式设定的设定数据
        /// <summary>
        /// 得到一个DataTable
        /// </summary>
        /// <returns></returns>
        public DataTable QueryWorkSetInfoDT(string Workorder)
        {
            string sql = QueryWorkSetInfoSql(Workorder);
            return dbhelp.ExecuteDataTable(sql, null);
        }

        /// <summary>
        /// Sql语句
        /// </summary>
        /// <returns></returns>
        public string QueryWorkSetInfoSql(string Workorder)
        {
            // The LEFT JOIN keeps a binding row even when its group id has no row in
            // config_power_group; descriptions is then NULL.
            string stuserSql = @"
                SELECT a.[finalgrade]
                    ,a.power_group_grade_id
	                ,b.descriptions
                FROM [mes_main].[dbo].[config_WoGradeBindingPowerGrade] a
                left join [mes_main].[dbo].[config_power_group] b
                on a.power_group_grade_id = b.power_grade_group_id
                where workorder = '{0}'
                    ";

            stuserSql = string.Format(stuserSql, EscapeSql(Workorder));
            return stuserSql;

        }
        #endregion
    }
}
