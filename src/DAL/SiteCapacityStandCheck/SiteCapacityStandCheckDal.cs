/*
 * Builds and runs the site capacity query. SiteCapacityStandSql makes the SQL text, and
 * SiteCapacityStandDT runs it through a DbUtility shared by all instances.
 */
using Dapper;
using System;
using System.Data;
using System.Linq;
using System.Web;
using System.Configuration;

namespace Warehouse.DAL.SiteCapacityStandCheck
{
    /// <summary>
    /// 现场产能配置-查询
    /// </summary>
    public class SiteCapacityStandCheckDal
    {
        /// <summary>
        /// Built once, from the "mesConn" connection string, when the class is first used.
        /// </summary>
        private static DbUtility dbhelp = new DbUtility(ConfigurationManager.ConnectionStrings["mesConn"].ToString(), DbProviderType.SqlServer);

        public DataTable SiteCapacityStandDT(string workshop ,string line)
        {
            return dbhelp.ExecuteDataTable(this.SiteCapacityStandSql(workshop, line));
        }

        public string SiteCapacityStandSql(string workshop,string line)
        {
            string sqlExt = string.Empty;
            // An empty or null workshop or line adds no filter. Quotes are doubled, so a workshop
            // of A'1 becomes and v.workshop = 'A''1'.
            if (!string.IsNullOrEmpty(workshop))
            {
                sqlExt = sqlExt + "and v.workshop = '" + workshop.Replace("'", "''") + "'    ";
            }
            if (!string.IsNullOrEmpty(line))
            {
                sqlExt = sqlExt + "and v.line = '" + line.Replace("'", "''") + "'    ";
            }
            // Rows are filtered first, then numbered per workshop by newest createtime, so rw 1 is
            // the latest matching row of each workshop. When no row matches, the else branch
            // returns a single row of zeros, so callers get at least one row.
            string sql = $@"  
if exists(
  select s.[weld]
      ,s.[laminate]
      ,s.[lamination]
      ,s.[laminatedInspection]
      ,s.[frame]
      ,s.[rinse]
      ,s.[ivtest]
      ,s.[eltest]
      ,s.[complete]
from (  select v.[weld]
      ,v.[laminate]
      ,v.[lamination]
      ,v.[laminatedInspection]
      ,v.[frame]
      ,v.[rinse]
      ,v.[ivtest]
      ,v.[eltest]
      ,v.[complete]
      ,row_number() over(partition by v.workshop order by v.createtime desc) rw
        from [wh].[dbo].[SiteCapacityStand] v where 1=1 {sqlExt}    ) s
where s.rw = '1' )
begin
   select s.[weld]
      ,s.[laminate]
      ,s.[lamination]
      ,s.[laminatedInspection]
      ,s.[frame]
      ,s.[rinse]
      ,s.[ivtest]
      ,s.[eltest]
      ,s.[complete]
from (  select v.[weld]
      ,v.[laminate]
      ,v.[lamination]
      ,v.[laminatedInspection]
      ,v.[frame]
      ,v.[rinse]
      ,v.[ivtest]
      ,v.[eltest]
      ,v.[complete]
      ,row_number() over(partition by v.workshop order by v.createtime desc) rw
        from [wh].[dbo].[SiteCapacityStand] v where 1=1 {sqlExt}    ) s
where s.rw = '1'
end
else
select 0 as weld,0 as laminate,0 as lamination,0 as laminatedInspection,0 as frame,0 as rinse,0 as ivtest,0 as eltest,0 as complete ";
            return sql;
        }
    }
}
