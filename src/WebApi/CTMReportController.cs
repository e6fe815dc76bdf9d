/*
 * Handles a POST whose JSON body carries report filters, turns the serial-number text into a
 * quoted list and returns CTMReportDal.CTMQueryData's result as JSON.
 */
using Warehouse.DAL;
using System.Web.Http;
using System;
using Warehouse.DAL.Report;
using System.Text.RegularExpressions;

namespace Warehouse.WebApi
{
    //CTM
    [RoutePrefix("api/CTMReport")]
    public class CTMReportController : ApiController
    {
        CTMReportDal ctm = new CTMReportDal();
 
        [Route("QueryData")]
        [HttpPost]
        public IHttpActionResult QueryData(dynamic para)
        {
            // Each dynamic property is read into a string; the DAL receives the time range, work
            // order and pallet number as they arrive.
            string endtime1 = para.endtime, workorder1 = para.workorder, serialno1 = para.serialno, pallet_nbr = para.pallet_nbr, begintime1 = para.begintime;
            string GpuNbrs = string.Empty;
            dynamic dy;
            // An empty serial field sends an empty string instead of a quoted list.
            if (serialno1 == "")
            {
                GpuNbrs = "";
            }
            else
            {
                string gpunnbr = Regex.Replace(Regex.Replace(serialno1, @"['\\]", ""), @"\s", " ");
                // Example: A1 and B2 on separate lines become "A1 B2", then 'A1','B2'; quotes and
                // backslashes were removed beforehand.
                GpuNbrs = "'" + gpunnbr.Replace(" ", "','") + "'";
            }
            dy = ctm.CTMQueryData(GpuNbrs, workorder1, begintime1, endtime1, pallet_nbr);
            return Json(dy);
        }

      
    }
}
