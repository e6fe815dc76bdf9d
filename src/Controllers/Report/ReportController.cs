/*
 * Serves the report pages of an ASP.NET MVC site under the Report prefix and turns report queries
 * into downloadable Excel workbooks. Most actions only return a Razor view by path. Each export
 * action reads filter values from route segments or from a posted list of strings, and some
 * replace placeholder text such as Null or undefined with an empty string. It then asks a new
 * SelvaNor.BLL.ReportService for a DataTable, renames columns by position to Chinese headers, and
 * passes the table to ExportExcel, which reads those names back as the header row. Static helpers
 * at the end convert between DataTables and objects by reflection, and EXCEL writes a workbook
 * straight to disk with EPPlus.
 */
using Dapper;
using OfficeOpenXml;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Web;
using System.Web.Mvc;
using Warehouse.Code;
using Warehouse.Models;

namespace Warehouse.Controllers.Report
{
    /// <summary>
    /// Each action's [Route] template is appended to this prefix, so Dashboard/QC is served at
    /// Report/Dashboard/QC and QCExcel at Report/QCExcel/... Attribute routing has to be switched
    /// on in the route configuration for any of these templates to match.
    /// </summary>
    [RoutePrefix("Report")]
    public class ReportController : Controller
    {
        /// <summary>
        /// Static, so one DbUtility is shared by all requests and all instances of the controller.
        /// It is built with the connection string named mesConn and the SQL Server provider type.
        /// Because it is set up when the type is first initialised, a missing mesConn entry makes
        /// ToString run on null. That fails the first request to any action in this controller,
        /// including actions that only return a view.
        /// </summary>
        static DbUtility dbhelp = new DbUtility(ConfigurationManager.ConnectionStrings["mesConn"].ToString(), DbProviderType.SqlServer);

        /// <summary>
        /// Same page name as the Sitecapacity action further down, but on a separate route
        /// (Report/Dashboard/SiteCapacity). It picks its view explicitly instead of by convention.
        /// </summary>
        [Route("Dashboard/SiteCapacity")]
        public ActionResult SiteCapacity()
        {
            // Common.DBType chooses the layout. A value of 1 serves SiteCapacity.cshtml and any
            // other value serves SiteCapacityMSLine.cshtml. Both paths are absolute, so the views
            // must stay in Views/Report under these exact names.
            if (Code.Common.DBType == 1)
            return View("~/Views/Report/SiteCapacity.cshtml");
            else
            return View("~/Views/Report/SiteCapacityMSLine.cshtml");
        }

        /// <summary>
        /// Serves a view from Views/Config rather than Views/Report. Moving or renaming that folder
        /// breaks this report route too, even though the action sits in the report controller.
        /// </summary>
        [Route("Dashboard/Products")]
        public ActionResult Products()
        {
            return View("~/Views/Config/Products.cshtml");
        }

        /// <summary>
        /// Like the other Dashboard actions, this returns a view by full path with no model.
        /// Whatever the page shows has to come from requests the page makes itself, such as the
        /// export routes below.
        /// </summary>
        [Route("Dashboard/ProduincReport")]
        public ActionResult ProduincReport()
        {
            return View("~/Views/Report/ProduincReport.cshtml");
        }

        [Route("Dashboard/ShipmentsReport")]
        public ActionResult ShipmentsReport()
        {
            return View("~/Views/Report/ShipmentsReport.cshtml");
        }

        /// <summary>
        /// View() without a name resolves by convention from the action name RunCard and the
        /// controller name Report. MVC therefore looks for RunCard.cshtml in Views/Report and then
        /// in Views/Shared, and renaming the method changes which file is found.
        /// </summary>
        [Route("Runcard")]
        public ActionResult RunCard()
        {
            return View();
        }

        
        /// <summary>
        /// The URL is Runcard01 while the method is RunCardNew. The explicit view path means the
        /// method name plays no part in finding RunCard01.cshtml.
        /// </summary>
        [Route("Runcard01")]
        public ActionResult RunCardNew()
        {
            return View("~/Views/Report/RunCard01.cshtml");
        }

        [Route("Dashboard/QC")]
        public ActionResult QC()
        {
            return View("~/Views/Report/QC.cshtml");
        }

        [Route("Dashboard/ShiftProduction")]
        public ActionResult ShiftProduction()
        {
            // Some reports live in a YL subfolder of Views/Report. Paths to them must include that
            // folder, and moving a view between the two folders means editing its action here.
            return View("~/Views/Report/YL/ShiftProduction.cshtml");
        }

        [Route("Dashboard/StepperComponents")]
        public ActionResult StepperComponents()
        {
            return View("~/Views/Report/YL/StepperComponents.cshtml");
        }

        [Route("Dashboard/TestDataDetail")]
        public ActionResult TestDataDetail()
        {
            return View("~/Views/Report/TestDataDetail.cshtml");
        }
        [Route("Dashboard/PressureResistant")]
        public ActionResult PressureResistant()
        {
            return View("~/Views/Report/PressureResistant.cshtml");
        }
        [Route("Dashboard/TestDataDetailFake")]
        public ActionResult TestDataDetailFake()
        {
            return View("~/Views/Report/TestDataDetailFake.cshtml");
        }

        [Route("Dashboard/MultipleTestDetail")]
        public ActionResult MultipleTestDetail()
        {
            return View("~/Views/Report/MultipleTestDetail.cshtml");
        }

        [Route("Dashboard/PackDelHistory")]
        public ActionResult PackDelHistory()
        {
            return View("~/Views/Report/PackDelHistory.cshtml");
        }

        [Route("Dashboard/WOprocess")]
        public ActionResult WOprocess()
        {
            return View("~/Views/Report/WOprocess.cshtml");
        }

        [Route("Dashboard/PackOutput")]
        public ActionResult PackOutput()
        {
            return View("~/Views/Report/PackOutput.cshtml");
        }


        [Route("Dashboard/PackOutputDetail")]
        public ActionResult PackOutputDetail()
        {
            return View("~/Views/Report/YL/PackOutputDetail.cshtml");
        }


        /// <summary>
        /// Resolved by convention like RunCard, so this renders JK.cshtml from Views/Report or
        /// Views/Shared.
        /// </summary>
        [Route("JK")]
        public ActionResult JK()
        {
            return View();
        }

        [Route("Dashboard/WOFinishStatus")]
        public ActionResult WOFinishStatus()
        {
            return View("~/Views/Report/WOFinishStatus.cshtml");
        }

        [Route("Dashboard/SpecifiedChanLiangrate")]
        public ActionResult SpecifiedChanLiangrate()
        {
            return View("~/Views/Report/SpecifiedChanLiangrate.cshtml");
        }

        [Route("Dashboard/ComprehensiveYield")]
        public ActionResult ComprehensiveYield()
        {
            return View("~/Views/Report/ComprehensiveYield.cshtml");
        }

        [Route("Dashboard/EchartsView")]
        public ActionResult EchartsView()
        {
            return View("~/Views/Report/EchartsView.cshtml");
        }

        [Route("Dashboard/Inventory")]
        public ActionResult Inventory()
        {
            return View("~/Views/Report/Inventory.cshtml");
        }

        [Route("Dashboard/DogownEntry")]
        public ActionResult DogownEntry()
        {
            return View("~/Views/Report/DogownEntry.cshtml");
        }

        [Route("Dashboard/WorkOrderLotQty")]
        public ActionResult WorkOrderLotQty()
        {
            return View("~/Views/Report/WorkOrderLotQty.cshtml");
        }

        [Route("Dashboard/FragmentRegister")]
        public ActionResult FragmentRegister()
        {
            return View("~/Views/Report/FragmentRegister.cshtml");
        }


        [Route("Dashboard/MaterialTraceability")]
        public ActionResult MaterialTraceability()
        {
            return View("~/Views/Report/MaterialTraceability.cshtml");
        }

        /// <summary>
        /// Despite the name, this is an ordinary action that renders
        /// ReceivedAndDepositController.cshtml. Its data export is ReceivedAndDepositExcel further
        /// down.
        /// </summary>
        [Route("Dashboard/ReceivedAndDepositController")]
        public ActionResult ReceivedAndDepositController()
        {
            return View("~/Views/Report/ReceivedAndDepositController.cshtml");

        }

        [Route("Dashboard/FinalTestRoomData")]
        public ActionResult FinalTestRoomData()
        {
            return View("~/Views/Report/FinalTestRoomData.cshtml");
        }

        [Route("Dashboard/Repair")]
        public ActionResult Repair()
        {
            return View("~/Views/Report/Repair.cshtml");
        }

        [Route("Dashboard/BarCodeAndQualityRate")]
        public ActionResult BarCodeAndQualityRate()
        {
            return View("~/Views/Report/BarCodeAndQualityRate.cshtml");
        }

        [Route("Dashboard/BatchRate")]
        public ActionResult BatchRate()
        {
            return View("~/Views/Report/BatchRate.cshtml");
        }

        [Route("Dashboard/WOStatus")]
        public ActionResult WOStatus()
        {
            return View("~/Views/Report/WOStatus.cshtml");
        }

        [Route("Dashboard/SuppliesConsumed")]
        public ActionResult SuppliesConsumed()
        {
            return View("~/Views/Report/SuppliesConsumed.cshtml");
        }

        [Route("Dashboard/BatchDataOfCell")]
        public ActionResult BatchDataOfCell()
        {
            return View("~/Views/Report/BatchDataOfCell.cshtml");
        }

        [Route("Dashboard/LinePositions")]
        public ActionResult LinePositions()
        {
            return View("~/Views/Report/LinePositions.cshtml");
        }

        [Route("Dashboard/FinishProductLinePositions")]
        public ActionResult FinishProductLinePositions()
        {
            return View("~/Views/Report/FinishProductLinePositions.cshtml");
        }

        /// <summary>
        /// One of the few actions that reaches outside Views/Report: the receiving page lives under
        /// Views/MaterialSilo.
        /// </summary>
        [Route("Dashboard/Receiving")]
        public ActionResult Receiving()
        {
            return View("~/Views/MaterialSilo/Receiving.cshtml");
        }


        [Route("Dashboard/YieldForm")]
        public ActionResult YieldForm()
        {
            return View("~/Views/Report/YieldForm.cshtml");
        }

        [Route("Dashboard/PackCapacity")]
        public ActionResult PackCapacity()
        {
            return View("~/Views/Report/PackCapacity.cshtml");
        }


        [Route("Dashboard/DayPackComplete")]
        public ActionResult DayPackComplete()
        {
            return View("~/Views/Report/DayPackComplete.cshtml");
        }

        [Route("Dashboard/UnPackComponent")]
        public ActionResult UnPackComponent()
        {
            return View("~/Views/Report/UnPackComponent.cshtml");
        }

        [Route("Dashboard/MaterialBatchNumber")]
        public ActionResult MaterialBatchNumber()
        {
            return View("~/Views/Report/MaterialBatchNumber.cshtml");
        }

        [Route("Dashboard/CurEverydayStationCapacity")]
        public ActionResult CurEverydayStationCapacity()
        {
            return View("~/Views/Report/CurEverydayStationCapacity.cshtml");
        }

        [Route("Dashboard/StationClassYield")]
        public ActionResult StationClassYield()
        {
            return View("~/Views/Report/StationClassYield.cshtml");
        }

        [Route("Dashboard/BeforeCapacity")]
        public ActionResult BeforeCapacity()
        {
            return View("~/Views/Report/BeforeCapacity.cshtml");
        }

        [Route("Dashboard/AfterCapacity")]
        public ActionResult AfterCapacity()
        {
            return View("~/Views/Report/AfterCapacity.cshtml");
        }

        [Route("Dashboard/TotalCapacity")]
        public ActionResult TotalCapacity()
        {
            return View("~/Views/Report/TotalCapacity.cshtml");
        }

        [Route("Dashboard/VelriBex")]
        public ActionResult VelriBex()
        {
            return View("~/Views/Report/VelriBex.cshtml");
        }

        [Route("Dashboard/FragmentationRate")]
        public ActionResult FragmentationRate()
        {
            return View("~/Views/Report/YL/FragmentationRate.cshtml");
        }

        [Route("Dashboard/OnceMoldingRate")]
        public ActionResult OnceMoldingRate()
        {
            return View("~/Views/Report/YL/OnceMoldingRate.cshtml");
        }

        /// <summary>
        /// The route segment is DataQuery but the view path is spelled Dataquery.cshtml. Keep the
        /// view file name in step with this string rather than with the route.
        /// </summary>
        [Route("Dashboard/DataQuery")]
        public ActionResult DataQuery()
        {
            return View("~/Views/Report/YL/Dataquery.cshtml");
        }

        [Route("Dashboard/UpshiftRate")]
        public ActionResult UpshiftRate()
        {
            return View("~/Views/Report/YL/UpshiftRate.cshtml");
        }

        [Route("Dashboard/QualityStatistics")]
        public ActionResult QualityStatistics()
        {
            return View("~/Views/Report/YL/QualityStatistics.cshtml");
        }

        [Route("Dashboard/WIPStatistics")]
        public ActionResult WIPStatistics()
        {
            return View("~/Views/Report/YL/WIPStatistics.cshtml");

        }

        [Route("Dashboard/BarcodeReprint")]
        public ActionResult BarcodeReprint()
        {
            return View("~/Views/Report/BarcodeReprint.cshtml");
        }

        [Route("Dashboard/CTMReport")]
        public ActionResult CTMReport()
        {
            return View("~/Views/Report/CTMReport.cshtml");
        }

        [Route("Dashboard/MaterialLotReport")]
        public ActionResult MaterialLotReport()
        {
            return View("~/Views/Report/MaterialLotReport.cshtml");
        }

        /// <summary>
        /// Distinct from SiteCapacity above because C# names are case-sensitive. It ignores
        /// Common.DBType and finds its view by convention from the method name, so it expects
        /// Sitecapacity.cshtml in Views/Report or Views/Shared.
        /// </summary>
        [Route("Sitecapacity")]
        public ActionResult Sitecapacity()
        {
            return View();
        }

        /// <summary>
        /// POST export. The body binds to a list of strings read by position: index 0 is the work
        /// order and index 1 the sales order. A list with fewer items makes the indexer throw
        /// ArgumentOutOfRangeException before any query runs.
        /// </summary>
        [Route("WOStatusExcel")]
        [HttpPost]
        public FileContentResult WOStatusToExcel(List<string> para)
        {
            // The checks below compare with exactly "Null", case included. That text becomes an
            // empty string for the service, while null and any other spelling pass through
            // untouched.
            String wo = para[0];
            String saleorder = para[1];

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            System.Data.DataTable WOStatusDT = service.WOStatusInfoDT(wo == "Null" ? "" : wo, saleorder == "Null" ? "" : saleorder);
            
            // Renaming goes by position, so it assumes WOStatusInfoDT returns at least eight
            // columns in this order. A shorter table throws IndexOutOfRangeException here, and
            // columns past index 7 keep the names the service gave them. The renaming must happen
            // before ExportExcel, which copies ColumnName into the header row.
            WOStatusDT.Columns[0].ColumnName = "组件条码";
            WOStatusDT.Columns[1].ColumnName = "工单号";
            WOStatusDT.Columns[2].ColumnName = "订单号";
            WOStatusDT.Columns[3].ColumnName = "投产时间";
            WOStatusDT.Columns[4].ColumnName = "当前站别";
            WOStatusDT.Columns[5].ColumnName = "EL等级";
            WOStatusDT.Columns[6].ColumnName = "组件等级";
            WOStatusDT.Columns[7].ColumnName = "实测功率";

            // WOStatus is only the file name prefix. ExportExcel appends the server date and the
            // .xlsx extension.
            return ExportExcel(WOStatusDT, "WOStatus");
        }

        /// <summary>
        /// GET export. Only bt is required; every later segment has an empty default, so
        /// Report/QCExcel/X is a complete URL. Segments are positional, so setting station means
        /// filling every earlier slot too, and the text Null is accepted in any slot.
        /// </summary>
        [Route("QCExcel/{bt}/{et=}/{lot=}/{workshop=}/{workorder=}/{station=}")]
        [HttpGet]
        public FileContentResult QCExportToExcel(string bt, string et, string lot, string workshop, string workorder, string station)
        {
            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // Each of the six values goes through the same exact-case "Null" to empty-string
            // mapping before being passed in the route's order.
            System.Data.DataTable QCDT = service.QCQueryInfo(bt == "Null" ? "" : bt, et == "Null" ? "" : et, lot == "Null" ? "" : lot, workshop == "Null" ? "" : workshop, workorder == "Null" ? "" : workorder, station == "Null" ? "" : station);

            // Sixteen headers for columns 0 through 15, in the order QCQueryInfo returns them. If
            // the query gains or loses a column, these assignments must shift with it.
            QCDT.Columns[0].ColumnName = "组件序列号";
            QCDT.Columns[1].ColumnName = "订单号";
            QCDT.Columns[2].ColumnName = "工单号";
            QCDT.Columns[3].ColumnName = "组件状态";
            QCDT.Columns[4].ColumnName = "等级";
            QCDT.Columns[5].ColumnName = "不良站点";
            QCDT.Columns[6].ColumnName = "不良类型";
            QCDT.Columns[7].ColumnName = "不良位置";
            QCDT.Columns[8].ColumnName = "不良描述";
            QCDT.Columns[9].ColumnName = "不良标准";
            QCDT.Columns[10].ColumnName = "扣留状态";
            QCDT.Columns[11].ColumnName = "扣留人";
            QCDT.Columns[12].ColumnName = "扣留时间";
            QCDT.Columns[13].ColumnName = "最终操作状态";
            QCDT.Columns[14].ColumnName = "最终操作人";
            QCDT.Columns[15].ColumnName = "最终操作时间";

            return ExportExcel(QCDT, "QCReport");
        }

        /// <summary>
        /// No renaming here: the spreadsheet headers are whatever column names JKQueryInfo returns.
        /// </summary>
        [Route("JKExcel/{salesorder=}/{lot=}")]
        [HttpGet]
        public FileContentResult JKExportExcel(string salesorder, string lot)
        {

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // Both optional segments are mapped from "Null" to empty before the query. An omitted
            // segment is not mapped and goes through as the route supplies it.
            System.Data.DataTable JKDT = service.JKQueryInfo(salesorder == "Null" ? "" : salesorder, lot == "Null" ? "" : lot);

            return ExportExcel(JKDT, "JKReport");
        }

        /// <summary>
        /// Same shape as the JK export: one optional segment, the exact-case "Null" mapping, and
        /// headers taken unchanged from the query's own column names.
        /// </summary>
        [Route("PackDelHistoryExcel/{lot=}")]
        [HttpGet]
        public FileContentResult PackDelHistoryExportExcel(string lot)
        {

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            System.Data.DataTable PackDelHistoryDT = service.PackDelHistoryQueryInfoDT(lot == "Null" ? "" : lot);

            return ExportExcel(PackDelHistoryDT, "PackDelHistoryReport");
        }

        /// <summary>
        /// Work-order process export. The single wo segment is optional and is mapped from "Null"
        /// to empty. The table is exported with the column names WOprocessQueryInfoDT produced.
        /// </summary>
        [Route("WOprocessExcel/{wo=}")]
        [HttpGet]
        public FileContentResult WOprocessExportExcel(string wo)
        {
            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            System.Data.DataTable WOprocessDT = service.WOprocessQueryInfoDT(wo == "Null" ? "" : wo);

            return ExportExcel(WOprocessDT, "WOprocessReport");
        }

        /// <summary>
        /// Reads five posted items by position: begin time, end time, guid, work order and sales
        /// order. All five must be present even when unused, or indexing throws.
        /// </summary>
        [Route("WOFinishStatusExcel")]
        [HttpPost]
        public FileContentResult WOFinishStatusExcel(List<string> para)
        {
            String bt = para[0];
            String et = para[1];
            String guid = para[2];
            String wo = para[3];
            String saleorder = para[4];

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // Every argument goes through the exact-case "Null" check, so a client that sends null
            // or NULL reaches the service with that text rather than an empty string.
            System.Data.DataTable WOFinishStatusDT = service.WOFinishStatusDT(bt == "Null" ? "" : bt, et == "Null" ? "" : et, guid == "Null" ? "" : guid, wo == "Null" ? "" : wo, saleorder == "Null" ? "" : saleorder);

            // Fifteen headers for columns 0 to 14. Columns beyond 14 are exported under their
            // query names.
            WOFinishStatusDT.Columns[0].ColumnName = "工单日期";
            WOFinishStatusDT.Columns[1].ColumnName = "生码日期";
            WOFinishStatusDT.Columns[2].ColumnName = "客户";
            WOFinishStatusDT.Columns[3].ColumnName = "订单号";
            WOFinishStatusDT.Columns[4].ColumnName = "工单号";
            WOFinishStatusDT.Columns[5].ColumnName = "生产批次";
            WOFinishStatusDT.Columns[6].ColumnName = "组件功率";
            WOFinishStatusDT.Columns[7].ColumnName = "工单数量";
            WOFinishStatusDT.Columns[8].ColumnName = "叠层数量";
            WOFinishStatusDT.Columns[9].ColumnName = "装框数量";
            WOFinishStatusDT.Columns[10].ColumnName = "清洗数量";
            WOFinishStatusDT.Columns[11].ColumnName = "电池片厂家";
            WOFinishStatusDT.Columns[12].ColumnName = "电池片档位";
            WOFinishStatusDT.Columns[13].ColumnName = "组件等级分布";
            WOFinishStatusDT.Columns[14].ColumnName = "测试功率";
            return ExportExcel(WOFinishStatusDT, "WOFinishStatusReport");
        }

        /// <summary>
        /// GET variant with nine optional segments, in the same order as the
        /// TestDataDetailQueryInfo parameters. All nine are mapped from "Null" to empty.
        /// </summary>
        [Route("TestDataDetail2Excel/{lot=}/{wo=}/{bt=}/{et=}/{workshop=}/{pallet_nbr=}/{sale_order=}/{containerno=}/{check_nbr=}")]
        [HttpGet]
        public FileContentResult TestDataDetailExport2Excel(string lot, string wo, string bt, string et, string workshop, string pallet_nbr, string sale_order, string containerno, string check_nbr)
        {
            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // The fourteen headers that follow assume the query's first fourteen columns come in
            // this order. This layout differs from the one the POST variant below applies to the
            // same service call.
            System.Data.DataTable TestDataDetailDT = service.TestDataDetailQueryInfo(lot == "Null" ? "" : lot, wo == "Null" ? "" : wo, bt == "Null" ? "" : bt, et == "Null" ? "" : et, workshop == "Null" ? "" : workshop, pallet_nbr == "Null" ? "" : pallet_nbr, sale_order == "Null" ? "" : sale_order, containerno == "Null" ? "" : containerno, check_nbr == "Null" ? "" : check_nbr);
            TestDataDetailDT.Columns[0].ColumnName = "产品类型";
            TestDataDetailDT.Columns[1].ColumnName = "功率档位";
            TestDataDetailDT.Columns[2].ColumnName = "测试时间";
            TestDataDetailDT.Columns[3].ColumnName = "测试机台号";
            TestDataDetailDT.Columns[4].ColumnName = "柜号";
            TestDataDetailDT.Columns[5].ColumnName = "托盘号";
            TestDataDetailDT.Columns[6].ColumnName = "组件序列号";
            TestDataDetailDT.Columns[7].ColumnName = "Pmax";
            TestDataDetailDT.Columns[8].ColumnName = "Isc";
            TestDataDetailDT.Columns[9].ColumnName = "Voc";
            TestDataDetailDT.Columns[10].ColumnName = "Ipm";
            TestDataDetailDT.Columns[11].ColumnName = "Vpm";
            TestDataDetailDT.Columns[12].ColumnName = "FF";
            TestDataDetailDT.Columns[13].ColumnName = "电流档位";

            return ExportExcel(TestDataDetailDT, "TestDataDetailReport");
        }

        /// <summary>
        /// POST variant of the test-data export. It expects nine list items in the same order as
        /// the GET route's segments.
        /// </summary>
        [Route("TestDataDetailExcel")]
        [HttpPost]
        public FileContentResult TestDataDetailExportExcel(List<string> para)
        {
            String lot = para[0];
            String wo = para[1];
            String bt = para[2];
            String et = para[3];
            String workshop = para[4];
            String pallet_nbr = para[5];
            String sale_order = para[6];
            String containerno = para[7];
            String check_nbr = para[8];

            // Only workshop is normalised here, and the match ignores case, so Null, NULL and null
            // all become empty. The other eight values reach the service exactly as posted.
            if (workshop.ToUpper() == "NULL")
            {
                workshop = "";
            }

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // This action does not map "Null" for lot, work order, dates, pallet, sales order,
            // container or check number. Clients must send empty strings themselves when a filter
            // is unused.
            System.Data.DataTable TestDataDetailDT = service.TestDataDetailQueryInfo(lot, wo, bt, et, workshop, pallet_nbr, sale_order, containerno, check_nbr);

            // icol++ renames column icol and then advances, so the first header lands on column 0,
            // the next on column 1, and so on through 37 headers. Inserting or deleting one line
            // shifts every header after it by one position.
            Int32 icol = 0;
            TestDataDetailDT.Columns[icol++].ColumnName = "柜号";
            TestDataDetailDT.Columns[icol++].ColumnName = "托盘号";
            TestDataDetailDT.Columns[icol++].ColumnName = "包装顺序";
            TestDataDetailDT.Columns[icol++].ColumnName = "工单号";
            TestDataDetailDT.Columns[icol++].ColumnName = "订单号";
            TestDataDetailDT.Columns[icol++].ColumnName = "组件序列号";
            TestDataDetailDT.Columns[icol++].ColumnName = "测试日期时间";
            TestDataDetailDT.Columns[icol++].ColumnName = "测试机台";
            TestDataDetailDT.Columns[icol++].ColumnName = "功率档位";
            TestDataDetailDT.Columns[icol++].ColumnName = "电流档位";
            TestDataDetailDT.Columns[icol++].ColumnName = "外观等级";
            TestDataDetailDT.Columns[icol++].ColumnName = "EL等级";
            TestDataDetailDT.Columns[icol++].ColumnName = "最终等级";
            TestDataDetailDT.Columns[icol++].ColumnName = "VOC";
            TestDataDetailDT.Columns[icol++].ColumnName = "ISC";
            TestDataDetailDT.Columns[icol++].ColumnName = "Pmax";
            TestDataDetailDT.Columns[icol++].ColumnName = "VPM";
            TestDataDetailDT.Columns[icol++].ColumnName = "IPM";
            TestDataDetailDT.Columns[icol++].ColumnName = "FF";
            TestDataDetailDT.Columns[icol++].ColumnName = "RS";
            TestDataDetailDT.Columns[icol++].ColumnName = "RSH";
            TestDataDetailDT.Columns[icol++].ColumnName = "EFF";
            TestDataDetailDT.Columns[icol++].ColumnName = "ENV_TEMP";
            TestDataDetailDT.Columns[icol++].ColumnName = "Tmod";
            TestDataDetailDT.Columns[icol++].ColumnName = "电池片厂家";
            TestDataDetailDT.Columns[icol++].ColumnName = "单片功率";
            TestDataDetailDT.Columns[icol++].ColumnName = "电池片颜色";
            TestDataDetailDT.Columns[icol++].ColumnName = "电池片等级";
            TestDataDetailDT.Columns[icol++].ColumnName = "电池片类型";
            TestDataDetailDT.Columns[icol++].ColumnName = "电池片效率档";
            TestDataDetailDT.Columns[icol++].ColumnName = "托盘状态";
            TestDataDetailDT.Columns[icol++].ColumnName = "片源用量";
            TestDataDetailDT.Columns[icol++].ColumnName = "额定功率";
            TestDataDetailDT.Columns[icol++].ColumnName = "投入产出比";
            TestDataDetailDT.Columns[icol++].ColumnName = "晶体类型";
            TestDataDetailDT.Columns[icol++].ColumnName = "片源规格";
            TestDataDetailDT.Columns[icol++].ColumnName = "焊接机台号";

            return ExportExcel(TestDataDetailDT, "TestDataDetailReport");
        }

        /// <summary>
        /// Same nine optional segments and fourteen headers as TestDataDetail2Excel, but the rows
        /// come from TestDataDetailQueryInfoFake.
        /// </summary>
        [Route("TestDataDetailFakeExcel/{lot=}/{wo=}/{bt=}/{et=}/{workshop=}/{pallet_nbr=}/{sale_order=}/{containerno=}/{check_nbr=}")]
        [HttpGet]
        public FileContentResult TestDataDetailExportFakeExcel(string lot, string wo, string bt, string et, string workshop, string pallet_nbr, string sale_order, string containerno, string check_nbr)
        {
            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // Each segment is mapped from "Null" to empty, as in the other GET exports.
            System.Data.DataTable TestDataDetailDT = service.TestDataDetailQueryInfoFake(lot == "Null" ? "" : lot, wo == "Null" ? "" : wo, bt == "Null" ? "" : bt, et == "Null" ? "" : et, workshop == "Null" ? "" : workshop, pallet_nbr == "Null" ? "" : pallet_nbr, sale_order == "Null" ? "" : sale_order, containerno == "Null" ? "" : containerno, check_nbr == "Null" ? "" : check_nbr);
            TestDataDetailDT.Columns[0].ColumnName = "产品类型";
            TestDataDetailDT.Columns[1].ColumnName = "功率档位";
            TestDataDetailDT.Columns[2].ColumnName = "测试时间";
            TestDataDetailDT.Columns[3].ColumnName = "测试机台号";
            TestDataDetailDT.Columns[4].ColumnName = "柜号";
            TestDataDetailDT.Columns[5].ColumnName = "托盘号";
            TestDataDetailDT.Columns[6].ColumnName = "组件序列号";
            TestDataDetailDT.Columns[7].ColumnName = "Pmax";
            TestDataDetailDT.Columns[8].ColumnName = "Isc";
            TestDataDetailDT.Columns[9].ColumnName = "Voc";
            TestDataDetailDT.Columns[10].ColumnName = "Ipm";
            TestDataDetailDT.Columns[11].ColumnName = "Vpm";
            TestDataDetailDT.Columns[12].ColumnName = "FF";
            TestDataDetailDT.Columns[13].ColumnName = "电流档位";

            // The file prefix contains Chinese text and parentheses. ExportExcel passes it
            // unchanged into the download name before the date stamp.
            return ExportExcel(TestDataDetailDT, "TestDataDetailReportFake(衰减数据)");
        }

        /// <summary>
        /// Five optional segments, each mapped from "Null" to empty. There is no renaming, so the
        /// query's own column names become the headers.
        /// </summary>
        [Route("MultipleTestDetailExcel/{lot=}/{wo=}/{bt=}/{et=}/{workshop=}")]
        [HttpGet]
        public FileContentResult MultipleTestDetailExportExcel(string lot, string wo, string bt, string et, string workshop)
        {

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            System.Data.DataTable MultipleTestDetailDT = service.MultipleTestDetailQueryInfo(lot == "Null" ? "" : lot, wo == "Null" ? "" : wo, bt == "Null" ? "" : bt, et == "Null" ? "" : et, workshop == "Null" ? "" : workshop);

            return ExportExcel(MultipleTestDetailDT, "MultipleTestDetailReport");
        }

        /// <summary>
        /// Reads eight posted items by position: 0 container, 1 pallet, 2 work list, 3 power list,
        /// 4 current list, 5 level list, 6 model list and 7 barcode list. Index 3 goes into a
        /// variable named worklistwo but is used only as the power list.
        /// </summary>
        [Route("PackoutputS2Excel")]
        [HttpPost]
        public FileContentResult PackOutputExportS2Excel(List<string> para)
        {
            // Container, pallet, work list, model list and barcode list are passed as plain
            // strings. Only the power, current and level lists are rewritten into quoted form
            // below.
            String container = para[0];
            String pallet_no = para[1];
            String modellist = para[6];
            String worklist = para[2];
            String worklistwo = para[3];
            // Turns a whitespace-separated list into a quoted, comma-separated one. Each
            // whitespace character becomes one space, apostrophes are doubled, and each space
            // becomes ',' before the whole thing is wrapped in apostrophes. For example "A1
            // A2\nO'K" becomes "A1 A2 O'K", then "'A1','A2','O''K'". Two whitespace characters in
            // a row give an empty item, as in 'A1','','A2', and an empty input gives ''.
            String powerlist = System.Text.RegularExpressions.Regex.Replace(worklistwo, @"\s", " ");
            String selDatePower = "'" + powerlist.Replace("'", "''").Replace(" ", "','") + "'";
            String currentlist = para[4];
            // The same quoting as the power list, applied to the current-grade list from index 4.
            String currentlistwo = System.Text.RegularExpressions.Regex.Replace(currentlist, @"\s", " ");
            String selDatecurrentlist = "'" + currentlistwo.Replace("'", "''").Replace(" ", "','") + "'";
            String levellist = para[5];
            // The same quoting applied to the level list from index 5.
            String levellistwo = System.Text.RegularExpressions.Regex.Replace(levellist, @"\s", " ");
            String selDatelevellist = "'" + levellistwo.Replace("'", "''").Replace(" ", "','") + "'";
            String barcodelist = para[7];

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // The argument order differs from the list order. Work list, container and pallet come
            // first, then the current, power and level lists, then model and barcode. The three
            // list arguments arrive already wrapped as 'a','b', not as the raw text.
            System.Data.DataTable PackOutputDT = service.PackOutputQueryInfo2(worklist.ToUpper() == "Null" ? "" : worklist, container.ToUpper() == "Null" ? "" : container, pallet_no.ToUpper() == "Null" ? "" : pallet_no, selDatecurrentlist.ToUpper() == "Null" ? "" : selDatecurrentlist, selDatePower.ToUpper() == "Null" ? "" : selDatePower, selDatelevellist.ToUpper() == "Null" ? "" : selDatelevellist, modellist.ToUpper() == "Null" ? "" : modellist, barcodelist.ToUpper() == "Null" ? "" : barcodelist);

            // Fifty-five headers for the PackOutputQueryInfo2 layout, placed by the icol++
            // counter. The query must return at least 55 columns in this order or renaming throws
            // IndexOutOfRangeException.
            Int32 icol = 0;
            PackOutputDT.Columns[icol++].ColumnName = "托盘号";
            PackOutputDT.Columns[icol++].ColumnName = "柜号";
            PackOutputDT.Columns[icol++].ColumnName = "组件序列号";
            PackOutputDT.Columns[icol++].ColumnName = "工单号";
            PackOutputDT.Columns[icol++].ColumnName = "订单号";
            PackOutputDT.Columns[icol++].ColumnName = "功率档位";
            PackOutputDT.Columns[icol++].ColumnName = "电流档位";
            PackOutputDT.Columns[icol++].ColumnName = "装配件号";
            PackOutputDT.Columns[icol++].ColumnName = "EL等级";
            PackOutputDT.Columns[icol++].ColumnName = "外观等级";
            PackOutputDT.Columns[icol++].ColumnName = "最终等级";
            PackOutputDT.Columns[icol++].ColumnName = "测试机台";
            PackOutputDT.Columns[icol++].ColumnName = "封箱时间";
            PackOutputDT.Columns[icol++].ColumnName = "功率组";
            PackOutputDT.Columns[icol++].ColumnName = "是否入库";
            PackOutputDT.Columns[icol++].ColumnName = "班次";
            PackOutputDT.Columns[icol++].ColumnName = "Pmax";
            PackOutputDT.Columns[icol++].ColumnName = "VOC";
            PackOutputDT.Columns[icol++].ColumnName = "ISC";
            PackOutputDT.Columns[icol++].ColumnName = "FF";
            PackOutputDT.Columns[icol++].ColumnName = "VPM";
            PackOutputDT.Columns[icol++].ColumnName = "IPM";
            PackOutputDT.Columns[icol++].ColumnName = "RS";
            PackOutputDT.Columns[icol++].ColumnName = "RSH";
            PackOutputDT.Columns[icol++].ColumnName = "EFF";
            PackOutputDT.Columns[icol++].ColumnName = "ENV_TEMP";
            PackOutputDT.Columns[icol++].ColumnName = "SURF_TEMP";
            PackOutputDT.Columns[icol++].ColumnName = "TEMP";
            PackOutputDT.Columns[icol++].ColumnName = "IVFILE_PATH";
            PackOutputDT.Columns[icol++].ColumnName = "包装顺序";
            PackOutputDT.Columns[icol++].ColumnName = "报检单号";
            PackOutputDT.Columns[icol++].ColumnName = "电池片厂商";
            PackOutputDT.Columns[icol++].ColumnName = "电池片颜色";
            PackOutputDT.Columns[icol++].ColumnName = "电池片类型";
            PackOutputDT.Columns[icol++].ColumnName = "电池片档位";
            PackOutputDT.Columns[icol++].ColumnName = "单片功率";
            PackOutputDT.Columns[icol++].ColumnName = "转换效率";
            PackOutputDT.Columns[icol++].ColumnName = "EVA厂商";
            PackOutputDT.Columns[icol++].ColumnName = "普通EVA规格";
            PackOutputDT.Columns[icol++].ColumnName = "普通EVA批号";
            PackOutputDT.Columns[icol++].ColumnName = "背板厂商";
            PackOutputDT.Columns[icol++].ColumnName = "背板规格";
            PackOutputDT.Columns[icol++].ColumnName = "背板批号";
            PackOutputDT.Columns[icol++].ColumnName = "玻璃供应商";
            PackOutputDT.Columns[icol++].ColumnName = "玻璃规格";
            PackOutputDT.Columns[icol++].ColumnName = "玻璃批号";
            PackOutputDT.Columns[icol++].ColumnName = "接线盒供应商";
            PackOutputDT.Columns[icol++].ColumnName = "接线盒规格";
            PackOutputDT.Columns[icol++].ColumnName = "接线盒批号";
            PackOutputDT.Columns[icol++].ColumnName = "型材供应商";
            PackOutputDT.Columns[icol++].ColumnName = "型材规格";
            PackOutputDT.Columns[icol++].ColumnName = "型材批号";
            PackOutputDT.Columns[icol++].ColumnName = "客户";
            PackOutputDT.Columns[icol++].ColumnName = "产品组";
            PackOutputDT.Columns[icol++].ColumnName = "测试时间";

            // Shares the PackOutputReport prefix with PackOutputExportSExcel, so files from both
            // actions on the same day get the same name.
            return ExportExcel(PackOutputDT, "PackOutputReport");
        }

        /// <summary>
        /// Reads the same eight posted items and builds the same quoted lists as
        /// PackOutputExportS2Excel. It then queries PackOutputQueryInfo and applies a shorter
        /// 32-header layout.
        /// </summary>
        [Route("PackoutputSExcel")]
        [HttpPost]
        public FileContentResult PackOutputExportSExcel(List<string> para)
        {
            String container = para[0];
            String pallet_no = para[1];
            String modellist = para[6];
            String worklist = para[2];
            String worklistwo = para[3];
            String powerlist = System.Text.RegularExpressions.Regex.Replace(worklistwo, @"\s", " ");
            String selDatePower = "'" + powerlist.Replace("'", "''").Replace(" ", "','") + "'";
            String currentlist = para[4];
            String currentlistwo = System.Text.RegularExpressions.Regex.Replace(currentlist, @"\s", " ");
            String selDatecurrentlist = "'" + currentlistwo.Replace("'", "''").Replace(" ", "','") + "'";
            String levellist = para[5];
            String levellistwo = System.Text.RegularExpressions.Regex.Replace(levellist, @"\s", " ");
            String selDatelevellist = "'" + levellistwo.Replace("'", "''").Replace(" ", "','") + "'";
            String barcodelist = para[7];


            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // Arguments are in the same order as in the S2 action: work list, container, pallet,
            // then current, power and level lists, then model and barcode.
            System.Data.DataTable PackOutputDT = service.PackOutputQueryInfo(worklist.ToUpper() == "Null" ? "" : worklist, container.ToUpper() == "Null" ? "" : container, pallet_no.ToUpper() == "Null" ? "" : pallet_no, selDatecurrentlist.ToUpper() == "Null" ? "" : selDatecurrentlist, selDatePower.ToUpper() == "Null" ? "" : selDatePower, selDatelevellist.ToUpper() == "Null" ? "" : selDatelevellist, modellist.ToUpper() == "Null" ? "" : modellist, barcodelist.ToUpper() == "Null" ? "" : barcodelist);

            // Thirty-two headers. ShiftProductionExcel below copies this list unchanged, so a
            // change here may need to be mirrored there.
            Int32 icol = 0;
            PackOutputDT.Columns[icol++].ColumnName = "柜号";
            PackOutputDT.Columns[icol++].ColumnName = "托盘号";
            PackOutputDT.Columns[icol++].ColumnName = "包装顺序";
            PackOutputDT.Columns[icol++].ColumnName = "工单号";
            PackOutputDT.Columns[icol++].ColumnName = "订单号";
            PackOutputDT.Columns[icol++].ColumnName = "组件序列号";
            PackOutputDT.Columns[icol++].ColumnName = "包装时间";
            PackOutputDT.Columns[icol++].ColumnName = "测试日期时间";
            PackOutputDT.Columns[icol++].ColumnName = "测试机台";
            PackOutputDT.Columns[icol++].ColumnName = "功率档位";
            PackOutputDT.Columns[icol++].ColumnName = "电流档位";
            PackOutputDT.Columns[icol++].ColumnName = "外观等级";
            PackOutputDT.Columns[icol++].ColumnName = "EL等级";
            PackOutputDT.Columns[icol++].ColumnName = "最终等级";
            PackOutputDT.Columns[icol++].ColumnName = "Pmax";
            PackOutputDT.Columns[icol++].ColumnName = "FF";
            PackOutputDT.Columns[icol++].ColumnName = "VOC";
            PackOutputDT.Columns[icol++].ColumnName = "ISC";
            PackOutputDT.Columns[icol++].ColumnName = "VPM";
            PackOutputDT.Columns[icol++].ColumnName = "IPM";
            PackOutputDT.Columns[icol++].ColumnName = "RS";
            PackOutputDT.Columns[icol++].ColumnName = "RSH";
            PackOutputDT.Columns[icol++].ColumnName = "EFF";
            PackOutputDT.Columns[icol++].ColumnName = "ENV_TEMP";
            PackOutputDT.Columns[icol++].ColumnName = "Tmod";
            PackOutputDT.Columns[icol++].ColumnName = "电池片厂家";
            PackOutputDT.Columns[icol++].ColumnName = "单片功率";
            PackOutputDT.Columns[icol++].ColumnName = "电池片颜色";
            PackOutputDT.Columns[icol++].ColumnName = "电池片等级";
            PackOutputDT.Columns[icol++].ColumnName = "电池片类型";
            PackOutputDT.Columns[icol++].ColumnName = "电池片效率档";
            PackOutputDT.Columns[icol++].ColumnName = "托盘状态";

            return ExportExcel(PackOutputDT, "PackOutputReport");
        }

        /// <summary>
        /// POST shift-production export. It reads six items by position: workshop, type, mod,
        /// station, work order and sales order.
        /// </summary>
        [Route("ShiftProductionExcel")]
        [HttpPost]
        public FileContentResult ShiftProductionExcel(List<string> para)
        {
            String WorkShop = para[0];
            String type = para[1];
            String mod = para[2];
            String Station = para[3];
            String WorkOrder = para[4];
            String SaleOrder = para[5];

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();
            // ShiftProduction receives workshop, type, mod, station and sales order in that order.
            // There are five arguments, one fewer than the items read above.
            System.Data.DataTable PackOutputDT = service.ShiftProduction(WorkShop.ToUpper() == "Null" ? "" : WorkShop, type.ToUpper() == "Null" ? "" : type, mod.ToUpper() == "Null" ? "" : mod, Station.ToUpper() == "Null" ? "" : Station, SaleOrder.ToUpper() == "Null" ? "" : SaleOrder);

            // Uses the 32-header layout and the PackOutputReport prefix of PackOutputExportSExcel.
            // It therefore assumes ShiftProduction returns its first 32 columns in that same
            // order.
            Int32 icol = 0;
            PackOutputDT.Columns[icol++].ColumnName = "柜号";
            PackOutputDT.Columns[icol++].ColumnName = "托盘号";
            PackOutputDT.Columns[icol++].ColumnName = "包装顺序";
            PackOutputDT.Columns[icol++].ColumnName = "工单号";
            PackOutputDT.Columns[icol++].ColumnName = "订单号";
            PackOutputDT.Columns[icol++].ColumnName = "组件序列号";
            PackOutputDT.Columns[icol++].ColumnName = "包装时间";
            PackOutputDT.Columns[icol++].ColumnName = "测试日期时间";
            PackOutputDT.Columns[icol++].ColumnName = "测试机台";
            PackOutputDT.Columns[icol++].ColumnName = "功率档位";
            PackOutputDT.Columns[icol++].ColumnName = "电流档位";
            PackOutputDT.Columns[icol++].ColumnName = "外观等级";
            PackOutputDT.Columns[icol++].ColumnName = "EL等级";
            PackOutputDT.Columns[icol++].ColumnName = "最终等级";
            PackOutputDT.Columns[icol++].ColumnName = "Pmax";
            PackOutputDT.Columns[icol++].ColumnName = "FF";
            PackOutputDT.Columns[icol++].ColumnName = "VOC";
            PackOutputDT.Columns[icol++].ColumnName = "ISC";
            PackOutputDT.Columns[icol++].ColumnName = "VPM";
            PackOutputDT.Columns[icol++].ColumnName = "IPM";
            PackOutputDT.Columns[icol++].ColumnName = "RS";
            PackOutputDT.Columns[icol++].ColumnName = "RSH";
            PackOutputDT.Columns[icol++].ColumnName = "EFF";
            PackOutputDT.Columns[icol++].ColumnName = "ENV_TEMP";
            PackOutputDT.Columns[icol++].ColumnName = "Tmod";
            PackOutputDT.Columns[icol++].ColumnName = "电池片厂家";
            PackOutputDT.Columns[icol++].ColumnName = "单片功率";
            PackOutputDT.Columns[icol++].ColumnName = "电池片颜色";
            PackOutputDT.Columns[icol++].ColumnName = "电池片等级";
            PackOutputDT.Columns[icol++].ColumnName = "电池片类型";
            PackOutputDT.Columns[icol++].ColumnName = "电池片效率档";
            PackOutputDT.Columns[icol++].ColumnName = "托盘状态";

            return ExportExcel(PackOutputDT, "PackOutputReport");
        }

        /// <summary>
        /// Same eight-item list and the same quoting of power, current and level lists as the other
        /// pack-output exports. It queries PackOutputDetailQueryInfo instead.
        /// </summary>
        [Route("PackoutputDetailExcel")]
        [HttpPost]
        public FileContentResult PackOutputDetailExcel(List<string> para)
        {
            String container = para[0];
            String pallet_no = para[1];
            String modellist = para[6];
            String worklist = para[2];
            String worklistwo = para[3];
            String powerlist = System.Text.RegularExpressions.Regex.Replace(worklistwo, @"\s", " ");
            String selDatePower = "'" + powerlist.Replace("'", "''").Replace(" ", "','") + "'";
            String currentlist = para[4];
            String currentlistwo = System.Text.RegularExpressions.Regex.Replace(currentlist, @"\s", " ");
            String selDatecurrentlist = "'" + currentlistwo.Replace("'", "''").Replace(" ", "','") + "'";
            String levellist = para[5];
            String levellistwo = System.Text.RegularExpressions.Regex.Replace(levellist, @"\s", " ");
            String selDatelevellist = "'" + levellistwo.Replace("'", "''").Replace(" ", "','") + "'";
            String barcodelist = para[7];

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // The argument order matches PackOutputQueryInfo: work list, container, pallet,
            // current, power and level lists, model, barcode.
            System.Data.DataTable PackOutputDT = service.PackOutputDetailQueryInfo(worklist.ToUpper() == "Null" ? "" : worklist, container.ToUpper() == "Null" ? "" : container, pallet_no.ToUpper() == "Null" ? "" : pallet_no, selDatecurrentlist.ToUpper() == "Null" ? "" : selDatecurrentlist, selDatePower.ToUpper() == "Null" ? "" : selDatePower, selDatelevellist.ToUpper() == "Null" ? "" : selDatelevellist, modellist.ToUpper() == "Null" ? "" : modellist, barcodelist.ToUpper() == "Null" ? "" : barcodelist);

            // Only nine headers: pallet, serial number, the five IV values and test time. Columns
            // beyond the ninth keep their query names.
            Int32 icol = 0;
            PackOutputDT.Columns[icol++].ColumnName = "托盘号";
            PackOutputDT.Columns[icol++].ColumnName = "组件序列号";
            PackOutputDT.Columns[icol++].ColumnName = "VOC";
            PackOutputDT.Columns[icol++].ColumnName = "ISC";
            PackOutputDT.Columns[icol++].ColumnName = "Pmax";
            PackOutputDT.Columns[icol++].ColumnName = "VPM";
            PackOutputDT.Columns[icol++].ColumnName = "IPM";
            PackOutputDT.Columns[icol++].ColumnName = "FF";
            PackOutputDT.Columns[icol++].ColumnName = "测试日期时间";

            return ExportExcel(PackOutputDT, "PackOutputDetailReport");
        }

        /// <summary>
        /// Inventory export from two posted items. Index 0 is the location and index 1 the sales
        /// order.
        /// </summary>
        [Route("InventoryReportExcel")]
        [HttpPost]
        public FileContentResult InventoryReportExcel(List<string> para)
        {
            // Read out of index order because InventoryDT takes the sales order first and the
            // location second.
            String SaleOrder = para[1];
            String Location = para[0];

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // Both values go through unchanged, with no placeholder mapping, so the client must
            // send exactly what the query should filter on.
            System.Data.DataTable InventoryDT = service.InventoryDT(SaleOrder, Location);

            InventoryDT.Columns[0].ColumnName = "仓库";
            InventoryDT.Columns[1].ColumnName = "库位号";
            InventoryDT.Columns[2].ColumnName = "类型";
            InventoryDT.Columns[3].ColumnName = "客户订单";
            InventoryDT.Columns[4].ColumnName = "功率/W";
            InventoryDT.Columns[5].ColumnName = "栅数";
            InventoryDT.Columns[6].ColumnName = "铭牌型号";
            InventoryDT.Columns[7].ColumnName = "单拖/片";
            InventoryDT.Columns[8].ColumnName = "托数";
            InventoryDT.Columns[9].ColumnName = "合计块数";
            InventoryDT.Columns[10].ColumnName = "合计MW";
            InventoryDT.Columns[11].ColumnName = "型材";
            InventoryDT.Columns[12].ColumnName = "接线盒类型";
            InventoryDT.Columns[13].ColumnName = "等级";
            InventoryDT.Columns[14].ColumnName = "柜号";

            return ExportExcel(InventoryDT, "InventoryReport");
        }

        /// <summary>
        /// Same two-item layout as InventoryReportExcel: index 0 location, index 1 sales order.
        /// </summary>
        [Route("InventoryJYReportExcel")]
        [HttpPost]
        public FileContentResult InventoryJYReportExcel(List<string> para)
        {
            String SaleOrder = para[1];
            String Location = para[0];

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // InventoryJYDT also takes the sales order before the location. The fourteen headers
            // that follow belong to this query's layout, not to InventoryDT's.
            System.Data.DataTable InventoryDT = service.InventoryJYDT(SaleOrder, Location);

            InventoryDT.Columns[0].ColumnName = "仓库";
            InventoryDT.Columns[1].ColumnName = "库位号";
            InventoryDT.Columns[2].ColumnName = "客户订单";
            InventoryDT.Columns[3].ColumnName = "柜号";
            InventoryDT.Columns[4].ColumnName = "拼柜状态";
            InventoryDT.Columns[5].ColumnName = "功率档";
            InventoryDT.Columns[6].ColumnName = "栅数";
            InventoryDT.Columns[7].ColumnName = "产品类型";
            InventoryDT.Columns[8].ColumnName = "组件数量";
            InventoryDT.Columns[9].ColumnName = "合计MW";
            InventoryDT.Columns[10].ColumnName = "型材";
            InventoryDT.Columns[11].ColumnName = "接线盒类型";
            InventoryDT.Columns[12].ColumnName = "等级";
            InventoryDT.Columns[13].ColumnName = "报检状态";
            return ExportExcel(InventoryDT, "InventoryJYReport");
        }

        /// <summary>
        /// Detailed inventory export. Here index 0 is the box number and index 1 the location, the
        /// reverse of the two inventory exports above.
        /// </summary>
        [Route("InventoryDetailedJYExcel")]
        [HttpPost]
        public FileContentResult InventoryDetailedJYExcel(List<string> para)
        {
            // Box number first: a client reusing the request shape of InventoryJYReportExcel would
            // swap the two filters.
            String BoxNO = para[0];
            String Location = para[1];

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // Both values go to InventoryDetailedJYDT in the same order as they were read.
            System.Data.DataTable InventoryDT = service.InventoryDetailedJYDT(BoxNO.ToUpper() == "Null" ? "" : BoxNO, Location.ToUpper() == "Null" ? "" : Location);

            // Fifty headers placed by the icol++ counter. They look like the
            // PackOutputExportS2Excel list but drop some of its columns, so the two lists cannot
            // be swapped for each other.
            Int32 icol = 0;
            InventoryDT.Columns[icol++].ColumnName = "托盘号";
            InventoryDT.Columns[icol++].ColumnName = "柜号";
            InventoryDT.Columns[icol++].ColumnName = "组件序列号";
            InventoryDT.Columns[icol++].ColumnName = "工单号";
            InventoryDT.Columns[icol++].ColumnName = "功率档位";
            InventoryDT.Columns[icol++].ColumnName = "电流档位";
            InventoryDT.Columns[icol++].ColumnName = "装配件号";
            InventoryDT.Columns[icol++].ColumnName = "EL等级";
            InventoryDT.Columns[icol++].ColumnName = "外观等级";
            InventoryDT.Columns[icol++].ColumnName = "封箱时间";
            InventoryDT.Columns[icol++].ColumnName = "功率组";
            InventoryDT.Columns[icol++].ColumnName = "是否入库";
            InventoryDT.Columns[icol++].ColumnName = "班次";
            InventoryDT.Columns[icol++].ColumnName = "Pmax";
            InventoryDT.Columns[icol++].ColumnName = "VOC";
            InventoryDT.Columns[icol++].ColumnName = "ISC";
            InventoryDT.Columns[icol++].ColumnName = "FF";
            InventoryDT.Columns[icol++].ColumnName = "VPM";
            InventoryDT.Columns[icol++].ColumnName = "IPM";
            InventoryDT.Columns[icol++].ColumnName = "RS";
            InventoryDT.Columns[icol++].ColumnName = "RSH";
            InventoryDT.Columns[icol++].ColumnName = "EFF";
            InventoryDT.Columns[icol++].ColumnName = "ENV_TEMP";
            InventoryDT.Columns[icol++].ColumnName = "SURF_TEMP";
            InventoryDT.Columns[icol++].ColumnName = "TEMP";
            InventoryDT.Columns[icol++].ColumnName = "IVFILE_PATH";
            InventoryDT.Columns[icol++].ColumnName = "包装顺序";
            InventoryDT.Columns[icol++].ColumnName = "报检单号";
            InventoryDT.Columns[icol++].ColumnName = "电池片厂商";
            InventoryDT.Columns[icol++].ColumnName = "电池片档位";
            InventoryDT.Columns[icol++].ColumnName = "单片功率";
            InventoryDT.Columns[icol++].ColumnName = "转换效率";
            InventoryDT.Columns[icol++].ColumnName = "EVA厂商";
            InventoryDT.Columns[icol++].ColumnName = "普通EVA规格";
            InventoryDT.Columns[icol++].ColumnName = "普通EVA批号";
            InventoryDT.Columns[icol++].ColumnName = "背板厂商";
            InventoryDT.Columns[icol++].ColumnName = "背板规格";
            InventoryDT.Columns[icol++].ColumnName = "背板批号";
            InventoryDT.Columns[icol++].ColumnName = "玻璃供应商";
            InventoryDT.Columns[icol++].ColumnName = "玻璃规格";
            InventoryDT.Columns[icol++].ColumnName = "玻璃批号";
            InventoryDT.Columns[icol++].ColumnName = "接线盒供应商";
            InventoryDT.Columns[icol++].ColumnName = "接线盒规格";
            InventoryDT.Columns[icol++].ColumnName = "接线盒批号";
            InventoryDT.Columns[icol++].ColumnName = "型材供应商";
            InventoryDT.Columns[icol++].ColumnName = "型材规格";
            InventoryDT.Columns[icol++].ColumnName = "型材批号";
            InventoryDT.Columns[icol++].ColumnName = "客户";
            InventoryDT.Columns[icol++].ColumnName = "产品组";
            InventoryDT.Columns[icol++].ColumnName = "测试时间";

            return ExportExcel(InventoryDT, "InventoryDetailed");
        }

        /// <summary>
        /// Storage export with twelve posted items: begin and end time, location, item number,
        /// container, module number, sales-order list, work-order list, a second module number, box
        /// type, department and state.
        /// </summary>
        [Route("StorageReportExcel")]
        [HttpPost]
        public FileContentResult StorageReportExcel(List<string> para)
        {

            string bt = para[0];
            string et = para[1];
            string Location = para[2];
            string ItemNum = para[3];
            string containerno = para[4];
            string moduleno = para[5];
            string sale_order = para[6];
            // The sales-order list gets the same quoting as the pack-output power list. For
            // example "S1 S2" becomes 'S1','S2'.
            string selDatesale_order = System.Text.RegularExpressions.Regex.Replace(sale_order, @"\s", " ");
            string datesale_order = "'" + selDatesale_order.Replace("'", "''").Replace(" ", "','") + "'";
            string work_order = para[7];
            // The work-order list from index 7 is quoted the same way.
            string selDatework_order = System.Text.RegularExpressions.Regex.Replace(work_order, @"\s", " ");
            string datework_order = "'" + selDatework_order.Replace("'", "''").Replace(" ", "','") + "'";
            string moudleno = para[8];
            string boxtype = para[9];
            string dept = para[10];
            string state = para[11];
            if (datesale_order.ToUpper() == "NULL")
            {
                datesale_order = "";
            }
            if (datework_order.ToUpper() == "NULL")
            {
                datework_order = "";
            }
            // The date bounds and box type treat the text undefined, in any case, as no filter.
            // Department does the same for null. Location, item number, container, both module
            // numbers and state go to the query without such a check.
            if (bt.ToUpper() == "UNDEFINED")
            {
                bt = "";
            }
            if (et.ToUpper() == "UNDEFINED")
            {
                et = "";
            }
            // Department is matched against NULL case-insensitively, so null, Null and NULL all
            // clear it.
            if (dept.ToUpper() == "NULL")
            {
                dept = "";
            }
            if (boxtype.ToUpper() == "UNDEFINED")
            {
                boxtype = "";
            }
            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // moduleno (index 5) and moudleno (index 8) are separate list items, and both reach
            // StorageDT after containerno, in that order.
            System.Data.DataTable StorageDT = service.StorageDT(bt, et, Location, ItemNum, datesale_order, datework_order, containerno, moduleno, moudleno, boxtype, dept, state);

            // Twenty-four headers for columns 0 to 23. The first column is a running number in the
            // query's result.
            StorageDT.Columns[0].ColumnName = "序号";
            StorageDT.Columns[1].ColumnName = "入库时间";
            StorageDT.Columns[2].ColumnName = "仓库";
            StorageDT.Columns[3].ColumnName = "库位";
            StorageDT.Columns[4].ColumnName = "订单";
            StorageDT.Columns[5].ColumnName = "工单";
            StorageDT.Columns[6].ColumnName = "柜号";
            StorageDT.Columns[7].ColumnName = "托盘号";
            StorageDT.Columns[8].ColumnName = "组件序列号";
            StorageDT.Columns[9].ColumnName = "开路电压Voc(V)";
            StorageDT.Columns[10].ColumnName = "短路电流Isc(A)";
            StorageDT.Columns[11].ColumnName = "工作电压Vpm(V)";
            StorageDT.Columns[12].ColumnName = "工作电流Ipm(A)";
            StorageDT.Columns[13].ColumnName = "实测功率Pmp(W)";
            StorageDT.Columns[14].ColumnName = "填充因子FF";
            StorageDT.Columns[15].ColumnName = "电流档";
            StorageDT.Columns[16].ColumnName = "产品类型";
            StorageDT.Columns[17].ColumnName = "功率档";
            StorageDT.Columns[18].ColumnName = "栅数";
            StorageDT.Columns[19].ColumnName = "等级";
            StorageDT.Columns[20].ColumnName = "组件尺寸";
            StorageDT.Columns[21].ColumnName = "接线盒类型";
            StorageDT.Columns[22].ColumnName = "托盘状态";
            StorageDT.Columns[23].ColumnName = "组件所属部门";

            return ExportExcel(StorageDT, "StorageReport");
        }

        /// <summary>
        /// Store-issue export from five items: begin time, end time, sales order, work order and
        /// material.
        /// </summary>
        [Route("StoreIssueExcel")]
        [HttpPost]
        public FileContentResult StoreIssueExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string saleorder = para[2];
            string workorder = para[3];
            string materiel = para[4];
            // Only the two date bounds are cleared, when they read undefined in any case. Sales
            // order, work order and material pass through as sent.
            if (bt.ToUpper() == "UNDEFINED")
            {
                bt = "";
            }
            if (et.ToUpper() == "UNDEFINED")
            {
                et = "";
            }
            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // Eleven headers follow for the StoreIssueDT columns in query order.
            System.Data.DataTable StoreIssueDT = service.StoreIssueDT(bt, et, saleorder, workorder, materiel);

            StoreIssueDT.Columns[0].ColumnName = "日期";
            StoreIssueDT.Columns[1].ColumnName = "部门";
            StoreIssueDT.Columns[2].ColumnName = "工单号";
            StoreIssueDT.Columns[3].ColumnName = "客户名称";
            StoreIssueDT.Columns[4].ColumnName = "料号";
            StoreIssueDT.Columns[5].ColumnName = "存货规格";
            StoreIssueDT.Columns[6].ColumnName = "批号";
            StoreIssueDT.Columns[7].ColumnName = "上期结存";
            StoreIssueDT.Columns[8].ColumnName = "发出数量";
            StoreIssueDT.Columns[9].ColumnName = "订单消耗数量";
            StoreIssueDT.Columns[10].ColumnName = "现场结余";
            return ExportExcel(StoreIssueDT, "StoreIssue");
        }

        /// <summary>
        /// Material traceability export from seven posted items, all passed unchanged: begin and
        /// end time, category, batch, sub-batch, mother batch and serial number.
        /// </summary>
        [Route("MaterialTraceabilityExcel")]
        [HttpPost]
        public FileContentResult MaterialTraceabilityExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string category = para[2];
            string batchno = para[3];
            string sonbatchno = para[4];
            string motherbatchno = para[5];
            string moouieno = para[6];

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();
            // The arguments go in the same order as the list indices. The fourteen headers that
            // follow map onto the first fourteen columns.
            System.Data.DataTable MaterialTraceabilityDT = service.MaterialTraceabilityDT(bt, et, category, batchno, sonbatchno, motherbatchno, moouieno);

            MaterialTraceabilityDT.Columns[0].ColumnName = "序号";
            MaterialTraceabilityDT.Columns[1].ColumnName = "物料类别";
            MaterialTraceabilityDT.Columns[2].ColumnName = "供应商批次号";
            MaterialTraceabilityDT.Columns[3].ColumnName = "子批次";
            MaterialTraceabilityDT.Columns[4].ColumnName = "母批次";
            MaterialTraceabilityDT.Columns[5].ColumnName = "组件序列号";
            MaterialTraceabilityDT.Columns[6].ColumnName = "站点机台";
            MaterialTraceabilityDT.Columns[7].ColumnName = "组件等级";
            MaterialTraceabilityDT.Columns[8].ColumnName = "组件站点";
            MaterialTraceabilityDT.Columns[9].ColumnName = "组件托盘号";
            MaterialTraceabilityDT.Columns[10].ColumnName = "组件柜号";
            MaterialTraceabilityDT.Columns[11].ColumnName = "是否入库";
            MaterialTraceabilityDT.Columns[12].ColumnName = "是否出货";
            MaterialTraceabilityDT.Columns[13].ColumnName = "过站时间";

            return ExportExcel(MaterialTraceabilityDT, "MaterialTraceability");
        }

        /// <summary>
        /// Final-test-room export from four items (work order, a second filter, CTM and type),
        /// passed as sent.
        /// </summary>
        [Route("FinalTestRoomDataExcel")]
        [HttpPost]
        public FileContentResult FinalTestRoomDataExcel(List<string> para)
        {
            string workorder = para[0];
            string titanium = para[1];
            string ctm = para[2];
            string type = para[3];

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();
            // Six headers for the query's columns 0 to 5.
            System.Data.DataTable FinalTestRoomDataDT = service.FinalTestRoomDataDT(workorder, titanium, ctm, type);
            FinalTestRoomDataDT.Columns[0].ColumnName = "工单";
            FinalTestRoomDataDT.Columns[1].ColumnName = "片源";
            FinalTestRoomDataDT.Columns[2].ColumnName = "额定功率";
            FinalTestRoomDataDT.Columns[3].ColumnName = "平均功率";
            FinalTestRoomDataDT.Columns[4].ColumnName = "CTM";
            FinalTestRoomDataDT.Columns[5].ColumnName = "数量";
            return ExportExcel(FinalTestRoomDataDT, "FinalTestRoomData");
        }

        /// <summary>
        /// Calls the same WorkLotDT as WorkLotExcel below with the same arguments, but applies a
        /// ten-header layout instead of eleven. Only one of these layouts can line up with the
        /// columns the query actually returns.
        /// </summary>
        [Route("WorkLot2Excel")]
        [HttpPost]
        public FileContentResult WorkLot2Excel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string wo = para[2];
            string workshop = para[3];
            string electrode = para[4];
            if (bt.ToUpper() == "UNDEFINED")
            {
                bt = "";
            }
            if (et.ToUpper() == "UNDEFINED")
            {
                et = "";
            }

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // The begin and end time have already been cleared when they read undefined in any
            // case. Work order, workshop and electrode are passed unchanged.
            System.Data.DataTable WorkLotDT = service.WorkLotDT(bt, et, wo, workshop, electrode);

            WorkLotDT.Columns[0].ColumnName = "订单";
            WorkLotDT.Columns[1].ColumnName = "工单";
            WorkLotDT.Columns[2].ColumnName = "生码日期";
            WorkLotDT.Columns[3].ColumnName = "工单创建时间";
            WorkLotDT.Columns[4].ColumnName = "投产数量";
            WorkLotDT.Columns[5].ColumnName = "生码数量";
            WorkLotDT.Columns[6].ColumnName = "剩余数量";
            WorkLotDT.Columns[7].ColumnName = "客户";
            WorkLotDT.Columns[8].ColumnName = "产品族";
            WorkLotDT.Columns[9].ColumnName = "产生条码段号";

            return ExportExcel(WorkLotDT, "WorkLot");
        }

        /// <summary>
        /// Second WorkLot export: the same five list items and the same query as WorkLot2Excel,
        /// with eleven headers and the same WorkLot file prefix.
        /// </summary>
        [Route("WorkLotExcel")]
        [HttpPost]
        public FileContentResult WorkLotExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string wo = para[2];
            // Only the exact lower-case text null is cleared here, so Null or NULL reach WorkLotDT
            // unchanged.
            if (wo == "null")
            {
                wo = "";
            }
            string workshop = para[3];
            string electrode = para[4];
            if (bt.ToUpper() == "UNDEFINED")
            {
                bt = "";
            }
            if (et.ToUpper() == "UNDEFINED")
            {
                et = "";
            }

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // Eleven headers follow, placed by explicit index from 0 to 10.
            System.Data.DataTable WorkLotDT = service.WorkLotDT(bt, et, wo, workshop, electrode);

            WorkLotDT.Columns[0].ColumnName = "车间";
            WorkLotDT.Columns[1].ColumnName = "订单号";
            WorkLotDT.Columns[2].ColumnName = "工单号";
            WorkLotDT.Columns[3].ColumnName = "工单总数量";
            WorkLotDT.Columns[4].ColumnName = "生码数量";
            WorkLotDT.Columns[5].ColumnName = "起始序列号";
            WorkLotDT.Columns[6].ColumnName = "最终序列号";
            WorkLotDT.Columns[7].ColumnName = "客户";
            WorkLotDT.Columns[8].ColumnName = "生码时间";
            WorkLotDT.Columns[9].ColumnName = "工单创建时间";
            WorkLotDT.Columns[10].ColumnName = "产品族";

            return ExportExcel(WorkLotDT, "WorkLot");
        }

        /// <summary>
        /// Three posted items: begin time, end time and workshop, passed unchanged.
        /// </summary>
        [Route("BarCodeAndQualityRateExcel")]
        [HttpPost]
        public FileContentResult BarCodeAndQualityRateExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string workshop = para[2];

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            System.Data.DataTable BarCodeAndQualityRateDT = service.BarCodeAndQualityRateDT(bt, et, workshop);
            BarCodeAndQualityRateDT.Columns[0].ColumnName = "车间";
            BarCodeAndQualityRateDT.Columns[1].ColumnName = "订单号";
            BarCodeAndQualityRateDT.Columns[2].ColumnName = "客户";
            BarCodeAndQualityRateDT.Columns[3].ColumnName = "工单号";
            BarCodeAndQualityRateDT.Columns[4].ColumnName = "客户订单数量";
            BarCodeAndQualityRateDT.Columns[5].ColumnName = "生码数量";
            BarCodeAndQualityRateDT.Columns[6].ColumnName = "站点总数";
            BarCodeAndQualityRateDT.Columns[7].ColumnName = "优质率";
            // The jump to index 13 leaves columns 8 to 12 with their query names in the
            // spreadsheet. It also means the table must have at least fourteen columns or this
            // line throws.
            BarCodeAndQualityRateDT.Columns[13].ColumnName = "报废";
            return ExportExcel(BarCodeAndQualityRateDT, "BarCodeAndQualityRate");
        }

        /// <summary>
        /// Batch rate export from begin time, end time and workshop.
        /// </summary>
        [Route("BatchRateExcel")]
        [HttpPost]
        public FileContentResult BatchRateExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string workshop = para[2];

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            System.Data.DataTable BatchRateDT = service.BatchRateDT(bt, et, workshop);
            // Twenty-two headers placed by the icol++ counter. The station columns in the middle
            // must stay in the query's order.
            Int32 icol = 0;
            BatchRateDT.Columns[icol++].ColumnName = "车间";
            BatchRateDT.Columns[icol++].ColumnName = "订单号";
            BatchRateDT.Columns[icol++].ColumnName = "客户";
            BatchRateDT.Columns[icol++].ColumnName = "工单号";
            BatchRateDT.Columns[icol++].ColumnName = "客户订单数量";
            BatchRateDT.Columns[icol++].ColumnName = "实际投产";
            BatchRateDT.Columns[icol++].ColumnName = "入库数量";
            BatchRateDT.Columns[icol++].ColumnName = "组件报废";
            BatchRateDT.Columns[icol++].ColumnName = "条码报废";
            BatchRateDT.Columns[icol++].ColumnName = "生码";
            BatchRateDT.Columns[icol++].ColumnName = "焊接";
            BatchRateDT.Columns[icol++].ColumnName = "叠层";
            BatchRateDT.Columns[icol++].ColumnName = "层压";
            BatchRateDT.Columns[icol++].ColumnName = "层压后检验";
            BatchRateDT.Columns[icol++].ColumnName = "装框";
            BatchRateDT.Columns[icol++].ColumnName = "清洗";
            BatchRateDT.Columns[icol++].ColumnName = "全检";
            BatchRateDT.Columns[icol++].ColumnName = "包装";
            BatchRateDT.Columns[icol++].ColumnName = "入库率";
            BatchRateDT.Columns[icol++].ColumnName = "工单开始时间";
            BatchRateDT.Columns[icol++].ColumnName = "工单完成时间";
            BatchRateDT.Columns[icol++].ColumnName = "实际结单时间";

            return ExportExcel(BatchRateDT, "BatchRate");
        }

        /// <summary>
        /// Pop-out data export. Three items are passed unchanged and five headers are applied.
        /// </summary>
        [Route("PopoutDataExcel")]
        [HttpPost]
        public FileContentResult PopoutDataExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string workshop = para[2];

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // PopoutDataDT receives begin, end and workshop in list order.
            System.Data.DataTable dt = service.PopoutDataDT(bt, et, workshop);
            dt.Columns[0].ColumnName = "订单";
            dt.Columns[1].ColumnName = "工单";
            dt.Columns[2].ColumnName = "组件序列号";
            dt.Columns[3].ColumnName = "当前站点";
            dt.Columns[4].ColumnName = "等级";
            return ExportExcel(dt, "PopoutData");
        }

        /// <summary>
        /// Station data export from eight items: begin, end, workshop, station, work order, sales
        /// order, EL and EL grade.
        /// </summary>
        [Route("StationDataExcel")]
        [HttpPost]
        public FileContentResult StationDataExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string workshop = para[2];
            string station = para[3];
            string workorder = para[4];
            string saleorder = para[5];
            string EL = para[6];
            string ELgrade = para[7];
            // Only the EL grade is cleared, when it reads null in any case. EL itself and the
            // other filters pass through unchanged.
            if (ELgrade.ToUpper() == "NULL")
            {
                ELgrade = "";
            }

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // ProduincStationDT receives the eight values in the same order they were read. The
            // eight headers that follow match its first eight columns.
            System.Data.DataTable StationDataDT = service.ProduincStationDT(bt, et, workshop, station, workorder, saleorder, EL, ELgrade);

            StationDataDT.Columns[0].ColumnName = "站点";
            StationDataDT.Columns[1].ColumnName = "组件序列号";
            StationDataDT.Columns[2].ColumnName = "操作人员";
            StationDataDT.Columns[3].ColumnName = "班次";
            StationDataDT.Columns[4].ColumnName = "设备";
            StationDataDT.Columns[5].ColumnName = "工单";
            StationDataDT.Columns[6].ColumnName = "订单";
            StationDataDT.Columns[7].ColumnName = "过站时间";
            return ExportExcel(StationDataDT, "StationData");
        }

        /// <summary>
        /// Shift data export from seven items: begin, end, workshop, station, team, work order and
        /// sales order.
        /// </summary>
        [Route("ShiftDataExcel")]
        [HttpPost]
        public FileContentResult ShiftDataExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string workshop = para[2];
            string station = para[3];
            string team = para[4];
            string workorder = para[5];
            string saleorder = para[6];
            // Workshop is the only value cleared, when it reads null in any case.
            if (workshop.ToUpper() == "NULL")
            {
                workshop = "";
            }
            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // The argument order here is begin, station, team, workshop, end, work order, sales
            // order, not the order of the list. Any reordering of the service parameters has to be
            // matched in this call.
            System.Data.DataTable dt = service.ShiftProductionDT(bt, station, team, workshop, et, workorder, saleorder);
            dt.Columns[0].ColumnName = "车间";
            dt.Columns[1].ColumnName = "班组";
            dt.Columns[2].ColumnName = "序列号";
            dt.Columns[3].ColumnName = "版型";
            dt.Columns[4].ColumnName = "站点";
            dt.Columns[5].ColumnName = "机台号";
            dt.Columns[6].ColumnName = "过站时间";
            dt.Columns[7].ColumnName = "工单号";
            dt.Columns[8].ColumnName = "产品型号";
            dt.Columns[9].ColumnName = "批号";
            dt.Columns[10].ColumnName = "供应商编号";
            dt.Columns[11].ColumnName = "供应商名称";
            dt.Columns[12].ColumnName = "最终等级";
            return ExportExcel(dt, "ShiftData");
        }

        /// <summary>
        /// Workstation data export from nine items, all passed unchanged to ProduincDT in list
        /// order.
        /// </summary>
        [Route("WksDataExcel")]
        [HttpPost]
        public FileContentResult WksDataExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string workshop = para[2];
            string station = para[3];
            string machine = para[4];
            string workorder = para[5];
            string saleorder = para[6];
            string EL = para[7];
            string ELgrade = para[8];

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // Only four headers: serial number, operator, shift and pass time. Columns after the
            // fourth keep their query names.
            System.Data.DataTable ProduincDT = service.ProduincDT(bt, et, workshop, station, machine, workorder, saleorder, EL, ELgrade);
            ProduincDT.Columns[0].ColumnName = "组件序列号";
            ProduincDT.Columns[1].ColumnName = "操作人员";
            ProduincDT.Columns[2].ColumnName = "班次";
            ProduincDT.Columns[3].ColumnName = "过站时间";
            return ExportExcel(ProduincDT, "WksData");
        }

        /// <summary>
        /// Supplies-consumed export from begin, end and workshop, passed unchanged.
        /// </summary>
        [Route("SuppliesConsumedExcel")]
        [HttpPost]
        public FileContentResult SuppliesConsumedExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string workshop = para[2];

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // Eighteen headers for columns 0 to 17, ending with the on-site balance.
            System.Data.DataTable SuppliesConsumedDT = service.SuppliesConsumedDT(bt, et, workshop);
            SuppliesConsumedDT.Columns[0].ColumnName = "车间";
            SuppliesConsumedDT.Columns[1].ColumnName = "OEM客户";
            SuppliesConsumedDT.Columns[2].ColumnName = "工单";
            SuppliesConsumedDT.Columns[3].ColumnName = "料号";
            SuppliesConsumedDT.Columns[4].ColumnName = "物料类别";
            SuppliesConsumedDT.Columns[5].ColumnName = "描述";
            SuppliesConsumedDT.Columns[6].ColumnName = "是否主料";
            SuppliesConsumedDT.Columns[7].ColumnName = "主料号";
            SuppliesConsumedDT.Columns[8].ColumnName = "单耗";
            SuppliesConsumedDT.Columns[9].ColumnName = "单位";
            SuppliesConsumedDT.Columns[10].ColumnName = "来料批号";
            SuppliesConsumedDT.Columns[11].ColumnName = "上期结存";
            SuppliesConsumedDT.Columns[12].ColumnName = "实发数量";
            SuppliesConsumedDT.Columns[13].ColumnName = "工序消耗量";
            SuppliesConsumedDT.Columns[14].ColumnName = "来料不良";
            SuppliesConsumedDT.Columns[15].ColumnName = "制程不良";
            SuppliesConsumedDT.Columns[16].ColumnName = "报废不良";
            SuppliesConsumedDT.Columns[17].ColumnName = "现场结余";
            return ExportExcel(SuppliesConsumedDT, "SuppliesConsumed");
        }

        /// <summary>
        /// Line-position export from two items, sales order at index 0 and work order at index 1,
        /// passed unchanged.
        /// </summary>
        [Route("LinePositionsExcel")]
        [HttpPost]
        public FileContentResult LinePositionsExcel(List<string> para)
        {
            string saleorder = para[0];

            string workorder = para[1];

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // Seventeen headers follow, for quantities from the rated and standard usage through
            // to scrapped material.
            System.Data.DataTable LinePositionsDT = service.LinePositionsDT(saleorder, workorder);
            LinePositionsDT.Columns[0].ColumnName = "订单号";
            LinePositionsDT.Columns[1].ColumnName = "组件数量";
            LinePositionsDT.Columns[2].ColumnName = "工单";
            LinePositionsDT.Columns[3].ColumnName = "物料名称";
            LinePositionsDT.Columns[4].ColumnName = "单位";
            LinePositionsDT.Columns[5].ColumnName = "料号";
            LinePositionsDT.Columns[6].ColumnName = "规格";
            LinePositionsDT.Columns[7].ColumnName = "单耗";
            LinePositionsDT.Columns[8].ColumnName = "核定用量";
            LinePositionsDT.Columns[9].ColumnName = "损耗率";
            LinePositionsDT.Columns[10].ColumnName = "损耗用量";
            LinePositionsDT.Columns[11].ColumnName = "标准用量";
            LinePositionsDT.Columns[12].ColumnName = "仓库实发量";
            LinePositionsDT.Columns[13].ColumnName = "产线领用量";
            LinePositionsDT.Columns[14].ColumnName = "订单结余量";
            LinePositionsDT.Columns[15].ColumnName = "超出/结约";
            LinePositionsDT.Columns[16].ColumnName = "报废物料";
            return ExportExcel(LinePositionsDT, "LinePositions");
        }

        /// <summary>
        /// Finished-product line-position export from seven items: begin, end, sales order, work
        /// order, type, state and check number.
        /// </summary>
        [Route("FinishProductLinePositionsExcel")]
        [HttpPost]
        public FileContentResult FinishProductLinePositionsExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string saleorder = para[2];

            string workorder = para[3];

            string type = para[4];

            string state = para[5];
            string check_nbr = para[6];

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // The values reach the service in list order without placeholder mapping. Thirteen
            // headers follow.
            System.Data.DataTable FinishProductLinePositionsDT = service.FinishProductLinePositionsDT(bt, et, saleorder, workorder, type, state, check_nbr);
            FinishProductLinePositionsDT.Columns[0].ColumnName = "车间";
            FinishProductLinePositionsDT.Columns[1].ColumnName = "订单";
            FinishProductLinePositionsDT.Columns[2].ColumnName = "托盘号";
            FinishProductLinePositionsDT.Columns[3].ColumnName = "序列号";
            FinishProductLinePositionsDT.Columns[4].ColumnName = "功率档";
            FinishProductLinePositionsDT.Columns[5].ColumnName = "栅数";
            FinishProductLinePositionsDT.Columns[6].ColumnName = "产品类型";
            FinishProductLinePositionsDT.Columns[7].ColumnName = "型材";
            FinishProductLinePositionsDT.Columns[8].ColumnName = "接线盒";
            FinishProductLinePositionsDT.Columns[9].ColumnName = "电流档";
            FinishProductLinePositionsDT.Columns[10].ColumnName = "等级";
            FinishProductLinePositionsDT.Columns[11].ColumnName = "柜号";
            FinishProductLinePositionsDT.Columns[12].ColumnName = "报检状态";

            return ExportExcel(FinishProductLinePositionsDT, "FinishProductLinePositions");
        }

        /// <summary>
        /// Cell batch rate export from begin, end and workshop, passed unchanged.
        /// </summary>
        [Route("CellBatchRateExcel")]
        [HttpPost]
        public FileContentResult CellBatchRateExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string workshop = para[2];

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // Thirteen headers for columns 0 to 12, ending with the defect rate.
            System.Data.DataTable CellBatchRateDT = service.CellBatchRateDT(bt, et, workshop);
            CellBatchRateDT.Columns[0].ColumnName = "车间";
            CellBatchRateDT.Columns[1].ColumnName = "焊接机台";
            CellBatchRateDT.Columns[2].ColumnName = "来料批号";
            CellBatchRateDT.Columns[3].ColumnName = "供应商";
            CellBatchRateDT.Columns[4].ColumnName = "电池片类型";
            CellBatchRateDT.Columns[5].ColumnName = "栅数";
            CellBatchRateDT.Columns[6].ColumnName = "单片功率";
            CellBatchRateDT.Columns[7].ColumnName = "实发数量";
            CellBatchRateDT.Columns[8].ColumnName = "封装片数";
            CellBatchRateDT.Columns[9].ColumnName = "来料";
            CellBatchRateDT.Columns[10].ColumnName = "串返修";
            CellBatchRateDT.Columns[11].ColumnName = "叠返修";
            CellBatchRateDT.Columns[12].ColumnName = "不良率";
            return ExportExcel(CellBatchRateDT, "CellBatchRate");
        }

        /// <summary>
        /// Export from begin, end and sales order, passed unchanged.
        /// </summary>
        [Route("VelriBexExcel")]
        [HttpPost]
        public FileContentResult VelriBexExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string saleorder = para[2];

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            System.Data.DataTable dt = service.VelriBexDT(bt, et, saleorder);
            // Unlike the other exports, these headers are upper-case English identifiers. They
            // still overwrite the query's names by position, so twenty-nine columns must be
            // present.
            dt.Columns[0].ColumnName = "TTIME";
            dt.Columns[1].ColumnName = "LOT_NUM";
            dt.Columns[2].ColumnName = "WORK_ORDER_NO";
            dt.Columns[3].ColumnName = "DEVICENUM";
            dt.Columns[4].ColumnName = "AMBIENTTEMP";
            dt.Columns[5].ColumnName = "INTENSITY";
            dt.Columns[6].ColumnName = "FF";
            dt.Columns[7].ColumnName = "EFF";
            dt.Columns[8].ColumnName = "PM";
            dt.Columns[9].ColumnName = "ISC";
            dt.Columns[10].ColumnName = "IPM";
            dt.Columns[11].ColumnName = "VOC";
            dt.Columns[12].ColumnName = "VPM";
            dt.Columns[13].ColumnName = "SENSORTEMP";
            dt.Columns[14].ColumnName = "VC_CELLEFF";
            dt.Columns[15].ColumnName = "DEC_CTM";
            dt.Columns[16].ColumnName = "RS";
            dt.Columns[17].ColumnName = "RSH";
            dt.Columns[18].ColumnName = "SUPPLIER_NAME";
            dt.Columns[19].ColumnName = "RESULT";
            dt.Columns[20].ColumnName = "TYPE";
            dt.Columns[21].ColumnName = "IV_TEST_KEY";
            dt.Columns[22].ColumnName = "PALLET_NO";
            dt.Columns[23].ColumnName = "PRO_LEVEL";
            dt.Columns[24].ColumnName = "CIR_NO";
            dt.Columns[25].ColumnName = "SALE_ORDER_NO";
            dt.Columns[26].ColumnName = "MODEL_NAME";
            dt.Columns[27].ColumnName = "CONTRACT_NO";
            dt.Columns[28].ColumnName = "CUSTOMER_NAME";
            return ExportExcel(dt, "VelriBex");
        }

        /// <summary>
        /// Repair export from begin, end, workshop and serial number, passed unchanged.
        /// </summary>
        [Route("RepairExcel")]
        [HttpPost]
        public FileContentResult RepairExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string workshop = para[2];
            string cmp_sn = para[3];

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // Twenty-four headers, covering the original and replacement cell details side by
            // side.
            System.Data.DataTable RepairDT = service.RepairDT(bt, et, workshop, cmp_sn);
            RepairDT.Columns[0].ColumnName = "订单号";
            RepairDT.Columns[1].ColumnName = "工单号";
            RepairDT.Columns[2].ColumnName = "组件序列号";
            RepairDT.Columns[3].ColumnName = "组件电池片数";
            RepairDT.Columns[4].ColumnName = "组件颜色";
            RepairDT.Columns[5].ColumnName = "原电池片料号";
            RepairDT.Columns[6].ColumnName = "原电池片厂家";
            RepairDT.Columns[7].ColumnName = "原电池片功率";
            RepairDT.Columns[8].ColumnName = "原电池片批号";
            RepairDT.Columns[9].ColumnName = "新电池片料号";
            RepairDT.Columns[10].ColumnName = "新电池片厂家";
            RepairDT.Columns[11].ColumnName = "新电池片功率";
            RepairDT.Columns[12].ColumnName = "新电池片批号";
            RepairDT.Columns[13].ColumnName = "不良站点";
            RepairDT.Columns[14].ColumnName = "不良项";
            RepairDT.Columns[15].ColumnName = "不良原因";
            RepairDT.Columns[16].ColumnName = "不良位置";
            RepairDT.Columns[17].ColumnName = "换片数量";
            RepairDT.Columns[18].ColumnName = "操作人";
            RepairDT.Columns[19].ColumnName = "操作人姓名";
            RepairDT.Columns[20].ColumnName = "备注";
            RepairDT.Columns[21].ColumnName = "分选时间";
            RepairDT.Columns[22].ColumnName = "焊接机";
            RepairDT.Columns[23].ColumnName = "叠层机";
            return ExportExcel(RepairDT, "Repair");
        }

        /// <summary>
        /// Receiving and stock-movement export. The items are read as begin, end, workshop,
        /// container and sales order.
        /// </summary>
        [Route("ReceivedAndDepositExcel")]
        [HttpPost]
        public FileContentResult ReceivedAndDepositExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string workshop = para[2];
            string containerno = para[3];
            string saleorder = para[4];

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // ReceivedAndDepositDT takes container before workshop, the reverse of the list order.
            System.Data.DataTable ReceivedAndDepositDT = service.ReceivedAndDepositDT(bt, et, containerno, workshop, saleorder);
            ReceivedAndDepositDT.Columns[0].ColumnName = "仓库";
            ReceivedAndDepositDT.Columns[1].ColumnName = "库位";
            ReceivedAndDepositDT.Columns[2].ColumnName = "订单号";
            ReceivedAndDepositDT.Columns[3].ColumnName = "柜号";
            ReceivedAndDepositDT.Columns[4].ColumnName = "铭牌类型";
            ReceivedAndDepositDT.Columns[5].ColumnName = "功率等级";
            ReceivedAndDepositDT.Columns[6].ColumnName = "组件等级";
            ReceivedAndDepositDT.Columns[7].ColumnName = "组件尺寸";
            ReceivedAndDepositDT.Columns[8].ColumnName = "接线盒类型";
            ReceivedAndDepositDT.Columns[9].ColumnName = "入库数量";
            ReceivedAndDepositDT.Columns[10].ColumnName = "移入数量";
            ReceivedAndDepositDT.Columns[11].ColumnName = "移出数量";
            ReceivedAndDepositDT.Columns[12].ColumnName = "退库数量";
            ReceivedAndDepositDT.Columns[13].ColumnName = "出货数量";
            return ExportExcel(ReceivedAndDepositDT, "ReceivedAndDeposit");
        }

        /// <summary>
        /// Shipment export from six items: begin, end, workshop, container, sales order and a
        /// whitespace-separated work-order list.
        /// </summary>
        [Route("ShipmentsReportssExcel")]
        [HttpPost]
        public FileContentResult ShipmentsReportssExcel(List<string> para)
        {
            String bt = para[0];
            String et = para[1];
            String workshop = para[2];
            String containerno = para[3];
            String saleorder = para[4];
            String workorder = para[5];
            // The work-order list is quoted like the pack-output lists. For example "W1 W2"
            // becomes 'W1','W2'.
            String selDatework_order = System.Text.RegularExpressions.Regex.Replace(workorder, @"\s", " ");
            String datework_order = "'" + selDatework_order.Replace("'", "''").Replace(" ", "','") + "'";

            if(workshop.ToUpper() == "NULL")
            {
                workshop = "";
            }
            // The begin time is cleared for both null and undefined in any case. The end time is
            // not checked and goes to the query as sent.
            if (bt.ToUpper() == "NULL" || bt.ToUpper() == "UNDEFINED")
            {
                bt = "";
            }
            if (containerno.ToUpper() == "NULL")
            {
                containerno = "";
            }
            if (datework_order.ToUpper() == "NULL")
            {
                datework_order = "";
            }
            if (saleorder.ToUpper() == "NULL")
            {
                saleorder = "";
            }

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();
            // The arguments go as begin, end, workshop, container, sales order and the quoted
            // work-order list.
            System.Data.DataTable ShipmentsReportDT = service.ShipmentsReportDT(bt, et, workshop, containerno, saleorder, datework_order);

            // Twenty headers, several of them bilingual with English units in brackets, since this
            // sheet carries pallet and IV data per serial number.
            ShipmentsReportDT.Columns[0].ColumnName = "发货时间";
            ShipmentsReportDT.Columns[1].ColumnName = "订单";
            ShipmentsReportDT.Columns[2].ColumnName = "车间号/Workshop";
            ShipmentsReportDT.Columns[3].ColumnName = "产品类型/Type";
            ShipmentsReportDT.Columns[4].ColumnName = "功率档/Pnom[W]";
            ShipmentsReportDT.Columns[5].ColumnName = "内部柜号/Internal Container";
            ShipmentsReportDT.Columns[6].ColumnName = "物流公司";
            ShipmentsReportDT.Columns[7].ColumnName = "提单号";
            ShipmentsReportDT.Columns[8].ColumnName = "集装箱号";
            ShipmentsReportDT.Columns[9].ColumnName = "集装箱锁号";
            ShipmentsReportDT.Columns[10].ColumnName = "包装时间";
            ShipmentsReportDT.Columns[11].ColumnName = "托号/Pallet No.";
            ShipmentsReportDT.Columns[12].ColumnName = "序列号S /N";
            ShipmentsReportDT.Columns[13].ColumnName = "开路电压Voc[V]";
            ShipmentsReportDT.Columns[14].ColumnName = "短路电流Isc[A]";
            ShipmentsReportDT.Columns[15].ColumnName = "工作电压Vmp[V]";
            ShipmentsReportDT.Columns[16].ColumnName = "工作电流Imp[A]";
            ShipmentsReportDT.Columns[17].ColumnName = "实测功率Pmp[W]";
            ShipmentsReportDT.Columns[18].ColumnName = "填充因子FF";
            ShipmentsReportDT.Columns[19].ColumnName = "电流档Current[A]";

            return ExportExcel(ShipmentsReportDT, "ShipmentsReports");
        }

        /// <summary>
        /// Pack capacity export from begin, end and electrode. Each is cleared when it reads null
        /// in any case.
        /// </summary>
        [Route("PackCapacityExcel")]
        [HttpPost]
        public FileContentResult PackCapacityExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string electrode = para[2];

            // The three checks below are identical. Adding another filter to this export means
            // adding its own check.
            if (bt.ToUpper() == "NULL")
            {
                bt = "";
            }
            if (et.ToUpper() == "NULL")
            {
                et = "";
            }
            if (electrode.ToUpper() == "NULL")
            {
                electrode = "";
            }

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // Eleven headers follow, including the lower and upper power bounds of each grade.
            System.Data.DataTable PackCapacityDT = service.PackCapacityDT(bt, et, electrode);
            PackCapacityDT.Columns[0].ColumnName = "车间";
            PackCapacityDT.Columns[1].ColumnName = "工单号";
            PackCapacityDT.Columns[2].ColumnName = "订单号";
            PackCapacityDT.Columns[3].ColumnName = "工单总数量";
            PackCapacityDT.Columns[4].ColumnName = "包装数量";
            PackCapacityDT.Columns[5].ColumnName = "功率档位";
            PackCapacityDT.Columns[6].ColumnName = "电流档位";
            PackCapacityDT.Columns[7].ColumnName = "等级";
            PackCapacityDT.Columns[8].ColumnName = "功率下限";
            PackCapacityDT.Columns[9].ColumnName = "功率上限";
            PackCapacityDT.Columns[10].ColumnName = "工单类型";

            return ExportExcel(PackCapacityDT, "PackCapacity");
        }

        /// <summary>
        /// Fragmentation export from begin, end, workshop and work order. All four are cleared when
        /// they read null in any case.
        /// </summary>
        [Route("FragmentationExcel")]
        [HttpPost]
        public FileContentResult FragmentationExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string workshop = para[2];
            string workorder = para[3];

            // The four null-to-empty checks run before the service is created, so the query only
            // ever sees empty strings for unused filters.
            if (bt.ToUpper() == "NULL")
            {
                bt = "";
            }
            if (et.ToUpper() == "NULL")
            {
                et = "";
            }
            if (workshop.ToUpper() == "NULL")
            {
                workshop = "";
            }
            if (workorder.ToUpper() == "NULL")
            {
                workorder = "";
            }

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // No renaming: the spreadsheet headers are the column names FragmentationDT returns.
            System.Data.DataTable FragmentationDT = service.FragmentationDT(et, bt, workshop, workorder);

            return ExportExcel(FragmentationDT, "Fragmentation");
        }

        /// <summary>
        /// Same four inputs and null handling as FragmentationExcel, feeding MoldingDT. The file is
        /// named OnceMoldingRate.
        /// </summary>
        [Route("MoldingExcel")]
        [HttpPost]
        public FileContentResult MoldingExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string workshop = para[2];
            string workorder = para[3];

            if (bt.ToUpper() == "NULL")
            {
                bt = "";
            }
            if (et.ToUpper() == "NULL")
            {
                et = "";
            }
            if (workshop.ToUpper() == "NULL")
            {
                workshop = "";
            }
            if (workorder.ToUpper() == "NULL")
            {
                workorder = "";
            }

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // No renaming; headers come straight from the query.
            System.Data.DataTable MoldingDT = service.MoldingDT(bt, et, workshop, workorder);

            return ExportExcel(MoldingDT, "OnceMoldingRate");
        }

        /// <summary>
        /// Data query export. Four items are passed unchanged and there is no renaming.
        /// </summary>
        [Route("DataQueryExcel")]
        [HttpPost]
        public FileContentResult DataQueryExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string selAllworkshop = para[2];
            string selAllworkorder = para[3];

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // The selAll names aside, these are plain strings from the posted list and are not
            // quoted or split here.
            System.Data.DataTable QueryDT = service.QueryDT(bt, et, selAllworkshop, selAllworkorder);

            return ExportExcel(QueryDT, "DataQuery");
        }

        /// <summary>
        /// Upshift rate export from begin, end and sales order, each cleared when it reads null in
        /// any case.
        /// </summary>
        [Route("UpshiftRateExcel")]
        [HttpPost]
        public FileContentResult UpshiftRateExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string saleorder = para[2];

            if (bt.ToUpper() == "NULL")
            {
                bt = "";
            }
            if (et.ToUpper() == "NULL")
            {
                et = "";
            }
            if (saleorder.ToUpper() == "NULL")
            {
                saleorder = "";
            }

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // Three headers only: standard power, power grade and quantity.
            System.Data.DataTable UpshiftDT = service.UpshiftDT(bt, et, saleorder);
            UpshiftDT.Columns[0].ColumnName = "标准功率";
            UpshiftDT.Columns[1].ColumnName = "功率等级";
            UpshiftDT.Columns[2].ColumnName = "数量";
            return ExportExcel(UpshiftDT, "UpshiftRate");
        }

        /// <summary>
        /// Stepper component export with the same three inputs and null handling as
        /// UpshiftRateExcel.
        /// </summary>
        [Route("StepperComponentsExcel")]
        [HttpPost]
        public FileContentResult StepperComponentsExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string saleorder = para[2];

            if (bt.ToUpper() == "NULL")
            {
                bt = "";
            }
            if (et.ToUpper() == "NULL")
            {
                et = "";
            }
            if (saleorder.ToUpper() == "NULL")
            {
                saleorder = "";
            }
            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // Five headers for serial number, line, position, time and error message.
            System.Data.DataTable StepperDT = service.StepperDT(bt, et, saleorder);
            StepperDT.Columns[0].ColumnName = "组件序列号";
            StepperDT.Columns[1].ColumnName = "线别";
            StepperDT.Columns[2].ColumnName = "位置";
            StepperDT.Columns[3].ColumnName = "时间";
            StepperDT.Columns[4].ColumnName = "错误信息";
            return ExportExcel(StepperDT, "StepperComponent");
        }

        /// <summary>
        /// Quality statistics export with the same three inputs and null handling. No renaming is
        /// applied.
        /// </summary>
        [Route("QualityStatisticsExcel")]
        [HttpPost]
        public FileContentResult QualityStatisticsExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string saleorder = para[2];

            if (bt.ToUpper() == "NULL")
            {
                bt = "";
            }
            if (et.ToUpper() == "NULL")
            {
                et = "";
            }
            if (saleorder.ToUpper() == "NULL")
            {
                saleorder = "";
            }

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // The headers are QualityDT's own column names.
            System.Data.DataTable QualityDT = service.QualityDT(bt, et, saleorder);
            return ExportExcel(QualityDT, "QualityStatistics");
        }

        /// <summary>
        /// Barcode reprint export from begin, end, work order and sales order. All four are cleared
        /// when they read null in any case.
        /// </summary>
        [Route("BarcodeReprintExcel")]
        [HttpPost]
        public FileContentResult BarcodeReprintExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string wo = para[2];
            string so = para[3];

            if (bt.ToUpper() == "NULL")
            {
                bt = "";
            }
            if (et.ToUpper() == "NULL")
            {
                et = "";
            }
            if (wo.ToUpper() == "NULL")
            {
                wo = "";
            }
            if (so.ToUpper() == "NULL")
            {
                so = "";
            }

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // Six headers for serial number, work order, reprint time, operator, machine and
            // reason.
            System.Data.DataTable ReprintDT = service.ReprintDT(bt, et, wo, so);
            ReprintDT.Columns[0].ColumnName = "序列号";
            ReprintDT.Columns[1].ColumnName = "工单号";
            ReprintDT.Columns[2].ColumnName = "补打时间";
            ReprintDT.Columns[3].ColumnName = "操作人";
            ReprintDT.Columns[4].ColumnName = "操作机台";
            ReprintDT.Columns[5].ColumnName = "补打原因";
            return ExportExcel(ReprintDT, "BarcodeReprint");
        }


        /// <summary>
        /// Daily pack completion export from begin, end and electrode, each cleared when it reads
        /// null in any case.
        /// </summary>
        [Route("DayPackCompleteExcel")]
        [HttpPost]
        public FileContentResult DayPackCompleteExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string electrode = para[2];

            if (bt.ToUpper() == "NULL")
            {
                bt = "";
            }
            if (et.ToUpper() == "NULL")
            {
                et = "";
            }
            if (electrode.ToUpper() == "NULL")
            {
                electrode = "";
            }

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // Six headers, ending with the completion rate column.
            System.Data.DataTable DayPackCompleteDT = service.DayPackCompleteDT(bt, et, electrode);
            DayPackCompleteDT.Columns[0].ColumnName = "车间";
            DayPackCompleteDT.Columns[1].ColumnName = "工单号";
            DayPackCompleteDT.Columns[2].ColumnName = "订单号";
            DayPackCompleteDT.Columns[3].ColumnName = "投产数量";
            DayPackCompleteDT.Columns[4].ColumnName = "包装数量";
            DayPackCompleteDT.Columns[5].ColumnName = "包装完工率";

            // The file prefix is PackCapacity, the same one PackCapacityExcel uses, so the two
            // downloads share a name on the same day.
            return ExportExcel(DayPackCompleteDT, "PackCapacity");
        }

        /// <summary>
        /// Unpacked component export from begin, end and workshop, each cleared when it reads null
        /// in any case.
        /// </summary>
        [Route("UnPackComponentExcel")]
        [HttpPost]
        public FileContentResult UnPackComponentExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string workshop = para[2];

            if (bt.ToUpper() == "NULL")
            {
                bt = "";
            }
            if (et.ToUpper() == "NULL")
            {
                et = "";
            }
            if (workshop.ToUpper() == "NULL")
            {
                workshop = "";
            }

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // Seven headers, the last being how long the module has been idle.
            System.Data.DataTable UnPackComponentDT = service.UnPackComponentDT(bt, et, workshop);
            UnPackComponentDT.Columns[0].ColumnName = "车间";
            UnPackComponentDT.Columns[1].ColumnName = "工单号";
            UnPackComponentDT.Columns[2].ColumnName = "订单号";
            UnPackComponentDT.Columns[3].ColumnName = "当前站点";
            UnPackComponentDT.Columns[4].ColumnName = "组件序列号";
            UnPackComponentDT.Columns[5].ColumnName = "生码时间";
            UnPackComponentDT.Columns[6].ColumnName = "呆滞时间";

            return ExportExcel(UnPackComponentDT, "UnPackComponent");
        }


        /// <summary>
        /// Material batch export from a single item, the material name.
        /// </summary>
        [Route("MaterialBatchNumberExcel")]
        [HttpPost]
        public FileContentResult MaterialBatchNumberExcel(List<string> para)
        {
            string MaterialName = para[0];

            // The name is cleared when it reads null in any case, so the query gets an empty
            // string for no filter.
            if (MaterialName.ToUpper() == "NULL")
            {
                MaterialName = "";
            }

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // The nine headers that follow match the layout MaterialLotExcel applies to
            // MaterialLotDT.
            System.Data.DataTable dt = service.MaterialBatchNumberDT(MaterialName);

            dt.Columns[0].ColumnName = "材料名称";
            dt.Columns[1].ColumnName = "母批次";
            dt.Columns[2].ColumnName = "子批次";
            dt.Columns[3].ColumnName = "子批次剩余数量";
            dt.Columns[4].ColumnName = "子批次原数量";
            dt.Columns[5].ColumnName = "母批次剩余数量";
            dt.Columns[6].ColumnName = "单位";
            dt.Columns[7].ColumnName = "厂商";
            dt.Columns[8].ColumnName = "规格";

            return ExportExcel(dt, "UnPackComponent");
        }

        /// <summary>
        /// Material lot export. Index 0 is a whitespace-separated category list, index 1 the mother
        /// batch and index 2 the sub-batch.
        /// </summary>
        [Route("MaterialLotExcel")]
        [HttpPost]
        public FileContentResult MaterialLotExcel(List<string> para)
        {
            string CategoriesInQuestion = para[0];

            string MotherBatchNumber = para[1];
 
            string SubunitBatch = para[2];

            // Checking for an empty category first keeps it as an empty string instead of the
            // two-apostrophe literal '' that the quoting would produce.
            string selCategoriesInQuestion = "";
            if (CategoriesInQuestion == "")
            {
                selCategoriesInQuestion = "";
            }
            else
            {
                // A non-empty category list is quoted item by item. For example "EVA Glass"
                // becomes 'EVA','Glass', and O'K becomes 'O''K'.
                String category = System.Text.RegularExpressions.Regex.Replace(CategoriesInQuestion, @"\s", " ");
                selCategoriesInQuestion = "'" + category.Replace("'", "''").Replace(" ", "','") + "'";
            }

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();
            // Only the category is rewritten; the mother and sub-batch values reach MaterialLotDT
            // exactly as posted.
            System.Data.DataTable dt = service.MaterialLotDT(selCategoriesInQuestion,MotherBatchNumber,SubunitBatch);

            dt.Columns[0].ColumnName = "材料名称";
            dt.Columns[1].ColumnName = "母批次";
            dt.Columns[2].ColumnName = "子批次";
            dt.Columns[3].ColumnName = "子批次剩余数量";
            dt.Columns[4].ColumnName = "子批次原数量";
            dt.Columns[5].ColumnName = "母批次剩余数量";
            dt.Columns[6].ColumnName = "单位";
            dt.Columns[7].ColumnName = "厂商";
            dt.Columns[8].ColumnName = "规格";

            return ExportExcel(dt, "MaterialLotReport");
        }

        /// <summary>
        /// CTM export from five items: lot, start, end, serial number and mod, all passed
        /// unchanged.
        /// </summary>
        [Route("CTMReportExcel")]
        [HttpPost]
        public FileContentResult CTMReportExcel(List<string> para)
        {
            string lotnum = para[0];

            string start = para[1];

            string end = para[2];

            string sn = para[3];

            string mod = para[4];

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // The order matches the list. The thirty headers that follow are placed by the icol++
            // counter.
            System.Data.DataTable dt = service.CTMReportDT(lotnum, start, end, sn, mod);

            // Each line takes the next column. Adding a column in the middle of the query means
            // inserting a header at the same position here.
            int icol = 0;
            dt.Columns[icol++].ColumnName = "测试时间";
            dt.Columns[icol++].ColumnName = "组建序列号";
            dt.Columns[icol++].ColumnName = "电池片厂家";
            dt.Columns[icol++].ColumnName = "电池效率";
            dt.Columns[icol++].ColumnName = "单片功率";
            dt.Columns[icol++].ColumnName = "理论功率";
            dt.Columns[icol++].ColumnName = "CTM";
            dt.Columns[icol++].ColumnName = "Pmax";
            dt.Columns[icol++].ColumnName = "Rsh";
            dt.Columns[icol++].ColumnName = "Rs";
            dt.Columns[icol++].ColumnName = "FF";
            dt.Columns[icol++].ColumnName = "Isc";
            dt.Columns[icol++].ColumnName = "Voc";
            dt.Columns[icol++].ColumnName = "Imax";
            dt.Columns[icol++].ColumnName = "Vmax";
            dt.Columns[icol++].ColumnName = "车间";
            dt.Columns[icol++].ColumnName = "机台";
            dt.Columns[icol++].ColumnName = "表面温度";
            dt.Columns[icol++].ColumnName = "环境温度";
            dt.Columns[icol++].ColumnName = "背板厚度";
            dt.Columns[icol++].ColumnName = "电池片厚度";
            dt.Columns[icol++].ColumnName = "电池规格";
            dt.Columns[icol++].ColumnName = "电池数量";
            dt.Columns[icol++].ColumnName = "组件颜色";
            dt.Columns[icol++].ColumnName = "eva厂商";
            dt.Columns[icol++].ColumnName = "背板厂商";
            dt.Columns[icol++].ColumnName = "玻璃厂商";
            dt.Columns[icol++].ColumnName = "焊带";
            dt.Columns[icol++].ColumnName = "电池片批号";
            dt.Columns[icol++].ColumnName = "接线盒批号";

            return ExportExcel(dt, "CTMReport");
        }

        /// <summary>
        /// Daily station capacity export from begin, end, workshop and work order. All four are
        /// cleared when they read null in any case.
        /// </summary>
        [Route("CurEverydayStationCapacityExcel")]
        [HttpPost]
        public FileContentResult CurEverydayStationCapacityExcel(List<string> para)
        {
            string bt = para[0];
            string et = para[1];
            string workshop = para[2];
            string wo = para[3];

            // These four checks run before the query, so empty strings, not null text, reach the
            // service.
            if (bt.ToUpper() == "NULL")
            {
                bt = "";
            }
            if (et.ToUpper() == "NULL")
            {
                et = "";
            }
            if (workshop.ToUpper() == "NULL")
            {
                workshop = "";
            }

            if (wo.ToUpper() == "NULL")
            {
                wo = "";
            }

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // CurEverydayStationCapacityDT receives begin, work order, end and workshop, in that
            // order.
            System.Data.DataTable CurEverydayStationCapacityDT = service.CurEverydayStationCapacityDT(bt, wo, et,  workshop);

            // The column count is taken after the query, so the loop below covers however many
            // columns this particular call returned.
            dynamic vss = CurEverydayStationCapacityDT.Columns.Count;
            CurEverydayStationCapacityDT.Columns[0].ColumnName = "车间";
            CurEverydayStationCapacityDT.Columns[1].ColumnName = "站点";
            CurEverydayStationCapacityDT.Columns[2].ColumnName = "机台";
            CurEverydayStationCapacityDT.Columns[3].ColumnName = "班次";
            // Only the first four columns get Chinese headers. From index 4 onward each column is
            // assigned its own current name, so those headers stay as the query produced them.
            for (Int32 icol = 4; icol < vss; icol++)
            {
                CurEverydayStationCapacityDT.Columns[icol].ColumnName = CurEverydayStationCapacityDT.Columns[icol].ColumnName;
            }
            return ExportExcel(CurEverydayStationCapacityDT, "UnPackComponent");
        }

        #region	StationNbrAndGoing
        /// <summary>
        /// Every segment is required here, with no defaults, so all seven must appear in the URL.
        /// Route value names match parameters case-insensitively, which lets {Workorder} bind to
        /// WorkOrder.
        /// </summary>
        [Route("StationNbrAndGoingExcel/{StartDateTime}/{EndDateTime}/{WorkShop}/{Station}/{Workorder}/{SaleOrder}/{WorkTime}")]
        [HttpGet]
        public FileContentResult StationNbrAndGoingExcel(string StartDateTime, string EndDateTime, string WorkShop, string Station, string WorkOrder, string SaleOrder, string WorkTime)
        {
            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // Each of the seven values is mapped from exactly "Null" to empty. That lets a client
            // fill a required slot without setting a filter.
            System.Data.DataTable StationNbrAndGoingDT = service.StationNbrAndGoingDT(StartDateTime == "Null" ? "" : StartDateTime, EndDateTime == "Null" ? "" : EndDateTime, WorkShop == "Null" ? "" : WorkShop, Station == "Null" ? "" : Station, WorkOrder == "Null" ? "" : WorkOrder, SaleOrder == "Null" ? "" : SaleOrder, WorkTime == "Null" ? "" : WorkTime);

            StationNbrAndGoingDT.Columns[0].ColumnName = "站点编码";
            StationNbrAndGoingDT.Columns[1].ColumnName = "站点";
            StationNbrAndGoingDT.Columns[2].ColumnName = "车间";
            StationNbrAndGoingDT.Columns[3].ColumnName = "过站数量";
            StationNbrAndGoingDT.Columns[4].ColumnName = "在制数量";

            return ExportExcel(StationNbrAndGoingDT, "StationNbrAndGoing");
        }

        #endregion
        #region	ShiftProductionDT
        /// <summary>
        /// Overload of the POST ShiftProductionExcel, told apart by its GET verb and route. type
        /// and mod are not route segments, so they bind from the query string or form. When absent
        /// they are null, and null is passed on because it does not equal "Null".
        /// </summary>
        [Route("ShiftProductionExcel/{WorkShop}/{StartDateTime}/{EndDateTime}/{Station}/{Workorder}")]
        [HttpGet]
        public FileContentResult ShiftProductionExcel(string WorkShop, string StartDateTime, string EndDateTime, string Station, string WorkOrder, string type, string mod)
        {
            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // ShiftProductionDT is called with workshop, start, end, station, work order, type and
            // mod.
            System.Data.DataTable ShiftProductionDT = service.ShiftProductionDT(WorkShop == "Null" ? "" : WorkShop, StartDateTime == "Null" ? "" : StartDateTime, EndDateTime == "Null" ? "" : EndDateTime, Station == "Null" ? "" : Station, WorkOrder == "Null" ? "" : WorkOrder, type == "Null" ? "" : type, mod == "Null" ? "" : mod);

            // Four headers: team code, team name, planned spec and quantity.
            ShiftProductionDT.Columns[0].ColumnName = "班组编号";
            ShiftProductionDT.Columns[1].ColumnName = "班组名称";
            ShiftProductionDT.Columns[2].ColumnName = "计划规格";
            ShiftProductionDT.Columns[3].ColumnName = "数量";

            return ExportExcel(ShiftProductionDT, "ShiftProduction");
        }

        #endregion
        #region	StationRuncardDT
        /// <summary>
        /// Eight required segments, the last being the work time. Each uses the "Null" placeholder
        /// when not set.
        /// </summary>
        [Route("StationDetailedExcel/{StartDateTime}/{EndDateTime}/{WorkShop}/{Station}/{Workorder}/{Machine}/{Saleorder}/{WorkTime}")]
        [HttpGet]
        public FileContentResult StationDetailedExcel(string StartDateTime, string EndDateTime, string WorkShop, string Station, string Workorder, string Machine, string Saleorder, string WorkTime)
        {
            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // The values reach StationDetailedDT in route order after the exact-case "Null"
            // mapping.
            System.Data.DataTable StationDetailedDT = service.StationDetailedDT(StartDateTime == "Null" ? "" : StartDateTime, EndDateTime == "Null" ? "" : EndDateTime, WorkShop == "Null" ? "" : WorkShop, Station == "Null" ? "" : Station, Workorder == "Null" ? "" : Workorder, Machine == "Null" ? "" : Machine, Saleorder == "Null" ? "" : Saleorder, WorkTime == "Null" ? "" : WorkTime);

            StationDetailedDT.Columns[0].ColumnName = "组件条码";
            StationDetailedDT.Columns[1].ColumnName = "工单号";
            StationDetailedDT.Columns[2].ColumnName = "过站机台";
            StationDetailedDT.Columns[3].ColumnName = "车间编码";
            StationDetailedDT.Columns[4].ColumnName = "站点编码";
            StationDetailedDT.Columns[5].ColumnName = "组件车间";
            StationDetailedDT.Columns[6].ColumnName = "EL等级";
            StationDetailedDT.Columns[7].ColumnName = "组件等级";
            StationDetailedDT.Columns[8].ColumnName = "过站时间";
            StationDetailedDT.Columns[9].ColumnName = "操作员工";
            StationDetailedDT.Columns[10].ColumnName = "组件状态";
            StationDetailedDT.Columns[11].ColumnName = "不良描述";

            return ExportExcel(StationDetailedDT, "StationDetailed");
        }

        #endregion
        #region test excel  测试excel
        /// <summary>
        /// Ignores the posted list and runs PackOutputQueryInfo with fixed literal arguments. The
        /// result is exported without renaming.
        /// </summary>
        [Route("testExcel")]
        [HttpPost]
        public FileContentResult testExcel(List<string> para)
        {
            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();

            // The literals fill the work list, container and pallet positions of
            // PackOutputQueryInfo, with empty strings for the remaining five.
            System.Data.DataTable PackOutputDT = service.PackOutputQueryInfo("", "2009-10-10", "2020-10-10", "", "", "", "", "");

            return ExportExcel(PackOutputDT, "PackOutputReport");
        }

        /// <summary>
        /// Variant of ExportExcel where the caller supplies the header array rather than having it
        /// read from the table's column names. The helper arguments and file naming are otherwise
        /// the same.
        /// </summary>
        public FileContentResult ExportExcel01(DataTable dt, string filename, string[] colname)
        {
            // The same empty string and false are passed as in ExportExcel; only the header source
            // differs.
            byte[] fileContents = SelvaNor.Common.ExcelExportHelper.ExportExcel(dt, "", false, colname);
            return File(fileContents, SelvaNor.Common.ExcelExportHelper.ExcelContentType, filename + DateTime.Now.ToString("yyyyMMdd") + ".xlsx");
        }
        #endregion test excel  测试excel

        #region ExportExcel
        /// <summary>
        /// Every export action in this controller ends here. Headers come from each column's
        /// current ColumnName in column order, which is why the actions rename columns before
        /// calling it.
        /// </summary>
        public FileContentResult ExportExcel(DataTable dt, string filename)
        {
            // Built fresh for each call from the table's column collection, so its length always
            // equals the number of columns in dt.
            List<string> columns = new List<string>();
            foreach (DataColumn c in dt.Columns)
            {
                columns.Add(c.ColumnName.ToString());
            }
            // The helper returns the whole workbook as a byte array. The response holds it in
            // memory in full, with no streaming.
            byte[] fileContents = SelvaNor.Common.ExcelExportHelper.ExportExcel(dt, "", false, columns.ToArray());

            // The download name is the prefix, then DateTime.Now as yyyyMMdd, then .xlsx. For
            // example, QCReport becomes QCReport followed by eight digits, and two exports on the
            // same server day get the same name.
            return File(fileContents, SelvaNor.Common.ExcelExportHelper.ExcelContentType, filename + DateTime.Now.ToString("yyyyMMdd") + ".xlsx");
        }

        #endregion

        /// <summary>
        /// Writes the table to a workbook on the server's D drive instead of returning it to the
        /// browser. The file name is str plus the current yyyyMMdd and .xlsx, so a second call on
        /// the same day replaces the first file.
        /// </summary>
        public void EXCEL(DataTable DT, string str)
        {
            // The path sits at the root of d:\, so str must be a valid file name fragment without
            // directory separators.
            FileInfo newFile = new FileInfo(@"d:\" + str + DateTime.Now.ToString("yyyyMMdd") + ".xlsx");
            if (newFile.Exists)
            {
                newFile.Delete();  // ensures we create a new workbook
                newFile = new FileInfo(@"d:\" + str + DateTime.Now.ToString("yyyyMMdd") + ".xlsx");
            }
            // EPPlus opened on a path that does not exist starts an empty workbook bound to that
            // path, and Save writes it there. The sheet is also named with str, so str must be
            // acceptable as a worksheet name too.
            using (ExcelPackage package = new ExcelPackage(newFile))
            {
                //添加worksheet  
                ExcelWorksheet worksheet = package.Workbook.Worksheets.Add(str);

                //add all the content data into sheet  
                int rows = DT.Rows.Count;
                // Row and column counts are read once; the table must not change while the loop
                // runs.
                int cols = DT.Columns.Count;
                // No header row is written. Table row i goes to sheet row i+1 and column j to
                // sheet column j+1, because EPPlus cells are 1-based.
                for (int i = 0; i < rows; i++)
                {
                    for (int j = 0; j < cols; j++)
                    {
                        // Every value is written through ToString, so numbers and dates land as
                        // text, and a DBNull cell becomes an empty string.
                        worksheet.Cells[i + 1, j + 1].Value = DT.Rows[i][j].ToString();
                    }
                }
                //save file  
                package.Save();
            }
        }

        /// <summary>
        /// Builds a typed DataTable from the public properties of the static type T, one column per
        /// property and one row per element. The collection is walked by Count and ElementAt more
        /// than once, so it must give the same items on each pass.
        /// </summary>
        public static DataTable ToDataTable<T>(IEnumerable<T> collection)
        {
            // Properties come from typeof(T), not from each element's runtime type. Extra
            // properties on derived types are therefore not exported.
            var props = typeof(T).GetProperties();
            var dt = new DataTable();
            // Nullable property types are unwrapped so the column can be typed. For example, an
            // int? Quantity becomes an Int32 column named Quantity, and a string Name stays a
            // String column.
            dt.Columns.AddRange(props.Select(p => new DataColumn(p.Name, Nullable.GetUnderlyingType(p.PropertyType) ?? p.PropertyType)).ToArray());
            // An empty collection skips the loop and returns a table that has columns but no rows.
            if (collection.Count() > 0)
            {
                // Each pass reads element i again through ElementAt, then collects its property
                // values in the same order as the columns were added.
                for (int i = 0; i < collection.Count(); i++)
                {
                    ArrayList tempList = new ArrayList();
                    foreach (PropertyInfo pi in props)
                    {
                        object obj = pi.GetValue(collection.ElementAt(i), null);
                        tempList.Add(obj);
                    }
                    object[] array = tempList.ToArray();
                    // With no primary key on the table, LoadDataRow always adds a new row. Passing
                    // true accepts changes, so every row ends in the Unchanged state.
                    dt.LoadDataRow(array, true);
                }
            }
            return dt;
        }


        #region datatable转List
        /// <summary>
        /// datatable转List
        /// </summary>
        /// <typeparam name="TResult">类型</typeparam>
        /// <param name="dt">DataTable</param>
        /// <returns></returns>
        public static List<TResult> ToList<TResult>(DataTable dt) where TResult : class, new()
        {
            //创建一个属性的列表
            List<PropertyInfo> prlist = new List<PropertyInfo>();
            //获取TResult的类型实例  反射的入口

            Type t = typeof(TResult);

            //获得TResult 的所有的Public 属性 并找出TResult属性和DataTable的列名称相同的属性(PropertyInfo) 并加入到属性列表 
            Array.ForEach<PropertyInfo>(t.GetProperties(), p => { if (dt.Columns.IndexOf(p.Name) != -1) prlist.Add(p); });

            //创建返回的集合
            List<TResult> oblist = new List<TResult>();

            // Only properties whose names match a column are filled, and a DBNull cell is skipped
            // so that property keeps its default value. Values are assigned without conversion, so
            // an Int64 column feeding an int property makes SetValue throw ArgumentException.
            foreach (DataRow row in dt.Rows)
            {
                //创建TResult的实例
                TResult ob = new TResult();
                //找到对应的数据  并赋值
                prlist.ForEach(p => { if (row[p.Name] != DBNull.Value) p.SetValue(ob, row[p.Name], null); });
                //放入到返回的集合中.
                oblist.Add(ob);
            }
            // An empty table gives an empty list, not null.
            return oblist;
        }

        #endregion

        /// <summary>
        /// IEnumerable对象转换为DataTable
        /// </summary>
        public static DataTable ToDataTable(IEnumerable list)
        {
            //创建属性的集合    
            List<PropertyInfo> pList = new List<PropertyInfo>();
            //获得反射的入口    
            Type type = list.AsQueryable().ElementType;
            // The element type comes from AsQueryable, which needs the sequence to implement
            // IEnumerable<T> for some T. A plain non-generic collection such as an ArrayList makes
            // it throw ArgumentException.
            DataTable dt = new DataTable();
            //把所有的public属性加入到集合 并添加DataTable的列    
            Array.ForEach<PropertyInfo>(type.GetProperties(), p => { pList.Add(p); dt.Columns.Add(p.Name, Nullable.GetUnderlyingType(p.PropertyType) ?? p.PropertyType); });
            // Each item becomes one row left in the Added state, unlike the generic overload,
            // which accepts changes. A null property value is stored as DBNull.Value so the typed
            // column takes it.
            foreach (var item in list)
            {
                //创建一个DataRow实例    
                DataRow row = dt.NewRow();
                //给row 赋值    
                pList.ForEach(p => row[p.Name] = p.GetValue(item, null) ?? DBNull.Value);
                //加入到DataTable    
                dt.Rows.Add(row);
            }
            // Columns are typed with the unwrapped nullable type, as in the generic overload, so
            // both produce the same schema for the same class.
            return dt;
        }

        /// <summary>
        /// Pressure-resistance export. The items are read as the product code at index 0, then
        /// begin and end time.
        /// </summary>
        [Route("PressureResistantExcel")]
        [HttpPost]
        public FileContentResult PressureResistantExcel(List<string> para)
        {
            string codestr = para[0];
            string bt = para[1];
            string et = para[2];
            // Only the product code is cleared, when it reads null in any case. The two time
            // bounds go to the query as sent.
            if (codestr.ToUpper() == "NULL")
            {
                codestr = "";
            }

            SelvaNor.BLL.ReportService service = new SelvaNor.BLL.ReportService();
            // PressureResistantInfo receives code, begin and end in list order.
            System.Data.DataTable PressureResistantdt = service.PressureResistantInfo(codestr, bt, et);

            // Eleven headers placed by the icol++ counter, ending with the finish time of each
            // test step.
            Int32 icol = 0;
            PressureResistantdt.Columns[icol++].ColumnName = "产品条码";
            PressureResistantdt.Columns[icol++].ColumnName = "位号";
            PressureResistantdt.Columns[icol++].ColumnName = "步号";
            PressureResistantdt.Columns[icol++].ColumnName = "用户Id";
            PressureResistantdt.Columns[icol++].ColumnName = "模式名称";
            PressureResistantdt.Columns[icol++].ColumnName = "源值";
            PressureResistantdt.Columns[icol++].ColumnName = "读值1";
            PressureResistantdt.Columns[icol++].ColumnName = "上限";
            PressureResistantdt.Columns[icol++].ColumnName = "读值2";
            PressureResistantdt.Columns[icol++].ColumnName = "耗时";
            PressureResistantdt.Columns[icol++].ColumnName = "结束时间";
            
            return ExportExcel(PressureResistantdt, "PressureResistantReport");
        }

    }

}
