/*
 * Runs a reprint query whose SQL ReportDal builds from the work order, serial, and time-range
 * arguments, and returns the rows as a list of dynamic objects.
 */
using Dapper;
using SelvaNor.DAL;
using MySql.Data.MySqlClient;
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.BarcodeReprint
{
    public class BarcodeReprintDal
    {
        public List<dynamic> Reprint(string wo, string sn,string bt,string et)
        {
            using (var mesEntity = new mesModel())
            {
                var reportDal = new ReportDal();
                var sql = reportDal.ReprintSql(wo,  sn,  bt,  et);
                // The parameters come from the same ReportDal instance that built the SQL, after
                // ReprintSql has run.
                var table = mesEntity.DynamicListFromSql(sql, reportDal.Param);
                return table.ToList();
            }
        }
    }
}
