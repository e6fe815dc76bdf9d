/*
 * Returns fragmentation-rate rows for a machine, a workshop and the bt-to-et time range.
 * ReportDal's SQL runs with its Param, and the rows are copied out before the context is disposed.
 */
using SelvaNor.DAL;
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.Report
{
    public class FragmentationRateDal
    {
        public List<object> Fragmentation(string machine, string workshop, string bt, string et)
        {
            using (mesModel mesCs = new mesModel())
            {
                ReportDal tr = new ReportDal();
                string sql = tr.FragmentationSql(machine, workshop, bt, et);
                var data_list = Extend.DynamicListFromSql(mesCs, sql, tr.Param);
                return data_list.ToList();
            }
        }
    }
}
