/*
 * Runs a report query on a new mesModel context. A fresh ReportDal turns wo, bt, et and text into
 * SQL through QuerySql, and DynamicListFromSql executes that SQL with the same instance's Param.
 */
using System.Collections.Generic;
using System.Linq;
using System.Web;
using Warehouse.Models.mesModel;
using Dapper;
using SelvaNor.DAL;

namespace Warehouse.DAL.YL
{
    public class DataQueryDal
    {
        public List<dynamic> Query(string wo, string bt, string et, string text)
        {
            using (var mesConn = new mesModel())
            {
                ReportDal rlog = new ReportDal();
                string sqlStr = rlog.QuerySql(wo, bt, et, text);
                var enumModel = mesConn.DynamicListFromSql(sqlStr, rlog.Param);
                // ToList runs inside the using block, so the rows are read before mesModel is
                // disposed.
                return enumModel.ToList();
            }
        }
    }
}
