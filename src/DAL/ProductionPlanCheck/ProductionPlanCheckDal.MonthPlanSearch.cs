/*
 * Builds and runs queries that return the newest monthly production plan rows of the day or night
 * shift for one workshop, year and month. Each DataTable method takes its SQL text from the
 * matching Sql method, which quotes every input through EscapeSqlValue, and runs it on the shared
 * static dbhelp.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;


namespace Warehouse.DAL.ProductionPlanCheck
{
    public partial class ProductionPlanCheckDal
    {
        /// <summary>
        /// Created once for the whole type from the "mesConn" connection string; if that entry is
        /// absent, ToString on null throws while the type initializes.
        /// </summary>
        private static DbUtility dbhelp = new DbUtility(System.Configuration.ConfigurationManager.ConnectionStrings["mesConn"].ToString(), DbProviderType.SqlServer);
        /// <summary>
        /// 查询白班月度计划
        /// </summary>
        /// <returns></returns>
        public DataTable SearchDayMonthPlanDT(String DayWorkshop, String Dayyear, String Daymonth)
        {
            // The values are already inlined in the SQL text, so no parameter list is passed.
            DataTable dt = dbhelp.ExecuteDataTable(SearchDayMonthPlanSql(DayWorkshop, Dayyear, Daymonth), (IList<DbParameter>)null);
            return dt;
        }
        /// <summary>
        /// 查询白班月度计划[SQL]
        /// </summary>
        public string SearchDayMonthPlanSql(String DayWorkshop, String Dayyear, String Daymonth)
        {
            // Row numbering runs within each class, workshop, year and month, so a row is returned
            // only if it is the newest row of its class for the requested workshop, year and
            // month.
            string dayMonthPlanSql =
            @"select s.*
            from (select v.*,row_number() over(partition by v.class, v.workshop, v.year, v.month order by v.createtime desc) rw
            from [wh].[dbo].[ProductionPlan] v) s
            where s.rw = '1' and s.class = 'day' and s.year = '" + EscapeSqlValue(Dayyear) + "' and s.month = '" + EscapeSqlValue(Daymonth) + "' and s.workshop = '" + EscapeSqlValue(DayWorkshop) + "'";
            return dayMonthPlanSql;
        }

        /// <summary>
        /// 查询夜班月度计划
        /// </summary>
        /// <returns></returns>
        public DataTable SearchNightMonthPlanDT(String NightWorkshop, String Nightyear, String Nightmonth)
        {
            // Runs the night query the same way as the day search.
            DataTable dt = dbhelp.ExecuteDataTable(SearchNightMonthPlanSql(NightWorkshop, Nightyear, Nightmonth), (IList<DbParameter>)null);
            return dt;
        }
        /// <summary>
        /// 查询夜班月度计划[SQL]
        /// </summary>
        public string SearchNightMonthPlanSql(String NightWorkshop, String Nightyear, String Nightmonth)
        {
            // Same query as the day shift, but filtered on class 'night'.
            string dayMonthPlanSql =
            @"select s.*
            from (select v.*,row_number() over(partition by v.class, v.workshop, v.year, v.month order by v.createtime desc) rw
            from [wh].[dbo].[ProductionPlan] v) s
            where s.rw = '1' and s.class = 'night' and s.year = '" + EscapeSqlValue(Nightyear) + "' and s.month = '" + EscapeSqlValue(Nightmonth) + "' and s.workshop = '" + EscapeSqlValue(NightWorkshop) + "'";
            return dayMonthPlanSql;
        }

        /// <summary>
        /// Doubling each single quote keeps the value inside its SQL literal; for example, O'Neil
        /// becomes O''Neil. Null stays null, and concatenation turns it into an empty string, so
        /// the filter then compares against ''.
        /// </summary>
        private static string EscapeSqlValue(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }
    }
}
