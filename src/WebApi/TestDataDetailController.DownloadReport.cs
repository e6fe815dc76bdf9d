/*
 * Builds a final power test report as a legacy-format Excel workbook with NPOI and returns it as a
 * file download. The endpoint creates one sheet and writes a header row of 36 headings. It then
 * appends one row per posted record, and FillRecordRow fills those cells in the same column order
 * as the headings. The workbook is saved under a dated file name in a folder of the web
 * application, then reopened and streamed back as an attachment. Any failure along the way becomes
 * a 500 response that carries the exception message.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Web.Http;
using Warehouse.WebApi.Model;

namespace Warehouse.WebApi
{
    public partial class TestDataDetailController : BaseController
    {
        /// <summary>
        /// 下载最终功率测试报表
        /// </summary>
        /// <param name="model"></param>
        /// <returns></returns>
        [HttpPost, Route("DownloadFinalPowerTestReport")]
        public HttpResponseMessage DownloadFinalPowerTestReport(DownloadFinalPowerTestReportModel model)
        {
            // Everything is inside one try, so failures in the workbook, the file system or the
            // dynamic field reads of FillRecordRow all end in the same error response below.
            try
            {
                //创建excel工作簿(HSSFWorkbook为一个Excel工作簿)
                NPOI.HSSF.UserModel.HSSFWorkbook workbook = new NPOI.HSSF.UserModel.HSSFWorkbook();
                //创建一个工作空间，并取名为“最终功率测试报表”（以后对工作表的操作都是基于这个worksheet）
                NPOI.SS.UserModel.ISheet sheet1 = workbook.CreateSheet("最终功率测试报表");
                //创建样式（HSSFCellStyle代表一个Excel的单元格样式）
                NPOI.SS.UserModel.ICellStyle style = workbook.CreateCellStyle();
                // This single centred style is shared by every header and data cell, so changing
                // it here changes the whole sheet.
                style.Alignment = NPOI.SS.UserModel.HorizontalAlignment.Center;//文本水平对齐方式
                NPOI.SS.UserModel.ISheet sheet = null;
                // The workbook has only the one sheet created above, so sheet and sheet1 refer to
                // the same worksheet; the code below mixes both names freely.
                sheet = workbook.GetSheetAt(0);
                //创建excel第零行
                NPOI.SS.UserModel.IRow row1 = null;
                //定义表格头单位数
                List<string> headerList = new List<string>() { "柜号", "托盘号", "包装顺序", "工单号", "订单号", "组件序列号", "测试日期时间", "测试机台号", "功率档位"
            , "电流档位", "外观等级", "EL等级", "最终等级", "Pmax", "ISC", "VOC", "IPM", "VPM", "FF", "RS", "RSH", "EFF", "Envtmp", "Tmod", "电池片厂家"
            , "单片功率", "电池片颜色", "电池片等级", "电池片类型", "电池片效率档", "托盘状态", "片源用量", "额定功率", "投入产出比", "晶体类型", "片源规格" };
                //设置第零列宽度
                sheet.SetColumnWidth(0, 20 * 256);
                //设置其余各列宽度
                for (int i = 1; i < headerList.Count; i++)
                {
                    // Widths are in 1/256 of a character: column 0 gets 20 characters and columns
                    // 1 to 35 get 10 each, one per heading.
                    sheet.SetColumnWidth(i, 10 * 256);
                }
                //获取工作簿第一页的最后一行
                int rowIndex = sheet1.LastRowNum;
                //从工作簿末尾创建一行
                row1 = sheet.CreateRow(rowIndex);
                // On the new, empty sheet LastRowNum is 0, so the header lands in row 0 and each
                // cell n takes heading n.
                for (int n = 0; n < headerList.Count; n++)
                {
                    //添加表格头
                    row1.CreateCell(n).SetCellValue(headerList[n]);
                    //设置表格头样式
                    row1.GetCell(n).CellStyle = style;
                }
                //遍历下载对象，为表格添加数据
                foreach (dynamic item in model.DownloadDataList.ToList())
                {
                    //获取工作簿第一页的最后一行
                    int rowIndex1 = sheet1.LastRowNum + 1;
                    //从工作簿末尾创建一行
                    row1 = sheet.CreateRow(rowIndex1);
                    // Each pass reads LastRowNum again and adds 1, so records follow the header in
                    // posted order: the first record goes to row 1, the second to row 2, and so
                    // on. An empty list yields a sheet with only the header.
                    FillRecordRow(row1, item, style);
                }
                //当前时间
                string Data = DateTime.Now.ToString("yyyy-MM-dd");
                // Next(100) yields 0 to 99, so a name looks like the date, then the report title,
                // then for example 57, then .xls. FileMode.Create below replaces any existing file
                // with the same date and number.
                Random random = new Random();
                //返回一个小于所指定最大值的非负随机数
                int UniqueCode = random.Next(100);
                //绝对路径
                string finallyPath = System.Web.HttpContext.Current.Server.MapPath($"~/最终功率测试报表/{Data}最终功率测试报表{UniqueCode}.xls");
                // Both branches write the workbook the same way; the else branch first creates the
                // report folder, which must exist before FileStream can create a file in it.
                if (System.IO.Directory.Exists(System.Web.HttpContext.Current.Server.MapPath("~/最终功率测试报表")))
                {
                    //写入模式为创建或覆盖
                    System.IO.FileStream fileAfter = new System.IO.FileStream(finallyPath, System.IO.FileMode.Create);
                    //写入文件流
                    workbook.Write(fileAfter);
                    // Closing flushes the workbook bytes to disk before the same path is reopened
                    // for reading below.
                    fileAfter.Close();
                }
                else
                {
                    //创建文件夹
                    System.IO.DirectoryInfo dl = System.IO.Directory.CreateDirectory(System.Web.HttpContext.Current.Server.MapPath("~/最终功率测试报表"));
                    //写入模式为创建或覆盖
                    System.IO.FileStream fileAfter = new System.IO.FileStream(finallyPath, System.IO.FileMode.Create);
                    //写入文件流
                    workbook.Write(fileAfter);
                    // Same write and close as the branch above, done after the folder has been
                    // created.
                    fileAfter.Close();
                }
                // Only the bare file name is sent to the client, not the server path.
                string fileName = System.IO.Path.GetFileName(finallyPath);
                //以字符流的形式下载文件
                System.IO.FileStream fileStream = new System.IO.FileStream(finallyPath, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite);
                //通知浏览器下载文件而不是打开
                HttpResponseMessage result = new HttpResponseMessage(HttpStatusCode.OK) { Content = new StreamContent(fileStream) };
                // An attachment disposition with the file name makes the browser save the file
                // rather than try to show it.
                result.Content.Headers.ContentDisposition = new System.Net.Http.Headers.ContentDispositionHeaderValue("attachment") { FileName = fileName };
                // A generic binary type is sent, so the client relies on the .xls name to know
                // what the file is.
                result.Content.Headers.ContentType = new System.Net.Http.Headers.MediaTypeHeaderValue("application/octet-stream");
                // The length comes from the file just written, and the stream stays open here
                // because StreamContent reads from it when the response is sent.
                result.Content.Headers.ContentLength = fileStream.Length;
                return result;
            }
            catch (Exception ex)
            {
                // Any exception in the block above ends here, and the caller gets a server error with
                // its message.
                return new HttpResponseMessage(HttpStatusCode.InternalServerError) { Content = new StringContent(ex.Message) };
            }
        }

        /// <summary>
        /// Fills one report row from a posted record, in the order of the report's 36 headings; the
        /// download API's report of the same name fills its rows with it too.
        /// </summary>
        internal static void FillRecordRow(NPOI.SS.UserModel.IRow row1, dynamic item, NPOI.SS.UserModel.ICellStyle style)
        {
            // Every field is read through .Value on a dynamic item, so the SetCellValue overload
            // is picked at run time from the value's type. A field that cannot be read throws and
            // becomes the caller's 500 response.
            row1.CreateCell(0).SetCellValue(item.ContainerNum.Value);
            row1.GetCell(0).CellStyle = style;
            row1.CreateCell(1).SetCellValue(item.PalletNum.Value);
            row1.GetCell(1).CellStyle = style;
            row1.CreateCell(2).SetCellValue(item.PackRank.Value);
            row1.GetCell(2).CellStyle = style;
            row1.CreateCell(3).SetCellValue(item.WorkOrder.Value);
            row1.GetCell(3).CellStyle = style;
            row1.CreateCell(4).SetCellValue(item.OrderNum.Value);
            row1.GetCell(4).CellStyle = style;
            row1.CreateCell(5).SetCellValue(item.SerialNum.Value);
            row1.GetCell(5).CellStyle = style;
            // The test time is written as whatever value the record holds; no date format is
            // applied to this cell.
            row1.CreateCell(6).SetCellValue(item.TestTime.Value);
            row1.GetCell(6).CellStyle = style;
            row1.CreateCell(7).SetCellValue(item.TestMachineNum.Value);
            row1.GetCell(7).CellStyle = style;
            row1.CreateCell(8).SetCellValue(item.PowerGrade.Value);
            row1.GetCell(8).CellStyle = style;
            row1.CreateCell(9).SetCellValue(item.CurrentGrade.Value);
            row1.GetCell(9).CellStyle = style;
            row1.CreateCell(10).SetCellValue(item.AppearanceGrade.Value);
            row1.GetCell(10).CellStyle = style;
            row1.CreateCell(11).SetCellValue(item.ElGrade.Value);
            row1.GetCell(11).CellStyle = style;
            row1.CreateCell(12).SetCellValue(item.FinalGrade.Value);
            row1.GetCell(12).CellStyle = style;
            // Columns 13 to 23 hold the electrical measurements, and each keeps the type of the
            // posted value rather than being converted.
            row1.CreateCell(13).SetCellValue(item.Pmax.Value);
            row1.GetCell(13).CellStyle = style;
            row1.CreateCell(14).SetCellValue(item.ISC.Value);
            row1.GetCell(14).CellStyle = style;
            row1.CreateCell(15).SetCellValue(item.VOC.Value);
            row1.GetCell(15).CellStyle = style;
            row1.CreateCell(16).SetCellValue(item.IPM.Value);
            row1.GetCell(16).CellStyle = style;
            row1.CreateCell(17).SetCellValue(item.VPM.Value);
            row1.GetCell(17).CellStyle = style;
            row1.CreateCell(18).SetCellValue(item.FF.Value);
            row1.GetCell(18).CellStyle = style;
            row1.CreateCell(19).SetCellValue(item.RS.Value);
            row1.GetCell(19).CellStyle = style;
            row1.CreateCell(20).SetCellValue(item.RSH.Value);
            row1.GetCell(20).CellStyle = style;
            row1.CreateCell(21).SetCellValue(item.EFF.Value);
            row1.GetCell(21).CellStyle = style;
            row1.CreateCell(22).SetCellValue(item.Envtmp.Value);
            row1.GetCell(22).CellStyle = style;
            row1.CreateCell(23).SetCellValue(item.Tmod.Value);
            row1.GetCell(23).CellStyle = style;
            // Columns 24 to 29 hold the cell-source attributes, matching the headings at the same
            // indexes in the caller's list.
            row1.CreateCell(24).SetCellValue(item.BatteryChipManufacturers.Value);
            row1.GetCell(24).CellStyle = style;
            row1.CreateCell(25).SetCellValue(item.SingleChipPower.Value);
            row1.GetCell(25).CellStyle = style;
            row1.CreateCell(26).SetCellValue(item.BatteryChipColor.Value);
            row1.GetCell(26).CellStyle = style;
            row1.CreateCell(27).SetCellValue(item.BatteryChipGrade.Value);
            row1.GetCell(27).CellStyle = style;
            row1.CreateCell(28).SetCellValue(item.BatteryChipType.Value);
            row1.GetCell(28).CellStyle = style;
            row1.CreateCell(29).SetCellValue(item.BatteryChipEfficiencyFile.Value);
            row1.GetCell(29).CellStyle = style;
            row1.CreateCell(30).SetCellValue(item.PalletStatus.Value);
            row1.GetCell(30).CellStyle = style;
            row1.CreateCell(31).SetCellValue(item.BatteryChipCount.Value);
            row1.GetCell(31).CellStyle = style;
            row1.CreateCell(32).SetCellValue(item.RatedPower.Value);
            row1.GetCell(32).CellStyle = style;
            row1.CreateCell(33).SetCellValue(item.ROI.Value);
            row1.GetCell(33).CellStyle = style;
            row1.CreateCell(34).SetCellValue(item.CrystalType.Value);
            row1.GetCell(34).CellStyle = style;
            // Index 35 is the last of the 36 columns; a new field needs a matching heading added
            // at the same position in the caller's header list.
            row1.CreateCell(35).SetCellValue(item.BatteryChipSize.Value);
            row1.GetCell(35).CellStyle = style;
        }
    }
}
