using System;
using System.Data;
using System.Linq;
using OfficeOpenXml;

namespace SelvaNor.Common
{
    /// <summary>
    /// Writes a table to the bytes of an .xlsx workbook (EPPlus): a heading row when a heading is
    /// given, then the column headers, then one row per table row.
    /// </summary>
    public static class ExcelExportHelper
    {
        public static string ExcelContentType
        {
            get { return "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet"; }
        }

        /// <summary>
        /// showSrNo puts a serial-number column (序号, 1, 2, ...) first; columnsToTake, when given,
        /// are the only columns written, in that order.
        /// </summary>
        public static byte[] ExportExcel(DataTable dataTable, string heading = "", bool showSrNo = false, params string[] columnsToTake)
        {
            DataColumn[] columns = columnsToTake == null || columnsToTake.Length == 0
                ? dataTable.Columns.Cast<DataColumn>().ToArray()
                : columnsToTake.Select(c => dataTable.Columns[c]).Where(c => c != null).ToArray();
            int first = showSrNo ? 2 : 1;
            using (ExcelPackage package = new ExcelPackage())
            {
                ExcelWorksheet sheet = package.Workbook.Worksheets.Add("Sheet1");
                int row = 1;
                if (!string.IsNullOrEmpty(heading))
                {
                    sheet.Cells[row, 1].Value = heading;
                    sheet.Cells[row++, 1].Style.Font.Bold = true;
                }
                if (showSrNo) sheet.Cells[row, 1].Value = "序号";
                for (int i = 0; i < columns.Length; i++) sheet.Cells[row, first + i].Value = columns[i].ColumnName;
                sheet.Cells[row, 1, row, Math.Max(1, first + columns.Length - 1)].Style.Font.Bold = true;
                for (int r = 0; r < dataTable.Rows.Count; r++)
                {
                    row++;
                    if (showSrNo) sheet.Cells[row, 1].Value = r + 1;
                    for (int i = 0; i < columns.Length; i++)
                    {
                        object value = dataTable.Rows[r][columns[i]];
                        ExcelRange cell = sheet.Cells[row, first + i];
                        cell.Value = value == DBNull.Value ? null : value;
                        if (value is DateTime) cell.Style.Numberformat.Format = "yyyy-MM-dd HH:mm:ss";
                    }
                }
                return package.GetAsByteArray();
            }
        }
    }
}
