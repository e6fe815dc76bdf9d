/*
 * Fetches the day production plan rows for a document page's body as a DataTable.
 */
using System.Data;
using System.Data.SqlClient;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.XSSF.UserModel;

namespace Warehouse.DAL.ProductionPlanCheck
{
    public partial class ProductionPlanCheckDal
    {
        /// <summary>
        /// 获取日生产计划--单据页面表体
        /// </summary>
        public DataTable DayProductionPlanDT(dynamic DayProductionPlan)
        {
            // The query text comes from DayProductionPlanSql, and the null argument gives dbhelp
            // no separate parameters.
            var obj = dbhelp.ExecuteDataTable(DayProductionPlanSql(DayProductionPlan), null);
            return obj;
        }
    }
}
