// Stand-in for the report host's Excel agent (the type of BaseFunction.exAgent and
// BaseReport.exAgent), which fills a sheet of an Excel template and saves it as a new workbook.
// The stand-in has no Excel: it keeps the cells of the new sheet and saves them as a CSV file
// (the sheet's path, with .csv for its extension).
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace WPFExcelReport
{
    public class ExcelAgent
    {
        public string Company = "";
        public string strExcelFile = "";
        public string TemplateFile = "";
        public string SheetPath = "";
        public string SheetName = "";
        SortedDictionary<int, SortedDictionary<int, string>> cells = new SortedDictionary<int, SortedDictionary<int, string>>();

        /// <summary>Takes the template workbook the next sheet is made from.</summary>
        public void Open(string templateFile)
        {
            TemplateFile = templateFile;
            cells.Clear();
        }

        /// <summary>Starts a new, empty sheet to be saved under path.</summary>
        public void CreateNewSheet(string path, string sheetName, string exportDate, string reserved1, string reserved2)
        {
            SheetPath = path;
            SheetName = sheetName + exportDate;
            cells.Clear();
        }

        public void SetCell(int row, int column, object value)
        {
            if (!cells.ContainsKey(row))
            {
                cells[row] = new SortedDictionary<int, string>();
            }
            cells[row][column] = value == null ? "" : value.ToString();
        }

        /// <summary>Saves the sheet to fileName, or to the sheet's path when fileName is empty.</summary>
        public void Save(string fileName)
        {
            string file = fileName == "" ? SheetPath : fileName;
            file = Path.ChangeExtension(file.Replace('\\', Path.DirectorySeparatorChar), ".csv");
            string folder = Path.GetDirectoryName(Path.GetFullPath(file));
            Directory.CreateDirectory(folder);
            StringBuilder text = new StringBuilder();
            int lastRow = 0;
            foreach (KeyValuePair<int, SortedDictionary<int, string>> row in cells)
            {
                for (; lastRow < row.Key - 1; lastRow++)
                {
                    text.AppendLine();
                }
                List<string> values = new List<string>();
                foreach (KeyValuePair<int, string> cell in row.Value)
                {
                    while (values.Count < cell.Key - 1)
                    {
                        values.Add("");
                    }
                    values.Add(Quote(cell.Value));
                }
                text.AppendLine(string.Join(",", values));
                lastRow = row.Key;
            }
            File.WriteAllText(file, text.ToString(), Encoding.UTF8);
        }

        public void Close()
        {
            cells.Clear();
        }

        static string Quote(string value)
        {
            if (value.IndexOfAny(new char[] { ',', '"', '\r', '\n' }) < 0)
            {
                return value;
            }
            return "\"" + value.Replace("\"", "\"\"") + "\"";
        }
    }
}
