/*
 * Lists material batch numbers for one work order. It runs the SQL from
 * ReportDal.MaterialBatchNumberSql, with that instance's Param, inside a mesModel context that
 * lives only for the call.
 */
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Web.UI;
using Dapper;
using Warehouse.Models.mesModel;
using SelvaNor.DAL;
using System.Web.Http;

namespace Warehouse.DAL.Report
{
    public class MaterialBatchNumberDal
    {
        public List<object> MaterialBatchNumber(string workorder)
        {
            using (var mm = new mesModel())
            {
                ReportDal rd = new ReportDal();
                var sql = rd.MaterialBatchNumberSql(workorder);
   
                var results = mm.DynamicListFromSql(sql, rd.Param);
                return results.ToList();
            }
        } 
    }
}
