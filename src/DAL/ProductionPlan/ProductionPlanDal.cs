/*
 * Turns day-shift and night-shift production plan data and month searches into SQL text through
 * ProductionPlanCheckDal, runs it on a new mesModel context and returns the rows as a list of
 * objects. Every method follows the same order: open the context, get the SQL string, execute it
 * through DynamicListFromSql with no separate parameters, then copy the rows into a list before
 * the context is disposed.
 */
using MySql.Data.MySqlClient;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using Warehouse.Models;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.ProductionPlan
{
    public class ProductionPlanDal
    {
        public List<object> InsertDayProductionPlan(object DayProductionPlan)
        {
            using (var context = new Warehouse.Models.mesModel.mesModel())
            {
                ProductionPlanCheck.ProductionPlanCheckDal productionPlanCheck = new ProductionPlanCheck.ProductionPlanCheckDal();
                // The cast to dynamic makes the call to DayProductionPlanSql bind at run time
                // against the argument's actual type, so an object of an unsuitable type fails
                // here instead of at compile time.
                string sql = productionPlanCheck.DayProductionPlanSql((dynamic)DayProductionPlan);
                var result = context.DynamicListFromSql(sql, null);
                return result.ToList();
            };
        }

        public List<object> InsertNightProductionPlan(object NightProductionPlan)
        {
            using (var context = new Warehouse.Models.mesModel.mesModel())
            {
                ProductionPlanCheck.ProductionPlanCheckDal productionPlanCheck = new ProductionPlanCheck.ProductionPlanCheckDal();
                string sql = productionPlanCheck.NightProductionPlanSql((dynamic)NightProductionPlan);
                var result = context.DynamicListFromSql(sql, null);
                return result.ToList();
            };
        }
        public List<object> SearchDayMonthPlan(string DayWorkshop, string Dayyear, string Daymonth)
        {
            using (var context = new Warehouse.Models.mesModel.mesModel())
            {
                ProductionPlanCheck.ProductionPlanCheckDal productionPlanCheck = new ProductionPlanCheck.ProductionPlanCheckDal();
                // Workshop, year and month reach the database only as text inside the string built
                // by SearchDayMonthPlanSql, because the null second argument passes no SQL
                // parameters.
                string sql = productionPlanCheck.SearchDayMonthPlanSql(DayWorkshop, Dayyear, Daymonth);
                var result = context.DynamicListFromSql(sql, null);
                return result.ToList();
            };
        }
        public List<object> SearchNightMonthPlan(string NightWorkshop, string Nightyear, string Nightmonth)
        {
            using (var context = new Warehouse.Models.mesModel.mesModel())
            {
                ProductionPlanCheck.ProductionPlanCheckDal productionPlanCheck = new ProductionPlanCheck.ProductionPlanCheckDal();
                string sql = productionPlanCheck.SearchNightMonthPlanSql(NightWorkshop, Nightyear, Nightmonth);
                var result = context.DynamicListFromSql(sql, null);
                return result.ToList();
            };
        }
    }
}
