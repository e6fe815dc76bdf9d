/*
 * Builds the final power test report as a legacy binary Excel workbook and returns it as a file
 * download. The only action creates one sheet, writes a header row of 36 column titles, then
 * writes one row per record returned by db.QueryData, with cells in the same order as the titles.
 * The workbook is written to a memory stream and returned as an attachment named Data.xls. Any
 * exception along the way is turned into a 500 response that carries the exception message.
 */
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Web.Http;
using Dapper;
using Newtonsoft.Json;
using System.Linq;
using Warehouse;
using System.IO;
using System.Drawing.Imaging;
using NPOI.HSSF.Util;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.SS.Util;
using NPOI.XSSF.UserModel;
using NPOI.POIFS.FileSystem;

namespace Warehouse.WebApi
{
    /// <summary>
    /// 最终功率测试细节 核心控制器
    /// </summary>
    public partial class TestDataDetailController : BaseController
    {

        /// <summary>
        /// c#生成Excel
        /// </summary>
        /// <returns></returns>
        [Route("DownloadFinalPowerTestReportGet"), HttpGet]
        public HttpResponseMessage DownloadFinalPowerTestReportGet()
        {
            // The whole build runs in one try block, so a failure at any step, from the query to a
            // cell write, yields the error response and never a partial file.
            try
            {
                // HSSFWorkbook writes the .xls (BIFF8) format, which matches the Data.xls file
                // name. That format allows 65536 rows per sheet, so a query returning more than
                // 65535 records fails in CreateRow and ends in the catch.
                HSSFWorkbook workbook = new HSSFWorkbook();
                workbook.CreateSheet("最终功率测试报表");
                // One style object is shared by every header and data cell, so the workbook gains
                // a single style however many rows are written.
                ICellStyle dateStyle3 = workbook.CreateCellStyle();
                dateStyle3.Alignment = HorizontalAlignment.Center;
                    //sheet
                    ISheet sheet1 = null;
                    //第一步 获取数据库里的数据 遍历数据 赋值到cell里面
                    sheet1 = workbook.GetSheetAt(0);
                    // row1 is reused: it first holds the header row, then each new data row in
                    // turn.
                    IRow row1 = null;
                    //表头字段 每一个工作表里面第一行 既是表头
                    List<string> list1 = new List<string> { "柜号", "托盘号", "包装顺序", "工单号", "订单号", "组件序列号", "测试日期时间", "测试机台号", "功率档位", "电流档位", "外观等级", "EL等级", "最终等级", "Pmax", "ISC", "VOC", "IPM", "VPM", "FF", "RS", "RSH", "EFF", "Envtmp", "Tmod", "电池片厂家", "单片功率", "电池片颜色", "电池片等级", "电池片类型", "电池片效率档", "托盘状态", "片源用量", "额定功率", "投入产出比", "晶体类型", "片源规格" };
                    //sheet给每一列赋值默认宽度
                    sheet1.SetColumnWidth(0, 256 * 20);
                    // Widths are in 1/256 of a character, so column 0 is about 20 characters wide
                    // and the other 35 columns about 10 each.
                    for (int i = 1; i < list1.Count; i++)
                    {
                        sheet1.SetColumnWidth(i, 256 * 10);
                    }
                    //手动构建表头的显示
                    int rowIndex1 = sheet1.LastRowNum;
                    // On a new sheet with no rows, LastRowNum is 0, so the header goes into row 0.
                    row1 = sheet1.CreateRow(rowIndex1);
                    for (int j = 0; j < list1.Count; j++)
                    {
                        // Header titles go into cells 0 to 35. Each data cell below must use the
                        // same index as its title, or values land under the wrong heading.
                        row1.CreateCell(j).SetCellValue(list1[j]);
                        row1.GetCell(j).CellStyle = dateStyle3;
                    }
                    // The query is called with nine empty strings, and every record it returns is
                    // written to the sheet.
                    List<dynamic> OrderResult = db.QueryData("", "", "", "", "", "", "", "", "");
                    foreach (var itm in OrderResult.ToList())
                    {
                        // Rows are appended after the current last row. After the header at 0, the
                        // first record goes to row 1, the second to row 2, and so on. With no
                        // records, the file holds only the header.
                        int rowIndex = sheet1.LastRowNum + 1;
                        row1 = sheet1.CreateRow(rowIndex);
                        // Every field is converted with ToString on a dynamic value. A NULL column
                        // comes as DBNull.Value, whose ToString is empty.
                        row1.CreateCell(0).SetCellValue(itm.container_nbr.ToString());
                        row1.GetCell(0).CellStyle = dateStyle3;
                        row1.CreateCell(1).SetCellValue(itm.pallet_nbr.ToString());
                        row1.GetCell(1).CellStyle = dateStyle3;
                        row1.CreateCell(2).SetCellValue(itm.pack_seq.ToString());
                        row1.GetCell(2).CellStyle = dateStyle3;
                        row1.CreateCell(3).SetCellValue(itm.workorder.ToString());
                        row1.GetCell(3).CellStyle = dateStyle3;
                        row1.CreateCell(4).SetCellValue(itm.sale_order.ToString());
                        row1.GetCell(4).CellStyle = dateStyle3;
                        row1.CreateCell(5).SetCellValue(itm.serial_nbr.ToString());
                        row1.GetCell(5).CellStyle = dateStyle3;
                        row1.CreateCell(6).SetCellValue(itm.wks_visit_date.ToString());
                        row1.GetCell(6).CellStyle = dateStyle3;
                        row1.CreateCell(7).SetCellValue(itm.wks_id.ToString());
                        row1.GetCell(7).CellStyle = dateStyle3;
                        row1.CreateCell(8).SetCellValue(itm.power_grade.ToString());
                        row1.GetCell(8).CellStyle = dateStyle3;
                        row1.CreateCell(9).SetCellValue(itm.current_grade.ToString());
                        row1.GetCell(9).CellStyle = dateStyle3;
                        row1.CreateCell(10).SetCellValue(itm.exterior_grade.ToString());
                        row1.GetCell(10).CellStyle = dateStyle3;
                        row1.CreateCell(11).SetCellValue(itm.el_grade.ToString());
                        row1.GetCell(11).CellStyle = dateStyle3;
                        row1.CreateCell(12).SetCellValue(itm.final_grade.ToString());
                        row1.GetCell(12).CellStyle = dateStyle3;
                        // Measured values such as Pmax are written as text from ToString, not as
                        // numbers. Excel shows them as strings, and their format follows the
                        // server culture.
                        row1.CreateCell(13).SetCellValue(itm.pmax.ToString());
                        row1.GetCell(13).CellStyle = dateStyle3;
                        row1.CreateCell(14).SetCellValue(itm.isc.ToString());
                        row1.GetCell(14).CellStyle = dateStyle3;
                        row1.CreateCell(15).SetCellValue(itm.voc.ToString());
                        row1.GetCell(15).CellStyle = dateStyle3;
                        row1.CreateCell(16).SetCellValue(itm.ipm.ToString());
                        row1.GetCell(16).CellStyle = dateStyle3;
                        row1.CreateCell(17).SetCellValue(itm.vpm.ToString());
                        row1.GetCell(17).CellStyle = dateStyle3;
                        row1.CreateCell(18).SetCellValue(itm.ff.ToString());
                        row1.GetCell(18).CellStyle = dateStyle3;
                        row1.CreateCell(19).SetCellValue(itm.rs.ToString());
                        row1.GetCell(19).CellStyle = dateStyle3;
                        row1.CreateCell(20).SetCellValue(itm.rsh.ToString());
                        row1.GetCell(20).CellStyle = dateStyle3;
                        row1.CreateCell(21).SetCellValue(itm.eff.ToString());
                        row1.GetCell(21).CellStyle = dateStyle3;
                        row1.CreateCell(22).SetCellValue(itm.env_temp.ToString());
                        row1.GetCell(22).CellStyle = dateStyle3;
                        row1.CreateCell(23).SetCellValue(itm.tmod.ToString());
                        row1.GetCell(23).CellStyle = dateStyle3;
                        row1.CreateCell(24).SetCellValue(itm.cell_supplier.ToString());
                        row1.GetCell(24).CellStyle = dateStyle3;
                        row1.CreateCell(25).SetCellValue(itm.cell_uop.ToString());
                        row1.GetCell(25).CellStyle = dateStyle3;
                        row1.CreateCell(26).SetCellValue(itm.cell_color.ToString());
                        row1.GetCell(26).CellStyle = dateStyle3;
                        row1.CreateCell(27).SetCellValue(itm.cell_grade.ToString());
                        row1.GetCell(27).CellStyle = dateStyle3;
                        row1.CreateCell(28).SetCellValue(itm.cell_type.ToString());
                        row1.GetCell(28).CellStyle = dateStyle3;
                        row1.CreateCell(29).SetCellValue(itm.cell_eff.ToString());
                        row1.GetCell(29).CellStyle = dateStyle3;
                        row1.CreateCell(30).SetCellValue(itm.pallet_status_desc.ToString());
                        row1.GetCell(30).CellStyle = dateStyle3;
                        row1.CreateCell(31).SetCellValue(itm.cell_qty.ToString());
                        row1.GetCell(31).CellStyle = dateStyle3;
                        // Column 32 is titled 额定功率 and is filled from the EDGL field.
                        row1.CreateCell(32).SetCellValue(itm.EDGL.ToString());
                        row1.GetCell(32).CellStyle = dateStyle3;
                        // Column 33 is titled 投入产出比 and is filled from the fff field.
                        row1.CreateCell(33).SetCellValue(itm.fff.ToString());
                        row1.GetCell(33).CellStyle = dateStyle3;
                        row1.CreateCell(34).SetCellValue(itm.crys_type.ToString());
                        row1.GetCell(34).CellStyle = dateStyle3;
                        // Column 35 is the last of the 36, matching the final title 片源规格.
                        row1.CreateCell(35).SetCellValue(itm.cell_size.ToString());
                        row1.GetCell(35).CellStyle = dateStyle3;
                    }
                    MemoryStream ms = new MemoryStream();
                    // Write serialises the whole workbook into the stream at once, so the full
                    // file is held in memory before the response is built.
                    workbook.Write(ms);
                    ms.Flush();
                    // Rewinding is required because Write leaves the position at the end. Without
                    // it, StreamContent would read from the end and send an empty body.
                    ms.Position = 0;
                    HttpResponseMessage results = new HttpResponseMessage(HttpStatusCode.OK);
                    // The response takes the memory stream as its content and reads it when the
                    // body is sent, so the stream is not disposed here.
                    results.Content = new StreamContent(ms);
                    // A generic binary type is sent instead of an Excel media type, so the browser
                    // saves the file rather than opening it.
                    results.Content.Headers.ContentType = new MediaTypeHeaderValue("application/octet-stream");
                    // The attachment disposition with FileName makes the browser save the download
                    // as Data.xls on every request.
                    results.Content.Headers.ContentDisposition = new ContentDispositionHeaderValue("attachment")
                    {
                        FileName = "Data.xls"
                    };
                    return results;
            }
            catch (Exception ex)
            {
                // Any exception in the block above ends here, and the caller gets a server error with
                // its message.
                return new HttpResponseMessage(HttpStatusCode.InternalServerError) { Content = new StringContent(ex.Message) };
            }
        }

    }
}
