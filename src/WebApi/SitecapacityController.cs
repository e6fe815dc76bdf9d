/*
 * Exposes POST endpoints under api/Sitecapacity. Two pass the request to a data-access object and
 * return its result as JSON, and one runs a query and returns the rows as a downloadable Excel
 * workbook. The query endpoints use a data-access instance created with each controller. The
 * export uses a static database helper that all instances share.
 */
using Warehouse.BLL;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System.Data;
using System.Data.Common;
using System.Web.Http;
using OfficeOpenXml;
using System.Net.Http;
using System.Net;
using System.Net.Http.Headers;
using System.Configuration;
using System.IO;

namespace Warehouse.WebApi
{
    [RoutePrefix("api/Sitecapacity")]
    public class SitecapacityController : ApiController
    {
        /// <summary>
        /// Static, so it is built once from the "mesConn" connection string and shared by every
        /// request.
        /// </summary>
        static DbUtility dbhelp = new DbUtility(ConfigurationManager.ConnectionStrings["mesConn"].ToString(), DbProviderType.SqlServer);
        global::Warehouse.DAL.Sitecapacity.Sitecapacity scp = new global::Warehouse.DAL.Sitecapacity.Sitecapacity();

        [Route("QueryQCInfo"), HttpPost]
        public IHttpActionResult QueryQCInfo([FromBody] dynamic para)
        {
            // The dynamic body is handed on unchanged, so any shape checks happen in the
            // data-access call.
            var query = scp.QueryQCInfo(para);
            return Json(query);            
        }

        [Route("QueryStatus"), HttpPost]
        public IHttpActionResult QueryStatus()
        {
            object result = scp.QueryStatus();
            return Json(result);
        }



        [Route("ExportExcel"), HttpPost]
        public HttpResponseMessage ExportExcel()
        {
            var stream = new MemoryStream();
            // TOP 1000 caps the export at 1000 rows, whatever the table size.
            string SQLtest = @"SELECT TOP 1000 *
  FROM[mes_main].[dbo].[assembly_basis]";

            DataTable dtTest = dbhelp.ExecuteDataTable(SQLtest, null);

            using (ExcelPackage package = new ExcelPackage())
            {
                ExcelWorksheet worksheet = package.Workbook.Worksheets.Add("Accounts");

                // With the header flag true, row 1 holds the column names and data starts at row
                // 2.
                worksheet.Cells["A1"].LoadFromDataTable(dtTest, true); //导入数据源              
                package.SaveAs(stream);//输出流
            }
            // Rewinds the stream after SaveAs so that StreamContent reads from the start, not from
            // the end.
            stream.Position = 0;

            var result = new HttpResponseMessage(HttpStatusCode.OK) { Content = new StreamContent(stream) };
            // The attachment disposition makes clients save the body as exceltst.xlsx.
            result.Content.Headers.ContentDisposition = new ContentDispositionHeaderValue("attachment") { FileName = "exceltst.xlsx" };
            result.Content.Headers.ContentType = new MediaTypeHeaderValue("application/vnd.openxmlformats-officedocument.spreadsheetml.sheet");
            return result;
        }
    }
}
