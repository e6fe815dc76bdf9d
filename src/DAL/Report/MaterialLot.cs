/*
 * Returns material lot rows looked up by orignbr, lotnbr and wo. ReportDal builds the query and
 * its parameters, which run on a short-lived mesModel context.
 */
using SelvaNor.DAL;
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.Report
{
    public class MaterialLot
    {
        public List<object> MaterialLotData(string orignbr,string lotnbr,string wo)
        {
            using (mesModel mesCs = new mesModel())
            {
                ReportDal rd = new ReportDal();
                string sql = rd.MaterialLotSql(orignbr, lotnbr, wo);
                var data_list = Extend.DynamicListFromSql(mesCs, sql, rd.Param);
                return data_list.ToList();
            }
        }
    }
}
