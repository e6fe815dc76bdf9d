/*
 * Returns batch-rate report rows filtered by sale order, work order and workshop. ReportDal
 * supplies the SQL and its Param collection, and the rows are listed while the mesModel context is
 * still open.
 */
using SelvaNor.DAL;
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.Report
{
    public class BatchRateDal
    {
        public List<object> BatchRate(string sale_order, string workorder, string workshop)
        {
            using (mesModel mesCs = new mesModel())
            {
                ReportDal tr = new ReportDal();
                string sql = tr.BatchRateSql(sale_order, workorder, workshop);
                var data_list = Extend.DynamicListFromSql(mesCs, sql, tr.Param);
                return data_list.ToList();
            }
        }
    }
}
