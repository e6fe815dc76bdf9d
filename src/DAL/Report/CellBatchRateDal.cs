/*
 * Returns cell batch-rate rows filtered by sale order, work order and area code. The SQL and its
 * parameters come from one ReportDal instance, and the rows are listed before the mesModel context
 * is disposed.
 */
using SelvaNor.DAL;
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.Report
{
    public class CellBatchRateDal
    {
        public List<object> CellBatchRate(string sale_order, string workorder, string area_code)
        {
            using (mesModel mesCs = new mesModel())
            {
                ReportDal tr = new ReportDal();
                string sql = tr.CellBatchRateSql(sale_order, workorder, area_code);
                var data_list = Extend.DynamicListFromSql(mesCs, sql, tr.Param);
                return data_list.ToList();
            }
        }
    }
}
