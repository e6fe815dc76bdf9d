// Stand-in for the report host's BaseFunction: the data helper of a report document. It runs the
// document's Oracle commands (Connect2Proxy) and holds the Excel agent of the document.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OracleClient;
using System.Windows.Controls;

namespace WPFExcelReport
{
    public class BaseFunction
    {
        public OracleConnection OracleDB;
        public IntexReptServBLClient proxy;
        public ExcelAgent exAgent = new ExcelAgent();

        public BaseFunction()
        {
        }

        public BaseFunction(Dictionary<string, object> DicGlobalPara)
        {
        }

        /// <summary>
        /// Runs the command and gives back its rows as a DataSet (one table). The host sends it
        /// through the report service; the stand-in runs it on the command's own connection.
        /// </summary>
        public DataSet Connect2Proxy(OracleCommand command)
        {
            DataSet ds = new DataSet();
            if (command.Connection == null)
            {
                command.Connection = OracleDB;
            }
            using (OracleDataAdapter adapter = new OracleDataAdapter(command))
            {
                adapter.Fill(ds);
            }
            return ds;
        }

        /// <summary>
        /// The date picked in the DatePicker that sent the event, as yyyyMMdd. Throws when the
        /// picker has no date.
        /// </summary>
        public string GetDate(object sender)
        {
            DatePicker picker = (DatePicker)sender;
            return picker.SelectedDate.Value.ToString("yyyyMMdd");
        }

        /// <summary>
        /// Merges the table into the set: rows go into the table of the same name, which is
        /// added when the set has none.
        /// </summary>
        public DataSet ImportDataTable(DataSet set, DataTable table)
        {
            set.Merge(table);
            return set;
        }

        /// <summary>
        /// The comment text the host keeps for a record (type, key). The stand-in has no comment
        /// store, so every record has none.
        /// </summary>
        public string GetCommentsFromTXTIND(string type, string key)
        {
            return "";
        }
    }
}
