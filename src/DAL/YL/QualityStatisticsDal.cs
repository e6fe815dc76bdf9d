/*
 * Runs a quality report on a new mesModel context. QualitySql on a fresh ReportDal builds the SQL
 * from wo, bt and et, and DynamicListFromSql executes it with that instance's Param.
 */
using System.Collections.Generic;
using System.Linq;
using System.Web;
using Warehouse.Models.mesModel;
using Dapper;
using SelvaNor.DAL;

namespace Warehouse.DAL.YL
{
    public class QualityStatisticsDal
    {
        public List<dynamic> Quality(string wo, string bt, string et)
        {
            using (var mesConn = new mesModel())
            {
                ReportDal rlog = new ReportDal();
                string sqlStr = rlog.QualitySql(wo, bt, et);
                var enumModel = mesConn.DynamicListFromSql(sqlStr, rlog.Param);
                // ToList runs inside the using block, so the rows are read before the context is
                // disposed.
                return enumModel.ToList();
            }
        }
    }
}
