/*
 * Runs a production plan query for the night plan and returns its rows as a DataTable.
 */
using System.Data;
using System.Web;
using System.Web.Mvc;
using Warehouse.Models;
namespace Warehouse.DAL.ProductionPlanCheck
{
    public partial class ProductionPlanCheckDal
    {
        public DataTable NightProductionPlanDT(dynamic NightProductionPlan)
        {
            // The SQL text comes from DayProductionPlanSql given the same plan object; no query
            // parameters are passed.
            return dbhelp.ExecuteDataTable(DayProductionPlanSql(NightProductionPlan), null);
        }
    }
}
