/*
 * Turns button clicks on the warehouse page into Excel exports of yarn stock, finished-fabric
 * stock and piece-inspection defects. Each handler hides its button, builds an Oracle command,
 * runs it through WarehouseData.Connect2Proxy, renames the first returned table to the name the
 * report reads, and hands the DataSet to a new WarehouseReport. The yarn and inspection exports
 * re-decode some text columns from Latin-1 bytes to GB2312. Inspection rows are also copied into
 * the shared setUI set and given remarks. SetUp must run before any click, because it supplies the
 * connection, proxy and helper object that every handler uses.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Data;
using System.Data.OracleClient;
using System.Windows.Controls;
using ReflectionStudio.Components.UserControls;
using ReflectionStudio.Core.Events;
using Microsoft.Win32;
using System.Windows;

namespace WPFExcelReport
{
    /// <summary>
    /// Interaction logic for Warehouse.xaml
    /// </summary>
    public partial class Warehouse : DocumentBase
    {
        public OracleConnection OracleDB;
        public IntexReptServBLClient proxy;
         
        public OracleCommand orlReadCommand = new OracleCommand();
        /// <summary>
        /// Kept from SetUp so that each WarehouseReport built later is given the same settings
        /// dictionary.
        /// </summary>
        private Dictionary<string, object> dicParamater;
        public DataSet dsResult;
        WarehouseData m_Data;
        /// <summary>
        /// Emptied at the start of every export by InitDataBinding. Only the piece-inspection
        /// export fills it and passes it to the report.
        /// </summary>
        public DataSet setUI = new DataSet();

        public DataSet dsParamaters;
        /// <summary>
        /// Filled by the date-picker handlers and bound as the inspection query's date range. They
        /// start empty, which leaves that bound open.
        /// </summary>
        string frominspectiondate = "";
        string endinspectiondate = "";
        public Warehouse()
        {
            InitializeComponent();
            Name = "仓库报表";
           
        }
        /// <summary>
        /// Reads the connection, parameter set and proxy from the dictionary by key. A missing key
        /// throws KeyNotFoundException and a value of the wrong type throws InvalidCastException.
        /// The WarehouseData helper is given the same dictionary, connection and proxy.
        /// </summary>
        public override void SetUp(Dictionary<string, object> dicParamater)
        {
            base.SetUp(dicParamater);
            InitializeComponent();
            this.dicParamater = dicParamater;
            OracleDB = (OracleConnection)dicParamater["OracleDB"];
            dsParamaters = (DataSet)dicParamater["dsParamaters"];
            proxy = (IntexReptServBLClient)dicParamater["proxy"];
            orlReadCommand = OracleDB.CreateCommand();
            orlReadCommand.Parameters.Add("OrdNum", OracleType.NVarChar).Value = "";
            m_Data = new WarehouseData(dicParamater);
            m_Data.OracleDB = OracleDB;
            m_Data.proxy = proxy;
        }
        /// <summary>
        /// Drops every table from setUI and accepts the changes, so tables imported by an earlier
        /// export don't carry into the next one. Errors are only logged.
        /// </summary>
        private void InitDataBinding()
        {
            try
            {
                setUI.Tables.Clear();
                setUI.AcceptChanges();
            }
            catch (Exception ex) { Tracer.Error(ex.StackTrace, ex); }
        }
       
        
        private void Yarn_Inventory_Click(object sender, RoutedEventArgs e)
        {
            // The button stays hidden while the export runs. It is shown again when the export
            // ends, whether it succeeds or fails.
            Yarn_Inventory.Visibility = System.Windows.Visibility.Hidden;
            InitDataBinding();
            DataSet dsSource = new DataSet();
            dsSource.Clear();
            try
            {
                // A new command for each click, so parameters from an earlier run never stay
                // attached to this query.
                orlReadCommand = OracleDB.CreateCommand();
                // Groups by every descriptive column and sums WEI, so each distinct combination of
                // code, article, supplier batch and lot appears once with its total weight.
                orlReadCommand.CommandText = @"SELECT CODE,GLLB,ART,VAR,BEZ,SUPPLIER,SUPPLIERBATCH,LOT,SUM(WEI) AS WEI  FROM INVENTORY_YARN_REPORT_LB GROUP BY CODE,GLLB,ART,VAR,BEZ,SUPPLIER,SUPPLIERBATCH,LOT ";

                dsSource=m_Data.Connect2Proxy(orlReadCommand);

                // Only the first table is renamed. The report and the loops below find it by this
                // name.
                if (dsSource.Tables.Count > 0)
                {
                    dsSource.Tables[0].TableName = "YARN_INVENTORY";
                }

                // If the proxy gives back no table, nothing gets renamed, so this lookup throws.
                // The catch below logs it and shows the button again.
                foreach (DataRow newrow in dsSource.Tables["YARN_INVENTORY"].Rows)
                {
                    foreach (DataColumn column in dsSource.Tables["YARN_INVENTORY"].Columns)
                    {
                        if (column.ColumnName == "BEZ")
                        {
                            // Latin-1 maps each character from 0 to 255 to one byte of the same
                            // value, so this gets back the raw bytes the string was built from.
                            // GB2312 then decodes those bytes as Chinese text, which replaces the
                            // cell value.
                            byte[] bytes = Encoding.GetEncoding("ISO-8859-1").GetBytes(newrow[column.ColumnName].ToString().Trim());
                            string unicodeStr = Encoding.GetEncoding("gb2312").GetString(bytes);
                            newrow[column.ColumnName] = unicodeStr;
                        }
                        // SUPPLIER gets the same byte re-decoding as BEZ. Every other column is
                        // left as it is.
                        if (column.ColumnName == "SUPPLIER")
                        {
                            byte[] bytes = Encoding.GetEncoding("ISO-8859-1").GetBytes(newrow[column.ColumnName].ToString().Trim());
                            string unicodeStr = Encoding.GetEncoding("gb2312").GetString(bytes);
                            newrow[column.ColumnName] = unicodeStr;
                        }
                        
                    }
                }

                // The yarn report looks up its data by the table name YARN_INVENTORY, so the
                // rename above must happen first.
                WarehouseReport wr = new WarehouseReport(dicParamater);
                wr.dsSource = dsSource;
                wr.YARN_INVENTORY_TO_EXCEL("EXCEL");  
                Yarn_Inventory.Visibility = System.Windows.Visibility.Visible;
            }
            catch (Exception ex) { Tracer.Error(ex.StackTrace, ex); Yarn_Inventory.Visibility = System.Windows.Visibility.Visible; }
        }

        private void Fabric_Inventory_Click(object sender, RoutedEventArgs e)
        {
            Fabric_Inventory.Visibility = System.Windows.Visibility.Hidden;
            InitDataBinding();
            DataSet dsSource = new DataSet();
            dsSource.Clear();
            try
            {
                orlReadCommand = OracleDB.CreateCommand();
                // Takes every column of the summary view. The export then writes the names listed
                // in FINISH_INVENTORY_SUMMARY_COLUMNS.
                orlReadCommand.CommandText = @"SELECT * FROM FINISH_INVENTORY_SUMMARY ";
                dsSource = m_Data.Connect2Proxy(orlReadCommand);
                if (dsSource.Tables.Count > 0)
                {
                    dsSource.Tables[0].TableName = "FINISH_INVENTORY_SUMMARY";
                }
                WarehouseReport wr = new WarehouseReport(dicParamater);
                wr.dsSource = dsSource;
                // Only this export hands the helper's exAgent to the report.
                wr.exAgent = m_Data.exAgent;
                wr.FINISH_INVENTORY_SUMMARY_TO_EXCEL("EXCEL");
                Fabric_Inventory.Visibility = System.Windows.Visibility.Visible;
                // A new helper replaces the one whose exAgent the report has just saved and
                // closed, and it keeps the same connection and proxy.
                m_Data = new WarehouseData(dicParamater);
                m_Data.OracleDB = OracleDB;
                m_Data.proxy = proxy;
            }
            catch (Exception ex) { Tracer.Error(ex.StackTrace, ex); }
        }
        /// <summary>
        /// Clears the stored start date first. If GetDate throws, the field stays empty, so no
        /// lower date bound is applied, and the error is logged.
        /// </summary>
        private void FROM_INSPECTION_DATE_SelectedDateChanged(object sender, SelectionChangedEventArgs e)
        {
            try
            {
                frominspectiondate = "";
                frominspectiondate = m_Data.GetDate(sender);
            }
            catch (Exception ex) { Tracer.Error(ex.StackTrace, ex); }
        }

        /// <summary>
        /// Same as the start-date handler, but for the upper bound of the inspection date.
        /// </summary>
        private void END_INSPECTION_DATE_SelectedDateChanged(object sender, SelectionChangedEventArgs e)
        {
            try
            {
                endinspectiondate = "";
                endinspectiondate = m_Data.GetDate(sender);
            }
            catch (Exception ex) { Tracer.Error(ex.StackTrace, ex); }
        }

        private void Piece_Inspection_Click(object sender, RoutedEventArgs e)
        {
            Piece_Inspection.Visibility = System.Windows.Visibility.Hidden;
            InitDataBinding();
            DataSet dsSource = new DataSet();
            dsSource.Clear();
            try
            {
                orlReadCommand = OracleDB.CreateCommand();
                // Joins defect rows (A) to their header (B) and piece (C) on the mandant and the
                // three-part card key. It joins to lookup D on mandant and defect code. D reads
                // sddat rows whose data starts with 'A'. Key characters 1–2 become MANDANT, 3–5
                // become CODE, and data characters 2–9 become DES. Lengths are divided by 1000,
                // then by 0.9144 (metres per yard), then rounded. For example, 914400 gives 914.4
                // and then 1000. Widths are only divided by 1000. REMARK starts empty and is
                // filled later.
                orlReadCommand.CommandText = @"SELECT C.WBBDPART,A.WBFRWKRS||A.WBFRWLFD||A.WBFRWPOS AS CARDNO,  C.WBBSTKNR,A.WBFVERSION,B.WBFKNEUDAT,B.WBFKWARSCH,  B.WBFKSART,ROUND(C.WBBSSTKLG/1000/0.9144) AS YARDQTY,A.WBFFSCHL,D.DES,ROUND(A.WBFLGVON/1000/0.9144) AS LENFROM,  ROUND(A.WBFLGBIS/1000/0.9144) AS LENUPTO,ROUND(A.WBFBRTVON/1000) AS WIDTHFROM,  ROUND(A.WBFBRTBIS/1000) AS WIDTHUPTO ,'' AS REMARK  FROM WBFEHL A,WBFKOPF B,WBBST C,  (select substr(sdkey,1,2) AS MANDANT,substr(sdkey,3,3) CODE,  SUBSTR(SDDATEN,2,8) AS DES from sddat where sdsa = '0267'and substr(sddaten,1,1)='A' ) D  WHERE A.WBFMANDANT = B.WBFKMANDANT AND A.WBFRWKRS = B.WBFKRWKRS  AND A.WBFRWLFD = B.WBFKRWLFD AND A.WBFRWPOS = B.WBFKRWPOS  AND A.WBFVERSION = B.WBFKVERSION AND A.WBFMANDANT = C.WBBMANDANT  AND A.WBFRWKRS = C.WBBRWKRS AND A.WBFRWLFD = C.WBBRWLFD  AND A.WBFRWPOS = C.WBBPOS  AND A.WBFMANDANT = D.MANDANT  AND A.WBFFSCHL = D.CODE  AND (B.WBFKNEUDAT >= :FROMINSPECTIONDATE OR :FROMINSPECTIONDATE IS NULL)  AND (B.WBFKNEUDAT <= :ENDINSPECTIONDATE OR :ENDINSPECTIONDATE IS NULL)  AND (trim(C.WBBDPART) = :LOT OR :LOT IS NULL ) ";
                // Each parameter appears twice in the SQL, as a comparison and as an IS NULL test.
                // Oracle treats an empty string as NULL, so a blank value switches that filter
                // off.
                orlReadCommand.Parameters.Add("FROMINSPECTIONDATE", OracleType.NVarChar).Value = frominspectiondate;
                orlReadCommand.Parameters.Add("ENDINSPECTIONDATE", OracleType.NVarChar).Value = endinspectiondate;
                // The stored lot is trimmed in the SQL and the input is trimmed here, so padding
                // on either side doesn't stop a match. A blank lot returns all lots.
                orlReadCommand.Parameters.Add("LOT", OracleType.VarChar).Value = LOT.Text.Trim();

                dsSource = m_Data.Connect2Proxy(orlReadCommand);

                if (dsSource.Tables.Count > 0)
                {
                    dsSource.Tables[0].TableName = "PIECE_INSPECTION";
                }

                // Only the defect description from the lookup gets the Latin-1 to GB2312
                // re-decoding.
                foreach (DataRow newrow in dsSource.Tables["PIECE_INSPECTION"].Rows)
                {
                    foreach (DataColumn column in dsSource.Tables["PIECE_INSPECTION"].Columns)
                    {
                        if (column.ColumnName == "DES")
                        {
                            byte[] bytes = Encoding.GetEncoding("ISO-8859-1").GetBytes(newrow[column.ColumnName].ToString().Trim());
                            string unicodeStr = Encoding.GetEncoding("gb2312").GetString(bytes);
                            newrow[column.ColumnName] = unicodeStr;
                        }
                    }
                }

                foreach (DataTable dt in dsSource.Tables)
                {
                    // Copies the query table into setUI, which InitDataBinding emptied. The remark
                    // pass then runs over every PIECE_INSPECTION row in that set.
                    setUI = m_Data.ImportDataTable(setUI, dt);
                    DataTable dt1 = setUI.Tables["PIECE_INSPECTION"];
                    foreach (DataRow newrow in dt1.Rows)
                    {
                        // The key is the card number followed by the version. For example, card
                        // parts "AB", "123", "4" with version "1" give "AB12341". The WBF remark
                        // found for that key fills the empty REMARK column.
                        string rowkey = newrow["CARDNO"].ToString() + newrow["WBFVERSION"].ToString();
                        newrow["REMARK"] = m_Data.GetCommentsFromTXTIND("WBF", rowkey);
                    }

                }

                WarehouseReport wr = new WarehouseReport(dicParamater);
                // The report reads setUI, not dsSource, so the remarks added above appear in the
                // export.
                wr.dsSource = setUI;
                wr.Piece_Inspection_TO_EXCEL("EXCEL");
                Piece_Inspection.Visibility = System.Windows.Visibility.Visible;
                // After a successful export, the date pickers and lot box are cleared for the next
                // run.
                FROM_INSPECTION_DATE.Text = "";
                END_INSPECTION_DATE.Text = "";
                LOT.Text = null;
            }
            catch (Exception ex) { Tracer.Error(ex.StackTrace, ex); Piece_Inspection.Visibility = System.Windows.Visibility.Visible; }
        }

    }
    /// <summary>
    /// Adds no members of its own. The methods used on it (Connect2Proxy, GetDate, ImportDataTable,
    /// GetCommentsFromTXTIND, exAgent) come from BaseFunction, which receives the settings
    /// dictionary.
    /// </summary>
    public class WarehouseData:BaseFunction
    {
      
        public WarehouseData()
        { }

        public WarehouseData(Dictionary<string, object> DicGlobalPara)
            : base( DicGlobalPara)
        { 
        
        }
    }
    /// <summary>
    /// Each export method fills the inherited column list, opens the workbook, adds a dated sheet,
    /// writes one named table from dsSource, then saves and closes. A new instance is made per
    /// click, so each column list is filled once per object.
    /// </summary>
    public class WarehouseReport : BaseReport
    {
        string strCompany = "ZENVAREL";
        string strExcelFile = "";
        public WarehouseReport()
        { }

        public WarehouseReport(Dictionary<string, object> dicParamater)
            : base(dicParamater)
        {
            // Both values come from the dictionary keys Company and ExcelFile. A missing key
            // throws KeyNotFoundException.
            strCompany = dicParamater["Company"].ToString().Trim();
            strExcelFile = dicParamater["ExcelFile"].ToString().Trim();
        }
        /// <summary>
        /// These are the column names the export writes from the finished-stock table, in this
        /// order.
        /// </summary>
        private void FINISH_INVENTORY_SUMMARY_COLUMNS()
        {
            columns.Add("WADART");
            columns.Add("WBBEINDAT");
            columns.Add("WBBDPART");
            columns.Add("UNCHECKEDQTY");
            columns.Add("UNCHECKEDMTR");
            columns.Add("CHECKEDQTY");
            columns.Add("CHECKEDMTR");
            columns.Add("OTHERQTY");
            columns.Add("OTHERMTR");

        }
        public void FINISH_INVENTORY_SUMMARY_TO_EXCEL(string fileType)
        {
            Queue queue = new Queue();
            FINISH_INVENTORY_SUMMARY_COLUMNS();
            string path = "";
            string exportDate = "";
            string sheetName = "Sales_Finish_Stock";
            // Replaces the file name taken in the constructor with a fixed relative path, which
            // the next line joins to a fixed folder.
            strExcelFile = "ZENVAREL\\ZENVARELSummaryReport.xls";

            string slnFile = @"C:\intex.w\Report\" + strExcelFile;
            exAgent.Open(slnFile);
            exAgent.Company = "";
            exAgent.strExcelFile = strExcelFile;
            // The parts are joined without zero padding. For example, month 3 and day 5 add "35"
            // after the year digits.
            string strDate = DateTime.Now.Year.ToString() + DateTime.Now.Month.ToString() + DateTime.Now.Day.ToString();
            path = "Sales\\成品结存报表" + strDate + ".xls";
            // The short time with colons removed. For example, "14:05" becomes "1405". The format
            // follows the current culture.
            exportDate = DateTime.Now.ToShortTimeString().Replace(":", "");

            exAgent.CreateNewSheet(path, sheetName, exportDate, "", "");
            // The table is looked up by the name the page gave it after the query.
            FillInData(columns, dsSource.Tables["FINISH_INVENTORY_SUMMARY"], 2, 1);
            // Saving and closing release the workbook after the sheet is filled.
            if (exAgent != null)
            {
                exAgent.Save("");
                exAgent.Close();
            }
        }
        private void YARN_INVENTORY_COLUMNS()
        {
            columns.Add("CODE");
            columns.Add("GLLB");
            columns.Add("ART");
            columns.Add("VAR");
            columns.Add("BEZ");
            columns.Add("SUPPLIER");
            columns.Add("SUPPLIERBATCH");
            columns.Add("LOT");
            columns.Add("WEI");
        }
        /// <summary>
        /// Same steps as the finished-stock export, with the yarn sheet name, a Warehouse output
        /// file and the YARN_INVENTORY table.
        /// </summary>
        public void YARN_INVENTORY_TO_EXCEL(string fileType)
        {
            Queue queue = new Queue();
            YARN_INVENTORY_COLUMNS();
            string path = "";
            string exportDate = "";
            string sheetName = "Warehouse_Yarn_Stock";
            strExcelFile = "ZENVAREL\\ZENVARELSummaryReport.xls";

            string slnFile = @"C:\intex.w\Report\" + strExcelFile;
            exAgent.Open(slnFile);
            exAgent.Company = "";
            exAgent.strExcelFile = strExcelFile;
            string strDate = DateTime.Now.Year.ToString() + DateTime.Now.Month.ToString() + DateTime.Now.Day.ToString();
            path = "Warehouse\\纱线库存报表" + strDate + ".xls";
            exportDate = DateTime.Now.ToShortTimeString().Replace(":", "");

            exAgent.CreateNewSheet(path, sheetName, exportDate, "", "");
            FillInData(columns, dsSource.Tables["YARN_INVENTORY"], 2, 1);
            if (exAgent != null)
            {
                exAgent.Save("");
                exAgent.Close();
            }
        }
        /// <summary>
        /// Lists the inspection query's aliases, including REMARK, which the page fills before
        /// export.
        /// </summary>
        private void Piece_Inspection_COLUMNS()
        {
            columns.Add("WBBDPART");
            columns.Add("CARDNO");
            columns.Add("WBBSTKNR");
            columns.Add("WBFVERSION");
            columns.Add("WBFKNEUDAT");
            columns.Add("WBFKWARSCH");
            columns.Add("WBFKSART");
            columns.Add("YARDQTY");
            columns.Add("WBFFSCHL");
            columns.Add("DES");
            columns.Add("LENFROM");
            columns.Add("LENUPTO");
            columns.Add("WIDTHFROM");
            columns.Add("WIDTHUPTO");
            columns.Add("REMARK");
            
        }
        /// <summary>
        /// Same steps as the other exports, with the inspection sheet name and the PIECE_INSPECTION
        /// table taken from setUI.
        /// </summary>
        public void Piece_Inspection_TO_EXCEL(string fileType)
        {
            Queue queue = new Queue();
            Piece_Inspection_COLUMNS();
            string path = "";
            string exportDate = "";
            string sheetName = "Warehouse_Piece_Inspection";
            strExcelFile = "ZENVAREL\\ZENVARELSummaryReport.xls";

            string slnFile = @"C:\intex.w\Report\" + strExcelFile;
            exAgent.Open(slnFile);
            exAgent.Company = "";
            exAgent.strExcelFile = strExcelFile;
            string strDate = DateTime.Now.Year.ToString() + DateTime.Now.Month.ToString() + DateTime.Now.Day.ToString();
            path = "Warehouse\\布卷检验报告" + strDate + ".xls";
            exportDate = DateTime.Now.ToShortTimeString().Replace(":", "");

            exAgent.CreateNewSheet(path, sheetName, exportDate, "", "");
            FillInData(columns, dsSource.Tables["PIECE_INSPECTION"], 2, 1);
            if (exAgent != null)
            {
                exAgent.Save("");
                exAgent.Close();
            }
        }
    }
}
