/*
 * Returns CTM report rows for a lot, a work order, the bt-to-et time range and a pallet number.
 * ReportDal builds the SQL and parameters, and the results are copied to a list before the context
 * closes.
 */
using SelvaNor.DAL;
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.Report
{
    public class CTMReportDal
    {
        public List<object> CTMQueryData(string lot, string wo, string bt,string et, string pallet_nbr)
        {
            using (mesModel mesCs = new mesModel())
            {
                ReportDal tr = new ReportDal();
                string sql = tr.CTMReportSql(lot, wo, bt, et, pallet_nbr);
                var data_list = Extend.DynamicListFromSql(mesCs, sql, tr.Param);
                return data_list.ToList();
            }
        }
    }
}
