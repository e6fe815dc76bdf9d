/*
 * Offers two inventory queries keyed by location name and name, a summary one and a detailed one,
 * each built by a different ReportDal method. Both create a new ReportDal and mesModel per call,
 * take the SQL from the builder and the parameters from that builder's Param.
 */
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Web.UI;
using Dapper;
using Warehouse.Models.mesModel;
using SelvaNor.DAL;
using System.Web.Http;
using Warehouse.Models.mesMysqlModel;
namespace Warehouse.DAL.Report
{
    public class InventoryJYDal
    {
        public List<object> InventoryJY(string locationname,string name)
        {
            using (var mm = new mesModel())
            {
                ReportDal rd = new ReportDal();
                var sql = rd.InventoryJYSql(locationname,name);
   
                var results = mm.DynamicListFromSql(sql, rd.Param);
                return results.ToList();
            }
        }
        /// <summary>
        /// Takes the same inputs as InventoryJY, but the SQL comes from InventoryDetailedbJYSql.
        /// </summary>
        public List<object> InventoryDetailedJY(string locationname, string name)
        {
            using (var mm = new mesModel())
            {
                ReportDal rd = new ReportDal();
                var sql = rd.InventoryDetailedbJYSql(locationname, name);

                var results = mm.DynamicListFromSql(sql, rd.Param);
                return results.ToList();
            }
        }
    }


}
