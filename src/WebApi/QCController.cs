/*
 * Exposes quality-control endpoints under api/QC. Two return status lists from the QC data class,
 * one reshaped into text/value options, and one passes the posted body straight to a query. The
 * last runs a fixed SQL query against the mes database and streams the rows back as an Excel
 * download.
 */
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Web.Http;
using System.Configuration;
using OfficeOpenXml;
using NPOI.Util;
using System.Data;
using System.Data.Common;
using Warehouse.DAL.QC;

namespace Warehouse.WebApi
{
    [RoutePrefix("api/QC")]
    public class QCController : BaseController
    {
        QC qc = new QC();
        /// <summary>
        /// Static, so one instance is shared by every request, and the mesConn connection string is
        /// read once, when the type is first used.
        /// </summary>
        static DbUtility dbhelp = new DbUtility(ConfigurationManager.ConnectionStrings["mesConn"].ToString(), DbProviderType.SqlServer);
        [Route("QueryQCInfo")]
        [HttpPost]
        public IHttpActionResult QueryQCInfo(dynamic para)
        {
            var result = qc.QueryQCInfo(para);
            
            return Json(result);
        }

        [Route("QueryStatus")]
        [HttpPost]
        public IHttpActionResult QueryStatus()
        {
            var list = qc.QueryStatus();

            return Json(list);
        }


        [Route("QueryStatusNew")]
        [HttpPost]
        public IHttpActionResult QueryStatusNew()
        {
            var list = qc.QueryStatus();

            // Builds dropdown options with an empty-value entry first, so choosing it means no
            // filter, then one entry per status; two statuses give three options.
            List<object> keyList = new List<object>();

            keyList.Add(new { text = "全部", value = "" });
            list.ForEach((dynamic x) =>
            {

                keyList.Add(new { text = x.visit_type_desc, value = x.visit_type });

            });

            return Success(new { keyList });
        }

        [Route("ExportExcel")]
        [HttpPost]
        public HttpResponseMessage ExportExcel()
        {

            // Not disposed here, because the response content reads it after the method returns.
            MemoryStream stream = new MemoryStream();

            string sql = @"SELECT TOP 1000 *
  FROM[mes_main].[dbo].[assembly_basis]";

            DataTable dt = dbhelp.ExecuteDataTable(sql, null);

            using (ExcelPackage package = new ExcelPackage())
            {
                ExcelWorksheet sheet = package.Workbook.Worksheets.Add("Accounts");
                // Passing true writes the column names as the header row, so the data starts at
                // row 2.
                sheet.Cells["A1"].LoadFromDataTable(dt, true);
                package.SaveAs(stream);

            }

            // SaveAs leaves the position at the end, and without rewinding the download would be
            // empty.
            stream.Position = 0;

            //创建一个httpResponseMessage
            HttpResponseMessage result = new HttpResponseMessage(System.Net.HttpStatusCode.OK) { Content = new StreamContent(stream) };
            //设置需要下载的相关属性
            result.Content.Headers.ContentDisposition = new ContentDispositionHeaderValue("attachment")
            {
                FileName = "exceltst.xlsx"
            };
            result.Content.Headers.ContentType = new MediaTypeHeaderValue("application/vnd.openxmlformats-officedocument.spreadsheetml.sheet");


            return result;
        }
    }
}
