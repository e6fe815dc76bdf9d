/*
 * Traces materials by lot number, original batch number, serial number, the range bt to et,
 * workshop description and area code. All seven filters go to ReportDal.MaterialTraceabilitySql,
 * and the resulting SQL runs with that object's Param in a per-call mesModel context.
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
    public class MaterialTraceabilityDal
    {
        public List<object> MaterialTraceability(string lot_nbr, string orig_batch_nbr, string serial_nbr, string bt, string et, string wks_desc, string area_code)
        {
            using (var mm = new mesModel())
            {
                ReportDal rd = new ReportDal();
                var sql = rd.MaterialTraceabilitySql(lot_nbr, orig_batch_nbr,  serial_nbr, bt,  et, wks_desc, area_code);
                var results = mm.DynamicListFromSql(sql, rd.Param);
                return results.ToList();
            }
        } 
    }
}
