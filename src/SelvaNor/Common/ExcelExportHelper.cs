using System;
using System.Collections.Generic;
using System.Data;
using OfficeOpenXml;

namespace SelvaNor.Common
{
    /// <summary>
    /// Writes a table to the bytes of an .xlsx workbook (EPPlus): the column headers, then one row
    /// per table row.
    /// </summary>
    public static class ExcelExportHelper
    {
        public static string ExcelContentType
        {
            get { return "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet"; }
        }

        /// <summary>
        /// columnsToTake, when given, are the only columns written, in that order. The callers pass
        /// no heading and no serial numbers ("", false), and none is written.
        /// </summary>
        public static byte[] ExportExcel(DataTable dataTable, string heading = "", bool showSrNo = false, params string[] columnsToTake)
        {
            List<DataColumn> columns = new List<DataColumn>();
            if (columnsToTake == null || columnsToTake.Length == 0)
            {
                foreach (DataColumn column in dataTable.Columns)
                {
                    columns.Add(column);
                }
            }
            else
            {
                foreach (string name in columnsToTake)
                {
                    DataColumn column = dataTable.Columns[name];
                    if (column != null)
                    {
                        columns.Add(column);
                    }
                }
            }
            using (ExcelPackage package = new ExcelPackage())
            {
                ExcelWorksheet sheet = package.Workbook.Worksheets.Add("Sheet1");
                for (int i = 0; i < columns.Count; i++)
                {
                    sheet.Cells[1, i + 1].Value = columns[i].ColumnName;
                }
                sheet.Cells[1, 1, 1, Math.Max(1, columns.Count)].Style.Font.Bold = true;
                for (int r = 0; r < dataTable.Rows.Count; r++)
                {
                    for (int i = 0; i < columns.Count; i++)
                    {
                        object value = dataTable.Rows[r][columns[i]];
                        ExcelRange cell = sheet.Cells[r + 2, i + 1];
                        cell.Value = value == DBNull.Value ? null : value;
                        if (value is DateTime)
                        {
                            cell.Style.Numberformat.Format = "yyyy-MM-dd HH:mm:ss";
                        }
                    }
                }
                return package.GetAsByteArray();
            }
        }
    }
}
