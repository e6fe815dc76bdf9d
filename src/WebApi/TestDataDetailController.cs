/*
 * Serves a POST query: it reads filter fields from the dynamic request body, turns the
 * whitespace-separated serial numbers into a quoted, comma-separated list, passes every filter to
 * db.QueryData and returns the result as JSON.
 */
using System;
using AutoMapper;
using Newtonsoft.Json;
using System.Net.Http;
using System.Web.Http;
using Warehouse.DAL.TestDataDetail;
using System.Text.RegularExpressions;



namespace Warehouse.WebApi
{
    [RoutePrefix("api/TestDataDetail")]
    public partial class TestDataDetailController : BaseController
    {
        [Route("QueryData")]
        [HttpPost]
        public IHttpActionResult QueryData(dynamic para)
        {
            string begintime = para.begintime;
            string endtime = para.endtime;
            string workshop = para.workshop;
            string workorder = para.workorder;
            string serialno = para.serialno;
            string pallet_nbr = para.pallet_nbr;
            string sale_order = para.sale_order;
            string containerno = para.containerno;
            string check_nbr = para.check_nbr;

            string _part_no = string.Empty;

            // An empty serialno yields an empty list rather than a pair of quotes.
            if (serialno == "")
            {
                _part_no = "";
            }
            else
            {
                string _oriString = System.Text.RegularExpressions.Regex.Replace(serialno, @"\s", " ");
                // Backslashes and single quotes are doubled, so input A1 B2 C'3 becomes
                // 'A1','B2','C''3' after the next line; two adjacent whitespace characters leave
                // an empty '' entry.
                _oriString = _oriString.Replace(@"\", @"\\").Replace("'", "''");
                _part_no = "'" + _oriString.Replace(@" ", "','") + "'";
            }

            var rs = db.QueryData(_part_no, workorder, begintime, endtime, workshop, pallet_nbr, sale_order, containerno, check_nbr);
            return Json(rs);
        }
    }
}
