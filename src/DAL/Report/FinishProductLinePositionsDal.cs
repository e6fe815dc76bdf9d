/*
 * Looks up finished product line positions by area code, sales order, stations, work order,
 * container, pallet number and serial number. ReportDal.FinishProductLinePositionsSql builds the
 * SQL, and the same ReportDal instance supplies Param. The rows are listed before the mesModel
 * context closes.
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
    public class FinishProductLinePositionsDal
    {
        public List<object> FinishProductLinePositions(string area_code, string sale_order, string stations, string WorkOrder, string Container, string Palletnbr, string Serialnbr)
        {
            using (var mm = new mesModel())
            {
                ReportDal rd = new ReportDal();
                var sql = rd.FinishProductLinePositionsSql(area_code, sale_order, stations,  WorkOrder,  Container,  Palletnbr,  Serialnbr);
   
                var results = mm.DynamicListFromSql(sql, rd.Param);
                return results.ToList();
            }
        } 
    }
}
