/*
 * Serves dashboard data under api/Report. One endpoint picks a query by site name, and the other
 * lists workshops as text/value options; both wrap their output in a result property.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Web;
using System.Web.Configuration;
using System.Web.Http;
using Warehouse.DAL.Report;
using Warehouse.Models;
using Warehouse.Models.mesMysqlModel;
using MySql.Data.MySqlClient;
using Dapper;

namespace Warehouse.WebApi
{
    /// <summary>
    /// 报表控制
    /// </summary>
    [RoutePrefix("api/Report")]
    public class ReportController : ApiController
    {
        DashboardDal dashboardDal = new DashboardDal();

        [Route("Dashboard/QueryData")]
        [HttpPost]
        public IHttpActionResult QueryData(dynamic para)
        {
            string woCode = Convert.ToString((Convert.ToString(para.workshop)));
            string sitename = Convert.ToString((Convert.ToString(para.sitename)));
            // The match is case-sensitive: only "el" and "iv" get their own queries, which take
            // the workshop code alone, and any other value, including empty, falls through to the
            // generic query that also receives the site name.
            if (sitename == "el")
            {
                var data1 = dashboardDal.QueryDataEL(woCode);
                return Json(new { result = data1 });
            }else if (sitename == "iv")
            { 
                var data1 = dashboardDal.QueryDataIV(woCode);
                return Json(new { result = data1 });
            }

            var result = dashboardDal.QueryData(sitename,woCode);
            return Json(new { result = result });
        }

        [Route("Dashboard/QueryWorkshop")]
        [HttpPost]
        public IHttpActionResult QueryWorkshop(dynamic para)
        {
            // The posted body is not used; each row's display name becomes the option text and its
            // source name the value.
            List<df_config_condition_linkage> list = dashboardDal.QueryWorkshop();
            return Json(new { result = list.Select(a => new { text = a.PRIDISPLAYNAME, value = a.PRISOURCENAME }) });
        }

    }
}
