/*
 * Returns shift production rows for a workshop, a begin-to-end time range, a station and a work
 * order, with type and mod passed through unchanged. ReportDal builds the SQL and Param, and the
 * rows are listed while the context is open.
 */
using SelvaNor.DAL;
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.Report
{
    public class ShiftProductionDal
    {
        public List<object> ShiftProduction(string workshop,string begintime, string endtime, string station, string workorder, string type, string mod)
        {
            using (mesModel mesCs = new mesModel())
            {
                ReportDal sp = new ReportDal();
                string sql = sp.ShiftProductionSql(workshop, begintime, endtime, station, workorder, type,mod);
                var data_list = Extend.DynamicListFromSql(mesCs, sql, sp.Param);
                return data_list.ToList();
            }
        }
    }
}
