/*
 * Returns fragment rate report rows for the range bt to et and an area. It uses SQL from
 * ReportDal.FragmentRateReportSql with that object's Param, run in a mesModel context that is
 * disposed once the rows are listed.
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
    public class FragmentRateReportDal
    {
        public List<object> FragmentRateReport(string bt, string et, string area)
        {
            using (var mm = new mesModel())
            {
                ReportDal rd = new ReportDal();
                var sql = rd.FragmentRateReportSql(bt, et, area);

                var results = mm.DynamicListFromSql(sql, rd.Param);
                return results.ToList();
            }
        }
    }
}
