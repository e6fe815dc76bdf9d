/*
 * Seeds a self-contained set of MES and warehouse rows once, in the static constructor. Each test
 * then posts to one report route through WarehouseJobTests.RouteAnswer, or calls a
 * ReportController export and opens the returned workbook with EPPlus. The seed is a workshop,
 * three stations, a work order with five modules, day and night station visits, welding defects,
 * cell lots, EL passes and a QC hold. Every expected number follows from those rows, so changing
 * any insert means re-deriving the asserts. A few tests add rows of their own, under names derived
 * from Run, so they do not disturb the shared seed.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using Newtonsoft.Json.Linq;
using OfficeOpenXml;
using Xunit;

namespace Warehouse.Tests
{
    /// <summary>
    /// The report jobs through the site's Web API routes and the Excel exports of ReportController, served
    /// in memory, against the database servers that web/db/servers.sh starts. The rows are entered once, in
    /// a workshop, work order and stations of their own, so each report is asked for this run's rows only.
    /// </summary>
    public class ReportJobTests
    {
        /// <summary>
        /// The format is day, hour, minute, second and millisecond. Two runs at the same time on
        /// the same day of different months would produce the same suffix.
        /// </summary>
        private static readonly string Run = DateTime.Now.ToString("ddHHmmssfff");
        private static readonly string Area = "A" + Run, Wo = "WO" + Run, So = "SO" + Run, Weld = "HJ" + Run, Part = "CELL" + Run;
        /// <summary>
        /// Sn[0] to Sn[4] are "R&lt;Run&gt;-1" to "R&lt;Run&gt;-5"; later comments call them the
        /// first to fifth modules.
        /// </summary>
        private static readonly string[] Sn = Enumerable.Range(1, 5).Select(i => "R" + Run + "-" + i).ToArray();
        /// <summary>
        /// Read back after seeding, because the shift rows may already exist with descriptions from
        /// an earlier run.
        /// </summary>
        private static readonly string Day, Night;

        static ReportJobTests()
        {
            // Each shift type is inserted only when absent, since df_shift_type is not scoped to
            // this run.
            foreach (var s in new[] { new object[] { 1, "白班" }, new object[] { 2, "夜班" } })
                Sql("insert into mes_main.dbo.df_shift_type(shift_type,descriptions) select @p0,@p1 where not exists (select 1 from mes_main.dbo.df_shift_type where shift_type = @p0)", s);
            Day = (string)Sql("select descriptions from mes_main.dbo.df_shift_type where shift_type = 1");
            Night = (string)Sql("select descriptions from mes_main.dbo.df_shift_type where shift_type = 2");
            Sql("insert into mes_main.dbo.df_areas(area_code,descriptions) values (@p0,@p0)", Area);
            // The stations take process codes M10, M15 and N30 on line L1, all in this run's
            // workshop.
            foreach (var w in new[] { new[] { Weld, "M10" }, new[] { "DC" + Run, "M15" }, new[] { "CY" + Run, "N30" } })
                Sql("insert into mes_main.dbo.config_workstation(wks_id,wks_desc,area_code,line_id,process_code) values (@p0,@p0,@p1,'L1',@p2)", w[0], Area, w[1]);
            Sql("insert into mes_main.dbo.wo_mfg(workorder,area_code,product_code,sale_order,customer,wo_status,plan_qty,sn_qty,cell_qty,mod_type) values (@p0,@p1,'P1',@p2,'C1','O',5,5,'60','M1')", Wo, Area, So);
            // Five modules: two packed on a pallet in stock, one at full inspection, one scrapped, one welded.
            string pallet = "PL" + Run;
            // The first two modules get process P10, grade A and the pallet. The fourth gets
            // status S. The third, fourth and fifth get grade B and no pallet.
            for (int i = 0; i < 5; i++)
                Sql("insert into mes_main.dbo.assembly_status(serial_nbr,workorder,product_code,area_code,process_code,wks_visit_date,serial_status,final_grade,pallet_nbr) values (@p0,@p1,'P1',@p2,@p3,'2020-03-10 12:00',@p4,@p5,@p6)",
                    Sn[i], Wo, Area, i < 2 ? "P10" : "M10", i == 3 ? "S" : "N", i < 2 ? "A" : "B", i < 2 ? pallet : null);
            // The pallet holds two modules.
            Sql("insert into mes_main.dbo.pack_pallets(pallet_nbr,workorder,product_code,pallet_qty,power_grade) values (@p0,@p1,'P1',2,300)", pallet, Wo);
            object stock = Sql("insert into wh.dbo.tstock(name,type) values (@p0,'1') returning id", "ST" + Run);
            object location = Sql("insert into wh.dbo.tstoragelocation(locationname,stockid) values (@p0,@p1) returning id", "K" + Run, stock);
            // A stock-in log with status 2 on the 12th is what puts the pallet's two modules in
            // stock.
            Sql("insert into wh.dbo.tstockinlog(palletno,storagelocationid,status,createtime) values (@p0,@p1,2,'2020-03-12')", pallet, location);
            // Welding: two modules on the day shift of the 10th, two on its night shift (one after midnight),
            // one on the next day shift; layup and lamination take fewer.
            Visit(0, Weld, "2020-03-10 09:00", 1); Visit(1, Weld, "2020-03-10 09:10", 1); Visit(2, Weld, "2020-03-10 21:00", 2);
            // All five modules visit M10. Three visit the M15 station and one visits N30, which
            // gives the 5, 3 and 1 step counts.
            Visit(3, Weld, "2020-03-11 02:00", 2); Visit(4, Weld, "2020-03-11 09:00", 1);
            Visit(0, "DC" + Run, "2020-03-10 10:00", 1); Visit(1, "DC" + Run, "2020-03-10 10:10", 1); Visit(2, "DC" + Run, "2020-03-10 22:00", 2);
            Visit(0, "CY" + Run, "2020-03-10 11:00", 1);
            // Broken cells at welding: 2 on the 10th, 1 on the 11th.
            Sql("insert into mes_main.dbo.defects(serial_nbr,wks_id,create_date,process_code,defect_cell_qty) values (@p0,@p1,'2020-03-10 21:30','M10',2)", Sn[2], Weld);
            Sql("insert into mes_main.dbo.defects(serial_nbr,wks_id,create_date,process_code,defect_cell_qty,position,remark) values (@p0,@p1,'2020-03-11 02:30','M10',1,'B6','隐裂')", Sn[3], Weld);
            // The cell part: bill of materials, issue, two lots, and three modules built from the first.
            Sql("insert into mes_level4_iface.dbo.master_part(bom_part_nbr,part_type,descriptions) values (@p0,'CELL','cell')", Part);
            // The bill of materials calls for 60 cells per module, with a loss ratio of 0.01.
            Sql("insert into mes_main.dbo.config_bom_mfg(workorder,bom_part_nbr,uom,serial_requirement,lost_ratio) values (@p0,@p1,'PCS',60,0.01)", Wo, Part);
            Sql("insert into mes_main.dbo.wo_material_issue(wo_schedule_nbr,bom_part_nbr,issue_qty,uom) values (@p0,@p1,400,'PCS')", Wo, Part);
            // The two lots hold 300 and 100 cells, with 50 and 100 left, so 150 remain in all.
            Sql("insert into mes_main.dbo.pack_material_lot(lot_nbr,lot_qty,part_nbr,supplier_code,workorder,lot_qty_remaining) values (@p0,300,@p1,'SUP',@p2,50)", "L1" + Run, Part, Wo);
            Sql("insert into mes_main.dbo.pack_material_lot(lot_nbr,lot_qty,part_nbr,supplier_code,workorder,lot_qty_remaining) values (@p0,100,@p1,'SUP',@p2,100)", "L2" + Run, Part, Wo);
            for (int i = 0; i < 3; i++)
                Sql("insert into mes_main.dbo.trace_componnet_lot(serial_nbr,wks_id,part_type,part_nbr,supplier_code,lot_nbr) values (@p0,@p1,'CELL',@p2,'SUP',@p3)", Sn[i], Weld, Part, "L1" + Run);
            // Once-molding: the first three modules pass EL after welding; the third is held by QC.
            for (int i = 0; i < 3; i++)
                Sql("insert into mes_level2_iface.dbo.el(serial_nbr,wks_id,wks_visit_date,process_code) values (@p0,'EL1','2020-03-10 23:00','QEL')", Sn[i]);
            Sql("insert into mes_main.dbo.qc_visit(serial_nbr,visit_type) values (@p0,'H')", Sn[2]);
        }

        private static void Visit(int module, string wks, string time, int shift)
        {
            // The visit time is parsed to a DateTime before being passed, so the column receives a
            // typed value rather than text.
            Sql("insert into mes_main.dbo.trace_workstation_visit(serial_nbr,wks_id,wks_visit_date,shift_type,operator) values (@p0,@p1,@p2,@p3,'op')", Sn[module], wks, DateTime.Parse(time), shift);
        }

        private static object Sql(string sql, params object[] values) => WarehouseJobTests.Sql(sql, values);

        private static JToken Post(string route, object body) => WarehouseJobTests.RouteAnswer(route, body);

        [Fact]
        public void Shift_production_counts_the_modules_of_each_shift_in_the_range()
        {
            // The night shift of the 10th runs past midnight: its 02:00 visit belongs to it; the next day shift does not.
            JToken rows = Post("ShiftProduction/ShiftProduction", new { workshop = Area, begintime = "2020-03-10 08:00", endtime = "2020-03-11 08:00", station = "", workorder = "", type = "", mod = "" });
            // The range runs from 08:00 on the 10th to 08:00 on the 11th. The day shift has 09:00
            // and 09:10 (2), and the night shift has 21:00 and 02:00 (2). The 09:00 visit on the
            // 11th falls outside the range.
            Assert.Equal(new[] { "1:2", "2:2" }, rows.Select(r => (int)r["shift_type"] + ":" + (int)r["qty"]));

            // Over two full days, filtered to M10 and type M1, the day shift gains the 11th's
            // 09:00 visit, giving 3 against the night shift's 2.
            JToken welding = Post("ShiftProduction/ShiftProduction", new { workshop = Area, begintime = "2020-03-10 00:00", endtime = "2020-03-12 00:00", station = "M10", workorder = Wo, type = "M1", mod = "" });
            Assert.Equal(new[] { "1:3", "2:2" }, welding.Select(r => (int)r["shift_type"] + ":" + (int)r["qty"]));
        }

        [Fact]
        public void Batch_rate_counts_each_step_the_stock_in_and_the_scrap_of_a_work_order()
        {
            JObject row = (JObject)Post("BatchRate/BatchRate", new { sale_order = "", workorder = Wo, workshop = "" }).Single();
            // The counts are plan 5, all 5 welded, 3 at the M15 station, 1 at N30, 2 in stock, 1
            // scrapped (status S) and 2 packed. The rate 40.00 equals 2 out of the plan of 5.
            Assert.Equal(new[] { 5, 5, 3, 1, 2, 1, 2 }, new[] { "plan_qty", "hj", "dc", "cy", "rk", "bf", "bz" }.Select(k => (int)row[k]));
            Assert.Equal(40.00m, (decimal)row["rate"]);

            // The workshop filter narrows to the work order's area; another area has none of it.
            Assert.Single(Post("BatchRate/BatchRate", new { sale_order = So, workorder = "", workshop = Area }));
            // The workshop "X"+Run has no work orders, so the same sales order returns nothing.
            Assert.Empty(Post("BatchRate/BatchRate", new { sale_order = So, workorder = "", workshop = "X" + Run }));
        }

        [Fact]
        public void Fragmentation_rate_is_broken_cells_per_thousand_welded_by_day()
        {
            JToken rows = Post("FragmentationRate/FragmentationRate", new { machine = "", workshop = Area, bt = "2020-03-10", et = "2020-03-12" });
            // The 10th has 3 welded modules, 180 cells at 60 each, and 2 broken, so 2/180*1000 =
            // 11.11. The 11th has 2 modules, 120 cells and 1 broken, so 1/120*1000 = 8.33. Days
            // here are calendar days, not shift days.
            Assert.Equal(new[] { "2020-03-10 3 180 2 11.11", "2020-03-11 2 120 1 8.33" },
                rows.Select(r => string.Join(" ", (string)r["YYMMDD"], (int)r["modules"], (int)r["cells"], (int)r["broken"], ((decimal)r["rate"]).ToString("0.00"))));
        }

        [Fact]
        public void Daily_station_capacity_puts_each_visit_in_its_calendar_day_and_shift()
        {
            JToken rows = Post("CurEverydayStationCapacity/CurEverydayStationCapacity", new { workshop = Area, station = "M10", year = "2020", month = "3" });
            Assert.Equal(2, rows.Count());
            JToken day = rows.Single(r => (string)r["shift"] == Day), night = rows.Single(r => (string)r["shift"] == Night);
            // The 02:00 night visit counts on the 11th, its calendar day, whereas shift production
            // counts it with the night that began on the 10th.
            Assert.Equal(new[] { 2, 1 }, new[] { (int)day["10"], (int)day["11"] });
            Assert.Equal(new[] { 1, 1 }, new[] { (int)night["10"], (int)night["11"] });
            // March has 31 day columns, counted as the properties whose names parse as integers.
            Assert.Equal(31, ((JObject)day).Properties().Count(p => int.TryParse(p.Name, out _)));
        }

        [Fact]
        public void Data_query_lists_the_modules_asked_for_or_all_of_the_work_order()
        {
            // Empty text lists all five of the work order, compared in serial order.
            Assert.Equal(Sn.OrderBy(s => s), Post("DataQuery/DataQuery", new { wo = Wo, bt = "", et = "", text = "" }).Select(r => (string)r["serial_nbr"]));
            // Serials given one per line come back in serial order, not in the order they were
            // entered.
            Assert.Equal(new[] { Sn[0], Sn[2] }, Post("DataQuery/DataQuery", new { wo = Wo, bt = "", et = "", text = Sn[2] + "\n" + Sn[0] }).Select(r => (string)r["serial_nbr"]));
        }

        [Fact]
        public void Station_lot_listing_gives_a_station_header_then_its_modules_of_the_shift()
        {
            // The header row's blank columns stand for the datetime and number columns below them.
            JToken rows = Post("EveryStationLotInfo/Station_capacity", new { StartDTFlg = "Y", StartDateTime = "2020-03-10", EndDTFlg = "Y", EndDateTime = "2020-03-12", WorkShop = Area, Banci = Night, Station = "M10" });
            // The first row is the station header, marked "+", and the welding station's module
            // rows follow it.
            Assert.Equal("+", (string)rows[0]["EX"]);
            Assert.Equal(new[] { "焊接", "焊接", "焊接" }, rows.Select(r => (string)r["站点"]));
            // The night-shift welds are the third module (21:00 on the 10th) and the fourth (02:00
            // on the 11th).
            Assert.Equal(new[] { Sn[2], Sn[3] }, rows.Skip(1).Select(r => (string)r["序列号"]).OrderBy(s => s));
            Assert.All(rows.Skip(1), r => Assert.Equal(Night, (string)r["班次"]));
        }

        [Fact]
        public void Station_lot_listing_filters_packed_modules_by_workshop_work_order_shift_and_serial()
        {
            // Two pallets of a packing station in a workshop of its own: the night one holds two modules.
            string area = "B" + Run, wks = "BZ" + Run, wo = "WP" + Run;
            Sql("insert into mes_main.dbo.config_workstation(wks_id,wks_desc,area_code,line_id,process_code) values (@p0,@p0,@p1,'L1','P10')", wks, area);
            for (int p = 0; p < 2; p++)
                Sql("insert into mes_main.dbo.pack_pallets(pallet_nbr,wks_id,workorder,pallet_status,shift_type) values (@p0,@p1,@p2,1,@p3)", "PB" + p + Run, wks, wo, 2 - p);
            for (int i = 0; i < 3; i++)
                Sql("insert into mes_main.dbo.assembly_status(serial_nbr,workorder,pallet_nbr,pack_date) values (@p0,@p1,@p2,'2020-03-10 22:00')", "P" + Run + "-" + i, wo, "PB" + (i / 2) + Run);
            var filter = new { StartDTFlg = "Y", StartDateTime = "2020-03-10", EndDTFlg = "Y", EndDateTime = "2020-03-12", WorkShop = area, WorkOrder = wo, Banci = Night, Station = "P100" };
            JToken rows = Post("EveryStationLotInfo/Station_capacity", filter);
            // Only the two modules of the night pallet pass the shift filter.
            Assert.Equal(new[] { "P" + Run + "-0", "P" + Run + "-1" }, rows.Skip(1).Select(r => (string)r["序列号"]).OrderBy(s => s));

            // The full listing: nine station headers, and only the packed modules of the filter.
            rows = Post("YieldByStationAndEqp/Station_capacity", new { filter.StartDTFlg, filter.StartDateTime, filter.EndDTFlg, filter.EndDateTime, WorkShop = area, WorkOrder = wo, ModuleID = "P" + Run + "-2" });
            Assert.Equal(9, rows.Count(r => (string)r["EX"] == "+"));
            // Only one non-header row remains: the named module under the packing station.
            Assert.Equal("包装 P" + Run + "-2", string.Join(";", rows.Where(r => (string)r["EX"] != "+").Select(r => r["站点"] + " " + r["序列号"])));
        }

        [Fact]
        public void Once_molding_rate_pivots_passes_and_good_modules_per_day()
        {
            // The answer is an array whose first element carries the pivoted rows under "data".
            JToken wks = Post("OnceMoldingRate/OnceMoldingRate", new { machine = Weld, workshop = Area, bt = "2020-03-10", et = "2020-03-12" })[0]["data"];
            // The day shift welded the first two modules on the 10th, and both passed EL, so the
            // rate is 100%. The night shift welded the third module on the 10th, and it passed EL
            // but is held by QC, so it has 0 good and 0%.
            Assert.Equal(new[] { "1 2 2 100%", "2 1 0 0%" }, wks.OrderBy(r => (int)r["shift_type"])
                .Select(r => string.Join(" ", (int)r["shift_type"], (int)r["2020-03-10过站数"], (int)r["2020-03-10良品数"], (string)r["2020-03-10良品率"])));

            // No module in the range: no day columns to pivot, and no rows.
            Assert.Empty(Post("OnceMoldingRate/OnceMoldingRate", new { machine = Weld, workshop = Area, bt = "2020-04-01", et = "2020-04-02" })[0]["data"]);
        }

        [Fact]
        public void Line_positions_and_shift_production_exports_hold_the_report_headings_and_rows()
        {
            var result = new Warehouse.Controllers.Report.ReportController().LinePositionsExcel(new List<string> { So, Wo });
            Assert.Equal(SelvaNor.Common.ExcelExportHelper.ExcelContentType, result.ContentType);
            using (var package = new ExcelPackage(new MemoryStream(result.FileContents)))
            {
                ExcelWorksheet sheet = package.Workbook.Worksheets.First();
                // The sheet has a heading row and one data row.
                Assert.Equal(2, sheet.Dimension.End.Row);
                // 300 is 5 x 60, 3 is 1% of 300, and 303 is their sum. -97 is 303 less 400, and 70
                // matches 400 issued less 150 left less 3 x 60 in built modules. The same column
                // list picks out both the headings and the values.
                Assert.Equal(new object[] { "订单号", "组件数量", "工单", "料号", "核定用量", "损耗用量", "标准用量", "仓库实发量", "产线领用量", "订单结余量", "超出/结约", "报废物料" },
                    new[] { 1, 2, 3, 6, 9, 11, 12, 13, 14, 15, 16, 17 }.Select(c => sheet.Cells[1, c].Value));
                // 5 modules x 60 cells, 1% loss; 400 issued, lots of 300 + 100 with 150 left; 3 modules built.
                Assert.Equal(new[] { So, "5", Wo, Part, "300", "3", "303", "400", "400", "150", "-97", "70" },
                    new[] { 1, 2, 3, 6, 9, 11, 12, 13, 14, 15, 16, 17 }.Select(c => sheet.Cells[2, c].Value is double d ? d.ToString("0.##", CultureInfo.InvariantCulture) : (string)sheet.Cells[2, c].Value));
            }

            // Grade B among the modules that passed station M15: the third; the fourth and fifth were only welded.
            result = new Warehouse.Controllers.Report.ReportController().ShiftProductionExcel(new List<string> { Area, "M1", "B", "M15", "Null", So });
            using (var package = new ExcelPackage(new MemoryStream(result.FileContents)))
            {
                ExcelWorksheet sheet = package.Workbook.Worksheets.First();
                // The sheet has one data row across 32 columns, holding only the third module.
                Assert.Equal(new[] { 2, 32 }, new[] { sheet.Dimension.End.Row, sheet.Dimension.End.Column });
                Assert.Equal(new object[] { "组件序列号", Sn[2], "最终等级", "B", "托盘状态" }, new[] { sheet.Cells[1, 6], sheet.Cells[2, 6], sheet.Cells[1, 14], sheet.Cells[2, 14], sheet.Cells[1, 32] }.Select(c => c.Value));
            }
        }

        [Fact]
        public void Work_order_finish_status_and_stepper_exports_count_the_steps_and_list_the_defects()
        {
            // Framing (M45) by the first two modules, cleaning (N50) by the first; layup (M15) by three (seeded).
            foreach (var w in new[] { new[] { "ZK" + Run, "M45" }, new[] { "QX" + Run, "N50" } })
                Sql("insert into mes_main.dbo.config_workstation(wks_id,wks_desc,area_code,line_id,process_code) values (@p0,@p0,@p1,'L1',@p2)", w[0], Area, w[1]);
            Visit(0, "ZK" + Run, "2020-05-01 09:00", 1); Visit(1, "ZK" + Run, "2020-05-01 09:10", 1); Visit(0, "QX" + Run, "2020-05-01 10:00", 1);
            // Reads the first sheet's data rows from row 2 on. Doubles become invariant strings,
            // and other values are kept as they are.
            Func<byte[], object[][]> rows = x => { using (var p = new ExcelPackage(new MemoryStream(x))) { ExcelWorksheet s = p.Workbook.Worksheets.First();
                return Enumerable.Range(2, s.Dimension.End.Row - 1).Select(r => Enumerable.Range(1, s.Dimension.End.Column).Select(k => s.Cells[r, k].Value is double d ? d.ToString(CultureInfo.InvariantCulture) : s.Cells[r, k].Value).ToArray()).ToArray(); } };

            // Customer, sales order, work order, plan, layup (M15), framing, cleaning and the final grades counted.
            object[] wo = rows(new Warehouse.Controllers.Report.ReportController().WOFinishStatusExcel(new List<string> { "Null", "Null", "Null", Wo, "Null" }).FileContents).Single();
            // The indexes are zero-based, so wo[2] is column 3. The plan is 5, and the M15, M45
            // and N50 steps are 3, 2 and 1. The grades come from the two A and three B modules.
            Assert.Equal(new object[] { "C1", So, Wo, "5", "3", "2", "1", "A:2 B:3" }, new[] { 2, 3, 4, 7, 8, 9, 10, 13 }.Select(i => wo[i]));

            // The sales order's defects from the 11th on: the fourth module's, at welding line L1.
            object[][] stepper = rows(new Warehouse.Controllers.Report.ReportController().StepperComponentsExcel(new List<string> { "2020-03-11", "2020-03-12", So }).FileContents);
            // The third module's defect on the 10th is before the start of the range, so only the
            // fourth's remains. L1 is its station's line.
            Assert.Equal(new object[] { Sn[3], "L1", "B6", "2020-03-11 02:30:00", "隐裂" }, stepper.Single());
        }

        [Fact]
        public void Barcode_quality_rate_counts_the_stations_good_other_defective_and_held_modules()
        {
            // All five were welded (M10): two of grade A, a defect at welding on the third and fourth, the third held by QC.
            string[] keys = { "station_qty", "good_rate", "优质数", "非优质数", "不良数", "不良率", "扣留数", "scrap" };
            JObject row = (JObject)Post("BarCodeAndQualityRate/BarCodeAndQualityRate", new { sale_order = So, workorder = Wo, station = "M10" }).Single();
            // In key order: 5 welded, 40% good (2 of 5 grade A), 2 grade A, 3 others, 2 with
            // welding defects, a 40% defect rate, 1 held by QC and 1 scrapped.
            Assert.Equal(new[] { 5m, 40m, 2m, 3m, 2m, 40m, 1m, 1m }, keys.Select(k => (decimal)row[k]));
            byte[] file = new Warehouse.Controllers.Report.ReportController().BarCodeAndQualityRateExcel(new List<string> { Wo, So, "M10" }).FileContents;
            using (var package = new ExcelPackage(new MemoryStream(file)))
                Assert.Equal(new object[] { 5d, 40d, 2d, 3d, 2d, 40d, 1d, 1d }, Enumerable.Range(7, 8).Select(c => package.Workbook.Worksheets.First().Cells[2, c].Value));
            // A work order with no rows still gives the headings, and only them.
            file = new Warehouse.Controllers.Report.ReportController().BarCodeAndQualityRateExcel(new List<string> { "none" + Run, So, "M10" }).FileContents;
            using (var package = new ExcelPackage(new MemoryStream(file)))
                Assert.Equal(new object[] { "优质数", "非优质数", "不良数", "不良率", "扣留数", "报废", null }, Enumerable.Range(9, 6).Select(c => package.Workbook.Worksheets.First().Cells[1, c].Value).Append(package.Workbook.Worksheets.First().Cells[2, 1].Value));
        }

        [Fact]
        public void VelriBex_gives_the_irradiance_and_contract_and_keys_spelled_as_its_SQL()
        {
            // The work order gains a contract number, which the report should return as
            // CONTRACT_NO.
            Sql("update mes_main.dbo.wo_mfg set contract_nbr = @p0 where workorder = @p1", "CT" + Run, Wo);
            // A single IV reading for the first module, with irradiance 1000, inside the queried
            // range.
            Sql("insert into mes_level2_iface.dbo.iv(serial_nbr,wks_id,wks_visit_date,times,pmax,ff,eff,isc,ipm,voc,vpm,rs,rsh,irradiance) values (@p0,'IV1','2020-03-10 15:00',1,300,0.78,18.5,9.5,9,38,31,0.3,400,1000)", Sn[0]);
            JObject row = (JObject)Post("VelriBex/Search", new { bt = "2020-03-10", et = "2020-03-11", palletLot = Sn[0] }).Single();
            Assert.Equal(1000m, (decimal)row["INTENSITY"]);
            Assert.Equal("CT" + Run, (string)row["CONTRACT_NO"]);
            // Assert.Subset takes the superset first, so each listed key must be present among the
            // row's property names.
            Assert.Subset(new HashSet<string>(row.Properties().Select(p => p.Name)), new HashSet<string> { "FF", "EFF", "ISC", "IPM", "VOC", "VPM", "RS", "RSH" });
            byte[] file = new Warehouse.Controllers.Report.ReportController().VelriBexExcel(new List<string> { "2020-03-10", "2020-03-11", Sn[0] }).FileContents;
            using (var package = new ExcelPackage(new MemoryStream(file)))
                Assert.Equal(new object[] { 1000d, "CT" + Run }, new[] { 6, 28 }.Select(c => package.Workbook.Worksheets.First().Cells[2, c].Value));
        }

        [Fact]
        public void Defect_types_of_an_empty_group_are_none()
        {
            // SQL Server converts '' to the group id's number, 0, which no group has.
            Assert.Empty(Post("searchSmallBad/searchSmallBad", new { BigBad = "" }));
        }
    }
}
