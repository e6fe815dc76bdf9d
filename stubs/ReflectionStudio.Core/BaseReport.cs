// Stand-in for the report host's BaseReport: the base of a report's Excel export. It holds the
// data (dsSource), the Excel agent and the column list, and writes table rows into the agent's
// current sheet.
using System.Collections;
using System.Collections.Generic;
using System.Data;

namespace WPFExcelReport
{
    public class BaseReport
    {
        public DataSet dsSource;
        public ExcelAgent exAgent = new ExcelAgent();
        public ArrayList columns = new ArrayList();

        public BaseReport()
        {
        }

        public BaseReport(Dictionary<string, object> dicParamater)
        {
        }

        /// <summary>
        /// Writes each row of the table, the values in the order columns lists them, from the
        /// given row and column of the current sheet on.
        /// </summary>
        public void FillInData(ArrayList columns, DataTable table, int startRow, int startColumn)
        {
            int row = startRow;
            foreach (DataRow dataRow in table.Rows)
            {
                int column = startColumn;
                foreach (object name in columns)
                {
                    exAgent.SetCell(row, column, dataRow[name.ToString()]);
                    column++;
                }
                row++;
            }
        }
    }
}
