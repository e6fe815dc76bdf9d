/*
 * Runs work-order setting and power-grade statements against the database and returns the rows as
 * dynamic objects. Each public method opens its own mesModel context, asks the shared
 * WorkSetCheckDal for the SQL text, and runs it through Extend.DynamicListFromSql. No state is
 * kept between calls.
 */
using Warehouse.Models.mesModel;
using System.Collections.Generic;
using System.Linq;
using Dapper;
using NPOI.Util;
using System.Data.SqlClient;
using NPOI.XSSF.UserModel;
using System.Data.Entity;

namespace Warehouse.DAL.WorkorderSetting
{
    public class WorkorderSettingDal
    {
        /// <summary>
        /// Shared by every method, but used only to build SQL strings.
        /// </summary>
        private WorkSetCheckDal WorkSet = new WorkSetCheckDal();
        public List<dynamic> DeleteWorkSet(string workorder) 
        {
            // A new context per call, disposed when the method returns.
            using (var context = new mesModel())
            {
                string sql = WorkSet.DeleteWorkSetSql(workorder);
                // The parameter argument is null, so the input reaches the database only through
                // the SQL text the builder returns.
                var temp = Extend.DynamicListFromSql(context, sql, null);
                // ToList runs inside the using block, so any deferred read finishes before the
                // context is disposed.
                return temp.ToList();
            }

        }

        public List<dynamic> InsertGradePower(dynamic dataInfo)
        {
            using (var context = new mesModel())
            {
                string sql = WorkSet.InsertGradePowerSql(dataInfo);
                var temp = Extend.DynamicListFromSql(context, sql, null);
                return temp.ToList();
            }
        }

        public List<dynamic> QueryPowerGrade(string PowerGroup)
        {
            using (var context = new mesModel())
            {
                string sql = WorkSet.QueryPowerGradeSql(PowerGroup);
                var temp = Extend.DynamicListFromSql(context, sql, null);
                return temp.ToList();
            }
        }

        public List<dynamic> QueryCurrentGrade(string PowerGroup)
        {
            using (var context = new mesModel())
            {
                string sql = WorkSet.QueryCurrentGradeSql(PowerGroup);
                var temp = Extend.DynamicListFromSql(context, sql, null);
                return temp.ToList();
            }
        }

        public List<dynamic> QueryWorkSetInfo(string Workorder)
        {
            using (var context = new mesModel())
            {
                string sql = WorkSet.QueryWorkSetInfoSql(Workorder);
                var temp = Extend.DynamicListFromSql(context, sql, null);
                return temp.ToList();
            }
        }
    }
}
