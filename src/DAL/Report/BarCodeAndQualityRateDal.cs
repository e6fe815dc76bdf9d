/*
 * Returns barcode and quality-rate report rows. ReportDal builds the SQL and its Param from sale
 * order, work order and station, and the rows are copied to a list before the mesModel context is
 * disposed.
 */
using SelvaNor.DAL;
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.Report
{
    public class BarCodeAndQualityRateDal
    {
        public List<object> BarCodeAndQualityRate(string sale_order,string workorder,string station)
        {
            using (mesModel mesCs = new mesModel())
            {
                ReportDal tr = new ReportDal();
                string sql = tr.BarCodeAndQualityRateSql(sale_order, workorder, station);
                var data_list = Extend.DynamicListFromSql(mesCs, sql, tr.Param);
                return data_list.ToList();
            }
        }
    }
}
