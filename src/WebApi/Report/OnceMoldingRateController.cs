/*
 * Serves a POST endpoint that reads a machine, workshop and start/end range from the JSON body,
 * and queries the data layer for an array of result lists. It answers with a list of two labelled
 * entries: the first list under "WKS" and the third list, wrapped, under "DATETIME".
 */
using Warehouse.DAL.Report;
using Newtonsoft.Json;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Web.Http;

namespace Warehouse.WebApi.Report
{
    public class OnceMoldingRateController : ApiController
    {
        OnceMoldingRateDal OnceMoldingRateDal = new OnceMoldingRateDal();
        [Route("api/OnceMoldingRate/OnceMoldingRate"), HttpPost]
        public IHttpActionResult ORDERS(dynamic para)
        {
            string machine= para.machine;
            string WOR = para.workshop;
            string start = para.bt;
            string end = para.et;

            // Indexes 0, 1 and 2 are read below, so the returned array needs at least three lists.
            List<dynamic>[] reslt = OnceMoldingRateDal.TwohoursHJ(machine, WOR, start, end);
            List<object> pp = new List<object> { };
            List<object> MonkeyPullist = new List<object> { };
            List<object> BJnamelist = new List<object> { };
            foreach (var item in reslt[1])
            {
                // The LINQ query is deferred and runs only when enumerated, matching rows on
                // machine id and shift type.
                IEnumerable<bx<object, object, object, object>> query =
                    from itemm in reslt[0]
                    where (item.wks_id == itemm.机台 && item.shift_type == itemm.shift_type)
                    select new bx<object, object, object, object>(itemm.wks_visit_date, itemm.Wks_Nbr, itemm.Wks_Bad_Nbr, itemm.CPL);
                BJnamelist.Add(new bz<object, object, IEnumerable<bx<object, object, object, object>>>(item.wks_id, item.shift_type, query));
            }
            MonkeyPullist.Add(new ca<List<object>>(reslt[2]));
            pp.Add(new au<string, List<object>>("WKS", reslt[0]));
            pp.Add(new au<string, List<object>>("DATETIME", MonkeyPullist));
           
            // The labelled pairs are serialized as the JSON response.
            return Json(pp);
        }
    }
}
