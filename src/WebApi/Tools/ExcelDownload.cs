/*
 * Builds an .xls final power test report from the posted records and returns it as a file
 * download. A single-sheet NPOI workbook gets a centered header row from a fixed title list, and
 * each record is passed to TestDataDetailController.FillRecordRow to fill the rows below it. The
 * workbook is saved under a site folder, which is created if absent, then reopened and streamed
 * back as an attachment. Any exception turns into a failure result instead.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Web;
using System.Web.Http;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using Warehouse.WebApi.Model;

namespace Warehouse.WebApi.Tools
{
    /// <summary>
    /// The route prefix makes this action reachable as a POST to
    /// api/download/DownloadFinalPowerTestReport.
    /// </summary>
    [RoutePrefix("api/download")]
    public class ExcelDownloadController : BaseController
    {
        /// <summary>
        /// 导出最终功率测试报表
        /// </summary>
        /// <param name="model"></param>
        [HttpPost]
        [Route("DownloadFinalPowerTestReport")]
        public IHttpActionResult DownloadFinalPowerTestReport(DownloadFinalPowerTestReportModel model)
        {
            try
            {
                // HSSF writes the legacy binary .xls format, which matches the extension used when
                // the file is saved.
                HSSFWorkbook hssfworkbook = new HSSFWorkbook();
                hssfworkbook.CreateSheet("最终功率测试报表");
                ICellStyle style = hssfworkbook.CreateCellStyle();
                style.Alignment = HorizontalAlignment.Center;
                ISheet sheet1 = null;
                sheet1 = hssfworkbook.GetSheetAt(0);
                //表头行
                IRow row = null;
                List<string> TitleList = new List<string>() { "柜号", "托盘号", "包装顺序", "工单号", "订单号", "组件序列号", "测试日期时间", "测试机台号", "功率档位", "电流档位", "外观等级", "EL等级",
                        "最终等级", "Pmax", "ISC", "VOC", "IPM", "VPM", "FF", "RS", "RSH", "EFF", "Envtmp", "Tmod","电池片厂家","单片功率","电池片颜色","电池片等级","电池片类型","电池片效率档","托盘状态","片源用量","额定功率","投入产出比",
                        "晶体类型","片源规格"};

                // Widths are in 1/256 of a character, so 5120 makes the first column 20 characters
                // wide and 2560 makes every other column 10.
                sheet1.SetColumnWidth(0, 5120);
                //为表头行赋值
                for (int i = 1; i < TitleList.Count; i++) { sheet1.SetColumnWidth(i, 2560); }
                // On a fresh sheet LastRowNum is 0, so the header goes into row 0. Each record
                // then lands at LastRowNum + 1, giving rows 1, 2, 3 in list order.
                int ToIndex = sheet1.LastRowNum;
                row = sheet1.CreateRow(ToIndex);
                for (int j = 0; j < TitleList.Count; j++)
                {
                    row.CreateCell(j).SetCellValue(TitleList[j]);
                    // The header cells and every record row share this one centered style object.
                    row.GetCell(j).CellStyle = style;
                }
                // Each record fills the columns in the order of TitleList.
                foreach (dynamic item in model.DownloadDataList.ToList())
                {
                    // 基准行+1为寻址行
                    int FixedRowIndex = sheet1.LastRowNum + 1;
                    row = sheet1.CreateRow(FixedRowIndex);
                    TestDataDetailController.FillRecordRow(row, item, style);
                }
                //生成文件夹名称
                string CreateTimeString = DateTime.Now.ToString("yyyy-MM-dd");
                //随机数方法:生成100以内的随机数：
                Random r = new Random();
                // The date, a number from 0 to 99 and a 32-hex-digit GUID together form the file
                // name, so reports saved on the same day get distinct files.
                int RandomNumber = r.Next(100);
                //转换成文件保存类型
                string path = HttpContext.Current.Server.MapPath(string.Format("~/最终功率测试报表/{0}最终功率测试报表{1}_{2}.xls", CreateTimeString, RandomNumber, Guid.NewGuid().ToString("N")));
                if (System.IO.Directory.Exists(HttpContext.Current.Server.MapPath("~/最终功率测试报表")))//判断一个文件夹是否存在  
                {
                    System.IO.FileStream fs = new System.IO.FileStream(path, System.IO.FileMode.Create);
                    hssfworkbook.Write(fs);
                    fs.Close();
                }
                else//如果不存在，那我们就创建它  然后放到文件夹里面
                {
                    System.IO.DirectoryInfo dir = System.IO.Directory.CreateDirectory(HttpContext.Current.Server.MapPath("~/最终功率测试报表"));
                    System.IO.FileStream fs = new System.IO.FileStream(path, System.IO.FileMode.Create);
                    hssfworkbook.Write(fs);
                    fs.Close();
                }
                //文件名字
                string fileName = System.IO.Path.GetFileName(path);
                // The saved file is reopened read-only. Its length fills the Content-Length
                // header, and its contents become the response body.
                var stream = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
                //以字符流的形式下载文件
                var result = new HttpResponseMessage(HttpStatusCode.OK)
                {
                    Content = new StreamContent(stream)
                };
                //通知浏览器下载文件而不是打开
                result.Content.Headers.ContentDisposition = new ContentDispositionHeaderValue("attachment") { FileName = fileName };
                //这种情况下需要设置
                result.Content.Headers.ContentType = new MediaTypeHeaderValue("application/octet-stream");
                result.Content.Headers.ContentLength = stream.Length;
                return ResponseMessage(result);
            }
            catch (Exception)
            {

            }
            // This line is reached only when the try block throws, because the successful path has
            // already returned.
            return Failure("下载失败");
        }
    }
}
