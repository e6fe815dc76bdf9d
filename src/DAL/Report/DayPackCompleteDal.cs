/*
 * Runs the day pack completion query for a workshop, work order and sales order.
 * ReportDal.DayPackCompleteSql builds the SQL, that same instance's Param supplies the parameters,
 * and the rows are listed before the mesModel context is disposed.
 */
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Web.UI;
using Dapper;
using Warehouse.Models.mesModel;
using SelvaNor.DAL;
using System.Web.Http;
using Warehouse.Models.mesMysqlModel;
namespace Warehouse.DAL.Report
{
    public class DayPackCompleteDal
    {
        public List<object> DayPackComplete(string workshop, string workorder, string saleorder)
        {
            using (var mm = new mesModel())
            {
                ReportDal rd = new ReportDal();
                var sql = rd.DayPackCompleteSql(workshop, workorder, saleorder);

                var results = mm.DynamicListFromSql(sql, rd.Param);
                return results.ToList();
            }
        }

   
    }
}
