/*
 * Returns two capacity report row sets and takes no filter arguments. BeforeCapacity and
 * AfterCapacity differ only in which ReportDal builder supplies the SQL. Each method uses its own
 * ReportDal and mesModel, so the calls share no state and can run in any order.
 */
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models.mesModel;
using SelvaNor.DAL;

namespace Warehouse.DAL.Report
{
    public class BeforeCapacityDal
    {
        public List<object> BeforeCapacity()
        {
            using (mesModel mesCs = new mesModel())
            {
                ReportDal rd = new ReportDal();
                string sql = rd.BeforeCapacitySql();
                var data_list = Extend.DynamicListFromSql(mesCs, sql, rd.Param);
                return data_list.ToList();
            }
        }
        public List<object> AfterCapacity()
        {
            using (mesModel mesCs = new mesModel())
            {
                ReportDal rd = new ReportDal();
                string sql = rd.AfterCapacitySql();
                var data_list = Extend.DynamicListFromSql(mesCs, sql, rd.Param);
                return data_list.ToList();
            }
        }
    }
}
