/*
 * Returns inventory rows for a location name and a name. ReportDal.InventorySql produces the SQL,
 * that ReportDal's Param supplies the parameters, and the rows are listed inside a short-lived
 * mesModel context.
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
    public class InventoryDal
    {
        public List<object> Inventory(string locationname,string name)
        {
            using (var mm = new mesModel())
            {
                ReportDal rd = new ReportDal();
                var sql = rd.InventorySql(locationname,name);
   
                var results = mm.DynamicListFromSql(sql, rd.Param);
                return results.ToList();
            }
        }
    }
}
