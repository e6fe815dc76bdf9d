/*
 * Reads report filters from a dynamic POST body, converts the container and pallet number lists to
 * quoted, comma-separated text, passes everything to the storage report query and returns the rows
 * as JSON.
 */
using System;
using System.Web.Http;
using Warehouse.DAL.Report;
using Newtonsoft.Json;
using AutoMapper;
using System.Text.RegularExpressions;

namespace Warehouse.WebApi
{
    public class StorageController : ApiController
    {
        private StorageReportDAL DT = new StorageReportDAL();

        [Route("api/StorageReport/StorageReports")]
        [HttpPost]
        public IHttpActionResult StorageReport(dynamic para)
        {
            string bt = para.bt;
            string et = para.et;
            string areaid = para.name;
            string locationtypeid = para.locationname;
            string lid = para.final_grade;
            string lpid = para.power_grade;
            string cn_s = para.containerno;
            // A missing containerno makes cn_s null, which Regex.Replace rejects with
            // ArgumentNullException.
            string cn = Regex.Replace(cn_s, @"\s", " ");
            // Whitespace becomes a separator, backslashes and single quotes are doubled, and the
            // result is wrapped in quotes: "A1 B'2" gives 'A1','B''2'; two adjacent spaces produce
            // an empty '' entry.
            string cnno = "'" + cn.Replace("\\", "\\\\").Replace("'", "''").Replace(" ", "','") + "'";
            string pn_s = para.palletno;
            string pn = Regex.Replace(pn_s, @"\s", " ");
            string pnno = "'" + pn.Replace("\\", "\\\\").Replace("'", "''").Replace(" ", "','") + "'";
            string workOrderno = para.workorder;
            string soldtono = para.saleorder;
            string workshopno = para.workshop;
            string serialnoorderno = para.serial;

            var list = DT.Storage(bt, et, areaid, locationtypeid, cnno, pnno, lid, lpid, workOrderno, soldtono, workshopno, serialnoorderno);
            return Json(list);
        }
    }
}
