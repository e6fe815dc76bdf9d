/*
 * Seeds one run's rows into the MES, warehouse and interface schemas through
 * WarehouseJobTests.Sql, and into the MySQL dashboard database through MySql, all from the static
 * constructor. Each fact then posts a filter to a report route through
 * WarehouseJobTests.RouteAnswer and compares selected fields, rendered as text by Row or Col, with
 * values worked out from those seeded rows. Every run-specific code carries the Run suffix, so
 * filters by these codes ignore rows left by earlier runs. The static constructor runs before the
 * first use of the type, so seeding always finishes before any Post.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Linq;
using MySql.Data.MySqlClient;
using Newtonsoft.Json.Linq;
using Xunit;

namespace Warehouse.Tests
{
    /// <summary>
    /// The report jobs through their Web API routes, served in memory, against the servers of web/db/servers.sh,
    /// over rows of the run's own workshop, work order, stations, modules, pallets, container and lots.
    /// </summary>
    public class ReportRouteTests
    {
        /// <summary>
        /// Day-of-month, hour, minute, second and millisecond make an 11-character suffix. For
        /// example, the 10th at 14:05:09.123 gives "10140509123". Because the day of the month
        /// repeats each month, uniqueness depends on runs not starting in the same millisecond
        /// slot.
        /// </summary>
        private static readonly string Run = DateTime.Now.ToString("ddHHmmssfff");
        /// <summary>
        /// Each code is a fixed prefix plus Run. Assertions may then demand exact single rows
        /// (Single, Equal) even against shared databases.
        /// </summary>
        private static readonly string Area = "B" + Run, Wo = "WB" + Run, So = "SB" + Run, Weld = "HJJ" + Run, Layup = "DC" + Run, IvWks = "IV" + Run,
            Product = "PB" + Run, Cust = "CU" + Run, Part = "CB" + Run, Sup = "SUP" + Run, P1 = "PA" + Run, P2 = "PC" + Run, Box = "CN" + Run, Stock = "ST" + Run, Loc = "K" + Run;
        /// <summary>
        /// Five serials ending -1 to -5. Index i in the seeding loops is Sn[i]. With single-digit
        /// suffixes, sorting by serial keeps index order, which the OrderBy-based assertions rely
        /// on.
        /// </summary>
        private static readonly string[] Sn = Enumerable.Range(1, 5).Select(i => "M" + Run + "-" + i).ToArray();
        /// <summary>
        /// Captured once at type initialisation. The "today" rows seeded below and the date
        /// expected by the yield test at 269 therefore share one value.
        /// </summary>
        private static readonly DateTime Today = DateTime.Today;

        /// <summary>
        /// Lookup rows that are not run-specific use "insert ... where not exists", so repeated
        /// runs don't duplicate them. Run-suffixed rows are inserted plainly. If any statement
        /// throws, the type initialiser fails, and every fact in the class then fails with a
        /// TypeInitializationException.
        /// </summary>
        static ReportRouteTests()
        {
            // Shift types 1 and 2. The QueryWorkTime test filters to shift_type <= 2 because other
            // shift types may already exist.
            foreach (var s in new[] { new object[] { 1, "白班" }, new object[] { 2, "夜班" } })
                Sql("insert into mes_main.dbo.df_shift_type(shift_type,descriptions) select @p0,@p1 where not exists (select 1 from mes_main.dbo.df_shift_type where shift_type = @p0)", s);
            // Each entry holds a process code, its description and its index as text. The index is
            // parsed to an int for process_idx.
            string[][] steps = { new[] { "M10", "焊接", "1" }, new[] { "M15", "叠层", "2" }, new[] { "P10", "包装", "3" } };
            foreach (var p in steps)
            {
                // df_processes and config_process are filled separately, each guarded by its own
                // existence check.
                Sql("insert into mes_main.dbo.df_processes(process_code,descriptions) select @p0,@p1 where not exists (select 1 from mes_main.dbo.df_processes where process_code = @p0)", p[0], p[1]);
                Sql("insert into mes_main.dbo.config_process(process_code,descriptions,process_group_id,process_idx) select @p0,@p1,'PG',@p2 where not exists (select 1 from mes_main.dbo.config_process where process_code = @p0)", p[0], p[1], int.Parse(p[2]));
            }
            // Visit types H and RL. The QC hold, QueryStatus and PackDelHistory tests look these
            // up by code.
            foreach (var v in new[] { new[] { "H", "扣留" }, new[] { "RL", "放行" } })
                Sql("insert into mes_main.dbo.df_wks_visit_type(visit_type,visit_type_desc) select @p0,@p1 where not exists (select 1 from mes_main.dbo.df_wks_visit_type where visit_type = @p0)", v[0], v[1]);
            // @p0 is bound twice, so code and description are both the run's area.
            Sql("insert into mes_main.dbo.df_areas(area_code,descriptions) values (@p0,@p0)", Area);
            // Three stations, one per process, all on line L1 of the area. Layup is the only M15
            // station and Weld the only M10 one.
            foreach (var w in new[] { new[] { Weld, "M10" }, new[] { Layup, "M15" }, new[] { IvWks, "P10" } })
                Sql("insert into mes_main.dbo.config_workstation(wks_id,wks_desc,area_code,line_id,process_code) values (@p0,@p0,@p1,'L1',@p2)", w[0], Area, w[1]);
            // The insert-select copies process_group_id from M10's config_process row. The guarded
            // inserts above ensure that row exists, so exactly one product row is written unless
            // M10 appears more than once.
            Sql("insert into mes_main.dbo.config_products(product_code,cell_qty,crys_type_desc,mod_spec_desc,family_code,process_group_id) select @p0,60,'mono','60P','F1',process_group_id from mes_main.dbo.config_process where process_code = 'M10'", Product);
            // The returning clause yields the generated group id. Sql hands it back, and it is
            // passed on as a parameter to the next two inserts.
            object group = Sql("insert into mes_main.dbo.config_power_group(descriptions) values (@p0) returning power_grade_group_id", "G" + Run);
            // Grades 300 (300–305) and 305 (305–310). These bounds are what PackCapacityStat
            // returns at 355.
            Sql("insert into mes_main.dbo.config_power(power_grade_group_id,power_grade,lower_power,upper_power) values (@p0,300,300,305),(@p0,305,305,310)", group);
            // Parameters bind by position: Wo, Area, Product, So, group, Cust become @p0–@p5. Plan
            // and serial quantity are 5 and cell_qty is '60'. The create date 2020-03-01 falls
            // inside the WorkLot test's 03-01 to 03-02 range.
            Sql("insert into mes_main.dbo.wo_mfg(workorder,area_code,product_code,sale_order,customer,oemcustomer,wo_status,plan_qty,sn_qty,cell_qty,mod_type,power_grade_group_id,create_date) values (@p0,@p1,@p2,@p3,@p5,'OEM1','O',5,5,'60','M1',@p4,'2020-03-01')",
                Wo, Area, Product, So, group, Cust);
            // Final grades A and B for the run's customer, as QueryFinalGrade expects at 172.
            Sql("insert into mes_main.dbo.config_finalgrade(customer,final_grade) values (@p0,'A'),(@p0,'B')", Cust);
            // Five modules: two packed on a pallet in stock and shipped in a container, one packed on a
            // pallet on the line, one scrapped at layup, one at welding.
            string[] grade = { "A", "A", "B", "B", "B" }, pallet = { P1, P1, P2, null, null }, process = { "P10", "P10", "P10", "M15", "M10" };
            // Per module: status S only for i = 3, power grade 305 only for i = 2, and pack_seq
            // i+1. pack_date is today only for modules on a pallet and DBNull otherwise. Traced
            // out: Sn[0] and Sn[1] are A/300 on P1, Sn[2] is B/305 on P2, Sn[3] sits at M15, and
            // Sn[4] sits at M10.
            for (int i = 0; i < 5; i++)
                Sql("insert into mes_main.dbo.assembly_status(serial_nbr,workorder,product_code,area_code,process_code,wks_visit_date,serial_status,final_grade,power_grade,current_grade,pallet_nbr,pack_date,pack_seq) values (@p0,@p1,@p2,@p3,@p4,'2020-03-10 12:00',@p5,@p6,@p7,'I1',@p8,@p9,@p10)",
                    Sn[i], Wo, Product, Area, process[i], i == 3 ? "S" : "N", grade[i], i == 2 ? 305 : 300, pallet[i], pallet[i] == null ? (object)DBNull.Value : Today, i + 1);
            // P1 holds 2 modules at grade 300/A and P2 holds 1 at 305/B, both packed today at
            // IvWks. @p2 (IvWks) fills wks_id and @p1 (Wo) fills workorder.
            Sql("insert into mes_main.dbo.pack_pallets(pallet_nbr,wks_id,workorder,product_code,pallet_qty,power_grade,power_grade_group_id,final_grade,current_grade,pack_date) values (@p0,@p2,@p1,@p3,2,300,@p4,'A','I1',@p5),(@p6,@p2,@p1,@p3,1,305,@p4,'B','I1',@p5)",
                P1, Wo, IvWks, Product, group, Today, P2);
            // The returned stock id feeds the location insert, and the location id feeds the
            // stock-in and stock-out logs.
            object stock = Sql("insert into wh.dbo.tstock(name,type) values (@p0,'1') returning id", Stock);
            object location = Sql("insert into wh.dbo.tstoragelocation(locationname,stockid) values (@p0,@p1) returning id", Loc, stock);
            // Only P1 is stocked in (03-12 10:00) and out (03-13 10:00). P2 never enters the
            // warehouse, which is why it shows up as a line position at 349 and as not in stock at
            // 301.
            Sql("insert into wh.dbo.tstockinlog(palletno,storagelocationid,status,createtime) values (@p0,@p1,2,'2020-03-12 10:00')", P1, location);
            Sql("insert into wh.dbo.tstockoutlog(palletno,storagelocationid,createtime) values (@p0,@p1,'2020-03-13 10:00')", P1, location);
            // The container's shipment time equals P1's stock-out time, 2020-03-13 10:00.
            Sql("insert into wh.dbo.tcontainer(containerno,state,count,shipmenttime,materialcompany) values (@p0,'complete',1,'2020-03-13 10:00','MC')", Box);
            // Linking only P1 to the container leaves Sn[0] and Sn[1] as the only shipped modules.
            Sql("insert into wh.dbo.tcontainerpallet(containerno,palletno,status) values (@p0,@p1,'complete')", Box, P1);
            // A deletion record for P2 at 2020-03-11 08:00. PackDelHistory/QueryInfo returns
            // exactly this at 234.
            Sql("insert into mes_main.dbo.pallets_deleted_hist(pallet_nbr,del_time,operator,machine_name,wks_id) values (@p0,'2020-03-11 08:00','op','PC1',@p1)", P2, IvWks);
            // Welding on the 10th: three modules on the day shift, two on the night shift; layup takes three.
            for (int i = 0; i < 5; i++) Visit(i, Weld, i < 3 ? "2020-03-10 09:00" : "2020-03-10 21:00", i < 3 ? 1 : 2);
            // Only the first three modules visit layup, which gives the M15 count of 3.
            for (int i = 0; i < 3; i++) Visit(i, Layup, "2020-03-10 11:00", 1);
            // Today: the fifth module welded and tested again.
            Visit(4, Weld, Today.AddHours(9).ToString("yyyy-MM-dd HH:mm"), 1);
            // pmax is 300.5m + i, so Sn[0], Sn[1] and Sn[2] test at 300.5, 301.5 and 302.5 on
            // 03-10 15:00, their first test.
            for (int i = 0; i < 3; i++)
                Sql("insert into mes_level2_iface.dbo.iv(serial_nbr,wks_id,wks_visit_date,times,pmax,voc,isc,ff,eff) values (@p0,@p1,'2020-03-10 15:00',1,@p2,38,9.5,0.78,18.5)", Sn[i], IvWks, 300.5m + i);
            // A second test of Sn[4] today at 10:00 with pmax 290. No IV row is seeded for Sn[3].
            Sql("insert into mes_level2_iface.dbo.iv(serial_nbr,wks_id,wks_visit_date,times,pmax,voc,isc,ff,eff) values (@p0,@p1,@p2,2,290,38,9.5,0.78,18)", Sn[4], IvWks, Today.AddHours(10));
            // One EL grade A result, for Sn[0] on 03-10. ELtest expects "A 1".
            Sql("insert into mes_level2_iface.dbo.el(serial_nbr,wks_id,wks_visit_date,process_code,el_grade) values (@p0,@p1,'2020-03-10 16:00','HEL','A')", Sn[0], IvWks);
            // One pressure reading, PASS, for Sn[0] at 03-10 13:00. The second serial asked for at
            // 227 has none.
            Sql("insert into mes_level2_iface.dbo.pressureresistant(barcode,stepid,readresult,lasttime) values (@p0,'1','PASS','2020-03-10 13:00')", Sn[0]);
            // The description carries Run, so Inspection and QC assertions match only this run's
            // type. The returned id is used for both defects.
            object type = Sql("insert into mes_main.dbo.config_defect_type(defect_type_name,defect_type_desc) values ('SP',@p0) returning defect_type_id", "碎片" + Run);
            // Sn[3]'s welding defect at 21:30, on the night shift, with 2 cells. Repair,
            // shift-yield and quality tests count it.
            Sql("insert into mes_main.dbo.defects(serial_nbr,wks_id,create_date,defect_type_id,process_code,process_code_desc,defect_cell_qty,operator) values (@p0,@p1,'2020-03-10 21:30',@p2,'M10','焊接',2,'op')", Sn[3], Weld, type);
            // Sn[2]'s defect after lamination, with 0 cells and no operator. It is the second of
            // the two rows that share out the quality rate at 409.
            Sql("insert into mes_main.dbo.defects(serial_nbr,wks_id,create_date,defect_type_id,process_code,process_code_desc,defect_cell_qty) values (@p0,@p1,'2020-03-10 16:00',@p2,'N40','层压后检验',0)", Sn[2], IvWks, type);
            // The hold on Sn[3] by "qc" at 22:00 is the row QueryQCInfo returns at 161.
            Sql("insert into mes_main.dbo.qc_visit(serial_nbr,visit_type,create_date,operator) values (@p0,'H','2020-03-10 22:00','qc')", Sn[3]);
            // One reprint of Sn[0] dated 03-11, inside the D–E range used at 423.
            Sql("insert into mes_main.dbo.assembly_reprintlog(serial_nbr,workorder,create_date,operator,reason) values (@p0,@p1,'2020-03-11 08:00','op','smudged')", Sn[0], Wo);
            // Cells: the part, its supplier and unit power; two lots of one batch; three modules from the first.
            Sql("insert into mes_level4_iface.dbo.master_part(bom_part_nbr,part_type,descriptions) values (@p0,'CELL','CELL_M_156_5BB_A_5.00W_X')", Part);
            Sql("insert into mes_level4_iface.dbo.master_supplier(supplier_code,descriptions) values (@p0,@p0)", Sup);
            Sql("insert into mes_main.dbo.config_mat_attr(part_nbr,attr_code,attr_value) values (@p0,'cell_uop','5W')", Part);
            // The BOM asks for 60 pieces per serial with a lost ratio of 0.01.
            Sql("insert into mes_main.dbo.config_bom_mfg(workorder,bom_part_nbr,uom,serial_requirement,lost_ratio) values (@p0,@p1,'PCS',60,0.01)", Wo, Part);
            // 400 pieces issued against the work order.
            Sql("insert into mes_main.dbo.wo_material_issue(wo_schedule_nbr,bom_part_nbr,issue_qty,uom) values (@p0,@p1,400,'PCS')", Wo, Part);
            // Two lots of one batch: L1 has 300 pieces with 50 left (03-09) and L2 has 100 with
            // 100 left (03-10). The batch remainder is 50 + 100 = 150, the orig_remaining expected
            // at 369.
            Sql("insert into mes_main.dbo.pack_material_lot(lot_nbr,lot_qty,part_nbr,supplier_code,workorder,lot_qty_remaining,orig_batch_nbr,uom,create_date) values (@p0,300,@p1,@p2,@p3,50,@p4,'PCS','2020-03-09'),(@p5,100,@p1,@p2,@p3,100,@p4,'PCS','2020-03-10')",
                "L1" + Run, Part, Sup, Wo, "OB" + Run, "L2" + Run);
            // The first three modules are traced to lot L1, which fixes L1's used quantity of 3 ×
            // 60 = 180 in later tests.
            for (int i = 0; i < 3; i++)
            {
                Sql("insert into mes_main.dbo.trace_componnet_lot(serial_nbr,wks_id,wks_visit_date,part_type,part_nbr,supplier_code,lot_nbr) values (@p0,@p1,'2020-03-10 09:00','CELL',@p2,@p3,@p4)", Sn[i], Weld, Part, Sup, "L1" + Run);
                Sql("insert into mes_main.dbo.assembly_basis(serial_nbr,workorder,product_code,cell_part_nbr,cell_supplier_code,cell_lot_nbr) values (@p0,@p1,@p2,@p3,@p4,@p5)", Sn[i], Wo, Product, Part, Sup, "L1" + Run);
            }
            // The js_mes dashboards: today's weldings, flashes and EL of the workshop, and a sale order.
            MySql("insert into rt_worksite_common(module_id,worksite,workshop,create_time) values (@p0,'HJ',@p1,@p2),(@p3,'HJ',@p1,@p2)", Sn[0], Area, Today.AddHours(9), Sn[1]);
            // Ties Sn[0] to the area and sale order in the MySQL data.
            MySql("insert into lotbasis(Module_ID,Workshop_ID,sale_order,status) values (@p0,@p1,@p2,'A')", Sn[0], Area, So);
            // The flash record is at 11:00 today and the EL record at 13:00. The latter falls in
            // the "12" bucket expected at 131.
            MySql("insert into rt_mid_flash(Module_ID,TEST_DATETIME) values (@p0,@p1)", Sn[0], Today.AddHours(11));
            MySql("insert into rt_modulepelresults(MODULEID,ELTIME) values (@p0,@p1)", Sn[0], Today.AddHours(13));
            // Registers the area as a workshop value; StockIn/WorkShopL6 is checked for it at 188.
            MySql("insert into df_config_condition_linkage(LINKDESCRIPTION,PRIDISPLAYNAME,PRISOURCENAME) values ('workshop',@p0,@p0)", Area);
            MySql("insert into df_worksite_list(worksite_id,worksite_name,workshop) values (@p0,'HJ',@p1)", Weld, Area);
            // The MySQL work order has qty 4 and two packing rows (A and B). ORDERsL6 at 155
            // expects 2 of 4, or 50.00%.
            MySql("insert into df_wo_info(WorkOrder_ID,sale_order,customer,qty,Create_Date,State) values (@p0,@p1,'C1',4,now(),'open')", Wo, So);
            MySql("insert into rt_mid_packing(Module_ID,WorkOrder_ID,Module_Grade) values (@p0,@p2,'A'),(@p1,@p2,'B')", Sn[0], Sn[1], Wo);
        }

        /// <summary>
        /// Maps a module index to its serial and records a visit by operator "op". The time string
        /// is parsed with DateTime.Parse before binding.
        /// </summary>
        private static void Visit(int module, string wks, string time, int shift)
        {
            Sql("insert into mes_main.dbo.trace_workstation_visit(serial_nbr,wks_id,wks_visit_date,shift_type,operator) values (@p0,@p1,@p2,@p3,'op')", Sn[module], wks, DateTime.Parse(time), shift);
        }

        private static object Sql(string sql, params object[] values) => WarehouseJobTests.Sql(sql, values);

        private static void MySql(string sql, params object[] values)
        {
            using (var connection = new MySqlConnection(ConfigurationManager.ConnectionStrings["mymesConn"].ConnectionString))
            {
                connection.Open();
                var command = new MySqlCommand(sql, connection);
                for (int i = 0; i < values.Length; i++) command.Parameters.AddWithValue("@p" + i, values[i]);
                command.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// An absent body is sent as an empty object, {}, so parameterless routes still receive
        /// JSON.
        /// </summary>
        private static JToken Post(string route, object body = null) => WarehouseJobTests.RouteAnswer(route, body ?? new { });

        /// <summary>
        /// Reads one field of each row as text; a missing key yields null in that position.
        /// </summary>
        private static string[] Col(IEnumerable<JToken> rows, string key) => rows.Select(r => (string)r[key]).ToArray();

        // A row's values as text; decimals without trailing zeros (300.0000 -> 300).
        private static string Row(JToken row, params string[] keys) =>
            string.Join(" ", keys.Select(k => row[k].Type == JTokenType.Float ? ((decimal)row[k]).ToString("0.####", System.Globalization.CultureInfo.InvariantCulture) : (string)row[k]));

        /// <summary>
        /// The range 2020-03-10 to 2020-03-12 covers the seeded history but not the 03-13 stock-out
        /// and shipment, nor today's rows when today is later.
        /// </summary>
        private const string D = "2020-03-10", E = "2020-03-12";

        [Fact]
        public void W26_L6_dashboards_count_todays_records_per_two_hours()
        {
            // Each dashboard returns one two-hour bucket. Its label and count come from the MySQL
            // rows seeded at 89–92.
            Assert.Equal("08 2", Row(Post("Report/Dashboard/QueryData", new { workshop = Area, sitename = "HJ" })["result"].Single(), "times", "qty"));
            Assert.Equal("12 1", Row(Post("Report/Dashboard/QueryData", new { workshop = Area, sitename = "el" })["result"].Single(), "times", "qty"));
            Assert.Equal("10 1", Row(Post("Report/Dashboard/QueryData", new { workshop = Area, sitename = "iv" })["result"].Single(), "times", "qty"));
            // Contains rather than Equal, because the shared database also lists other runs'
            // workshops.
            Assert.Contains(Post("Report/Dashboard/QueryWorkshop")["result"], w => (string)w["value"] == Area);
        }

        [Fact]
        public void W27_L8_dashboards_count_output_IV_EL_and_inspection()
        {
            Assert.Equal("1 10", Row(Post("Orders/Twohours", new { workshop = Area })[0]["data"].Single(), "Name", "Count"));
            Assert.Equal("1 10", Row(Post("Orders/TwohoursLine", new { workshop = Area, line = "L1" })[0]["data"].Single(), "Name", "Count"));
            JToken four = Post("Orders/FoursHours", new { workshop = Area, weld = "1", lamin = "1", lamination = "1", laminationQC = "1", frame = "1", clean = "1", iv = "1", el = "1", complete = "1", pack = "1" }).Single();
            // With every flag set, the expected figures line up with today's rows: one weld visit
            // (Sn[4]), no layup, and one IV test.
            Assert.Equal("1 100.00% 0 1", Row(four, "焊接", "焊接比例", "叠层", "iv"));
            var range = new { bt = D, et = E, workshop = Area, line = "L1", station = "焊接" };
            // Within D–E, Weld has the five visits of the 10th; today's sixth visit lies outside
            // the range.
            Assert.Equal(Weld + " 5", Row(Post("Orders/StationInfos", range)["data"].Single(), "wks_id", "WksNbr"));
            // The three IV tests of 03-10 count; Sn[4]'s test today is outside the range.
            Assert.Equal(IvWks + " 3", Row(Post("Orders/IVtest", range)["data"].Single(), "wks_id", "number"));
            Assert.Equal("A 1", Row(Post("Orders/ELtest", range)["data"].Single(), "el_grade", "number"));
            Assert.Equal("碎片" + Run + " 1", Row(Post("Orders/Inspection", range)["data"].Single(), "defect_type_desc", "number"));
        }

        [Fact]
        public void W28_Sale_order_completion_against_the_plan()
        {
            // Rows carry either "count" or "plan_qyt", and ?? reads whichever is present.
            // Expected: 3 packed, then a plan of 5.
            Assert.Equal(new[] { 3, 5 }, Post("Orders/ORDER", new { orderid = So }).Select(r => (int)(r["count"] ?? r["plan_qyt"])));
            // 3 packed of a plan of 5 gives 60.00%; 66.67% equals 2 of 3.
            Assert.Equal("5 3 60.00% 66.67%", Row(Post("Orders/ORDERs", new { workshop = Area }).Single(), "planqty", "pallqty", "completion", "yield"));
            Assert.Equal("4 2 50.00% 50.00%", Row(Post("Orders/ORDERsL6").Single(r => (string)r["sale_order"] == So), "expected_nbr", "pack_nbr", "完成率", "成品率"));
        }

        [Fact]
        public void W29_W34_QC_holds_list_held_modules_with_last_defect()
        {
            // Sn[3] is the only held module. The row shows its defect type description, the H
            // description and the hold operator.
            Assert.Equal(Sn[3] + " 碎片" + Run + " 扣留 qc", Row(Post("QC/QueryQCInfo", new { workshop = Area, bt = D, et = E }).Single(), "serial_nbr", "defect_type_desc", "hold_type", "last_user"));
            Assert.Contains(Post("QC/QueryStatusNew")["Data"]["keyList"], k => (string)k["value"] == "H" && (string)k["text"] == "扣留");
            Assert.Contains(Post("Sitecapacity/QueryStatus"), k => (string)k["visit_type"] == "RL");
        }

        [Fact]
        public void W30_Order_filter_lists_give_the_runs_rows()
        {
            Assert.Contains(Area, Col(Post("Orders/QueryWorkshop")["data"], "area_code"));
            Assert.Contains(Area, Col(Post("Orders/QueryWorkshopNew")["Data"]["data"], "value"));
            Assert.Equal(new[] { Wo }, Col(Post("Orders/QueryWorkorder", new { workshop = Area })["data"], "workorder"));
            // Grades are sorted before comparison, because the route's order is not fixed.
            Assert.Equal(new[] { "A", "B" }, Col(Post("Orders/QueryFinalGrade", new { workorder = Wo })["data"], "final_grade").OrderBy(g => g));
            Assert.Equal(new[] { Weld }, Col(Post("Orders/QueryMachine", new { areacode = Area })["data"], "wks_id"));
            // The "New" list variants start with an empty entry before the station, as also
            // expected at 176.
            Assert.Equal(new[] { "", Weld }, Col(Post("Orders/QueryMachineNew", new { WorkShop = Area })["Data"]["data"], "value"));
            Assert.Equal(new[] { Layup }, Col(Post("Orders/QueryMachineByStatus", new { processcode = "M15", areacode = Area })["data"], "wks_id"));
            Assert.Equal(new[] { "", Layup }, Col(Post("Orders/QueryMachineByStatusNew", new { Station = "M15", WorkShop = Area })["Data"]["data"], "value"));
            Assert.Contains("G" + Run, Col(Post("Orders/QueryPowerGrade")["data"], "descriptions"));
            Assert.Contains(Part, Col(Post("Orders/QueryProvider")["data"], "bom_part_nbr"));
            // Only shift types 1 and 2, ordered, are compared to the descriptions seeded at 26.
            Assert.Equal(new[] { "白班", "夜班" }, Post("Orders/QueryWorkTime")["data"].Where(s => (int)s["shift_type"] <= 2).OrderBy(s => (int)s["shift_type"]).Select(s => (string)s["descriptions"]));
        }

        [Fact]
        public void W30_Station_and_workshop_lists_of_both_MES()
        {
            // Sorting the descriptions puts "DC…" before "HJJ…" before "IV…", so Layup, Weld,
            // IvWks.
            Assert.Equal(new[] { Layup, Weld, IvWks }, Col(Post("ConfigWks/ConfigWks", new { area_code = Area }), "wks_desc").OrderBy(w => w));
            Assert.Contains(Weld, Col(Post("StockIn/worksiteL6"), "worksite_id"));
            Assert.Contains("M15", Col(Post("StockIn/worksiteL8"), "process_code"));
            Assert.Contains(Area, Col(Post("StockIn/WorkShopL6"), "PRISOURCENAME"));
            Assert.Contains(Area, Col(Post("StockIn/WorkShopL8"), "area_code"));
        }

        [Fact]
        public void W31_Station_output_counts_and_lists_visits()
        {
            var range = new { workshop = Area, workorder = Wo, saleorder = So, station = "M10", wks_id = Weld, wksid = Weld, behintime = D, endtime = E, bt = D, et = E, worktime = "", field = "" };
            // Without a shift filter the range counts 5 weld and 3 layup visits. With worktime "2"
            // only the two night-shift weld visits remain.
            Assert.Equal(new[] { "M10 5", "M15 3" }, Post("ProductionReport/StationNbrAndGoing", new { workshop = Area, workorder = Wo, saleorder = "", station = "", behintime = D, endtime = E, worktime = "" }).Select(r => Row(r, "process_code", "station_nbr")));
            Assert.Equal(new[] { "M10 2" }, Post("ProductionReport/StationNbrAndGoing", new { workshop = Area, workorder = Wo, saleorder = "", station = "", behintime = D, endtime = E, worktime = "2" }).Select(r => Row(r, "process_code", "station_nbr")));
            Assert.Equal(Weld + " 5 1", Row(Post("ProductionReport/StationNbrAndGoingWKS", range).Single(), "wks_desc", "wke_nbr", "going_nbr"));
            // Rows are sorted by serial so each status lines up with Sn[0]–Sn[4]; only the last is
            // "going".
            Assert.Equal(new[] { "OK", "OK", "OK", "OK", "going" }, Col(Post("ProductionReport/StationDetailed", range).OrderBy(r => (string)r["serial_nbr"]), "ZT"));
            Assert.Equal(Sn, Col(Post("Produinc/Produinc", range), "serial_nbr").OrderBy(s => s));
            Assert.Equal(new[] { Sn[4] }, Col(Post("Produinc/Produinc2", new { workshop = Area, workorder = Wo, station = "M10", wksid = Weld, bt = D, et = E, field = "going_nbr" }), "serial_nbr"));
        }

        [Fact]
        public void W33_Shipments_list_a_containers_modules()
        {
            // The container filter has a trailing space, and the expected rows still match. The
            // time shown is 03-13 10:00, which is both the stock-out and the shipment time seeded.
            JToken rows = Post("ShipmentsReport/ShipmentsReports", new { product_code = Product, behintime = D, endtime = "2020-03-14", containerno = Box + " " });
            Assert.Equal(new[] { Sn[0] + " 2020-03-13 10:00:00 300.5", Sn[1] + " 2020-03-13 10:00:00 301.5" }, rows.Select(r => Row(r, "serial_nbr", "outtime", "pmax")).OrderBy(s => s));
            // An unknown work order in the same filter leaves no rows.
            Assert.Empty(Post("ShipmentsReport/ShipmentsReports", new { product_code = Product, behintime = D, endtime = "2020-03-14", containerno = Box + " ", workorder = "none" + Run }));
        }

        [Fact]
        public void W37_W38_W40_Test_details_give_each_IV_test()
        {
            var filter = new { workorder = Wo, begintime = "", endtime = "", workshop = "", serialno = "", pallet_nbr = P1, sale_order = "", containerno = "", check_nbr = "" };
            // fff matches pmax over 300: 300.5/300 = 100.17% and 301.5/300 = 100.50%.
            Assert.Equal(new[] { "300.5 100.17%", "301.5 100.50%" }, Post("TestDataDetail/QueryData", filter).Select(r => Row(r, "pmax", "fff")).OrderBy(s => s));
            Assert.Equal(new[] { "300.5", "301.5" }, Col(Post("TestDataDetail/QueryDataFake", filter), "pmax").OrderBy(s => s));
            var record = new System.Net.Http.StringContent("{\"DownloadDataList\":[{\"ContainerNum\":\"" + Box + "\"}]}", System.Text.Encoding.UTF8, "application/json");
            // Posts raw JSON through the shared client, because only the status code is checked,
            // not a body.
            Assert.Equal(System.Net.HttpStatusCode.InternalServerError, WarehouseJobTests.Routes.PostAsync("api/TestDataDetail/DownloadFinalPowerTestReport", record).Result.StatusCode);
            JToken every = Post("MultipleTestDetail/QueryData", new { lot = "", wo = Wo, bt = "", et = "", workshop = "" });
            // Sn[3] has no IV row and is absent; Sn[4] appears with its 290 test and an empty
            // EDGL.
            Assert.Equal(new[] { Sn[0] + " 300.5 300", Sn[1] + " 301.5 300", Sn[2] + " 302.5 300", Sn[4] + " 290 " }, every.Select(r => Row(r, "serial_nbr", "pmax", "EDGL")).OrderBy(s => s));
        }

        [Fact]
        public void W39_Pressure_resistance_lists_readings_in_range()
        {
            // Two serials separated by a space, but only Sn[0] has a reading in range.
            Assert.Equal(Sn[0] + " PASS", Row(Post("PressureResistant/QueryData", new { serialno = Sn[0] + " " + Sn[1], begintime = D, endtime = E }).Single(), "BarCode", "ReadResult"));
            // An empty end time still returns Sn[0]'s reading.
            Assert.Single(Post("PressureResistant/QueryData", new { serialno = Sn[0], begintime = D, endtime = "" }));
        }

        [Fact]
        public void W41_Pack_deletion_history_of_a_pallet()
        {
            Assert.Equal("2020-03-11 08:00:00 op PC1", Row(Post("PackDelHistory/QueryInfo", new { lot = P2 }).Single(), "del_time", "operator", "machine_name"));
            Assert.Contains(Post("PackDelHistory/QueryStatus"), k => (string)k["visit_type"] == "H");
        }

        [Fact]
        public void W42_Work_order_process_counts_waiting_modules()
        {
            // One module waits at layup: Sn[3], the only module whose process is M15.
            Assert.Equal("叠层 1 " + Area, Row(Post("WOprocess/QueryInfo", new { wo = Wo }).Single(), "site", "module", "areas"));
        }

        [Fact]
        public void W43_Pack_output_lists_modules_of_pallets()
        {
            JToken rows = Post("PackOutput/QueryInfo", new { begintime = "", endtime = "", checkno = "", workshop = "", containerno = "", lotno = "", palletno = P1 + " " + P2, workorder = Wo });
            // Pallets are given space-separated; the modules come back with their pallets, sorted
            // by text.
            Assert.Equal(new[] { P1 + " " + Sn[0], P1 + " " + Sn[1], P2 + " " + Sn[2] }, rows.Select(r => Row(r, "pallet_nbr", "serial_nbr")).OrderBy(s => s));
        }

        [Fact]
        public void W44_JK_lists_sale_order_or_asked_modules()
        {
            // All five modules of the sale order appear. Only the P1 modules have a container; the
            // rest give an empty container, which makes the leading space.
            Assert.Equal(new[] { Box + " " + Sn[0], Box + " " + Sn[1], " " + Sn[2], " " + Sn[3], " " + Sn[4] }, Post("JK/QueryInfo", new { salesorder = So, lot = "" }).OrderBy(r => (string)r["serial_nbr"]).Select(r => Row(r, "containerno", "serial_nbr")));
            // The lot filter is given as a quoted serial and returns only that module's pmax.
            Assert.Equal(new[] { Sn[1] + " 301.5" }, Post("JK/QueryInfo", new { salesorder = "", lot = "'" + Sn[1] + "'" }).Select(r => Row(r, "serial_nbr", "pmax")));
        }

        [Fact]
        public void W46_Work_order_status_lists_welded_modules()
        {
            JToken rows = Post("WOStatus/WOStatusInfo", new { wo = Wo, sales = So });
            // Sorted by serial; the last two rows both belong to Sn[4], each with its 290 pmax.
            Assert.Equal(new[] { "包装 A 300.5", "包装 A 301.5", "包装 B 302.5", "叠层 B ", "焊接 B 290", "焊接 B 290" }, rows.OrderBy(r => (string)r["serial_nbr"]).Select(r => Row(r, "process_code", "final_grade", "pmax")));
        }

        [Fact]
        public void W47_Comprehensive_yield_rates_grade_A_held_and_welded()
        {
            JToken day = Post("ComprehensiveYield/ComprehensiveYield", new { workshop = Area }).Single();
            // One row for today. 66.67 equals 2 good of 3.
            Assert.Equal(Today + " 3 2 66.67", (DateTime)day["day"] + " " + Row(day, "total", "good", "yield"));
            Assert.Equal("3 2 66.67", Row(Post("ComprehensiveYieldFinalYield/ComprehensiveYieldFinalYield", new { workshop = Area }).Single(), "total", "good", "yield"));
            Assert.Equal("3 0 0", Row(Post("ComprehensiveYieldFoldBack/ComprehensiveYieldFoldBack", new { workshop = Area }).Single(), "total", "foldback", "rate"));
            // Per the expected values: one welded, none reworked, 100.
            Assert.Equal("1 0 100", Row(Post("ComprehensiveYieldWeldBack/ComprehensiveYieldWeldBack", new { workshop = Area }).Single(), "total", "weldback", "yield"));
        }

        [Fact]
        public void W48_Inventory_sums_stock_by_location_and_lists_modules()
        {
            var where = new { locationname = Loc, name = Stock };
            // One pallet (P1) of two modules, in the run's container.
            Assert.Equal("1 2 0.0006 " + Box, Row(Post("InventoryReport/InventoryReports", where).Single(), "pallets", "qty", "mw", "containerno"));
            // The two stocked modules, the container state "complete" and the product's spec
            // "60P".
            Assert.Equal("2 complete 60P", Row(Post("InventoryJYReport/InventoryJYReports", where).Single(), "qty", "state", "mod_spec_desc"));
            Assert.Equal(new[] { Sn[0] + " 300.5", Sn[1] + " 301.5" }, Post("InventoryJYReport/InventoryDetailed", where).Select(r => Row(r, "serial_nbr", "pmax")));
        }

        [Fact]
        public void W49_Storage_lists_modules_stocked_in_range()
        {
            var where = new { bt = D, et = "2020-03-13", name = Stock, locationname = Loc, final_grade = "A", power_grade = "300", containerno = Box, palletno = P1, workorder = Wo, saleorder = So, workshop = Area, serial = "" };
            // rn numbers the modules 1 and 2 in the order returned.
            Assert.Equal(new[] { "1 " + Sn[0], "2 " + Sn[1] }, Post("StorageReport/StorageReports", where).Select(r => Row(r, "rn", "serial_nbr")));
        }

        [Fact]
        public void W50_Work_order_lot_gives_quantities_and_serial_range()
        {
            // Plan and serial quantities are 5 and 5, the serials run from Sn[0] to Sn[4], and the
            // family is F1, within the 03-01 to 03-02 creation range.
            Assert.Equal(string.Join(" ", Wo, 5, 5, Sn[0], Sn[4], "F1"), Row(Post("WorkLot/WorkLot", new { begintime = "2020-03-01", endtime = "2020-03-02", workshop = Area, sale_order = So, workorder = Wo }).Single(), "workorder", "plan_qty", "sn_qty", "first_serial", "last_serial", "family_code"));
        }

        [Fact]
        public void W51_Traceability_follows_a_lot_to_modules_and_shipment()
        {
            JToken rows = Post("MaterialTraceability/MaterialTraceability", new { lot_nbr = "L1" + Run, orig_batch_nbr = "OB" + Run, serial_nbr = "", bt = D, et = E, wks_desc = Weld, area_code = Area });
            // Sn[0] and Sn[1] (P1) are stocked and shipped. Sn[2] is on P2, which never entered
            // stock.
            Assert.Equal(new[] { Sn[0] + " 是 是", Sn[1] + " 是 是", Sn[2] + " 否 否" }, rows.Select(r => Row(r, "serial_nbr", "instock", "shipped")).OrderBy(s => s));
        }

        [Fact]
        public void W52_Received_issued_sums_stock_in_and_shipments_in_range()
        {
            // P1's two modules are stocked in and shipped within D to 03-14.
            Assert.Equal("2 0 2", Row(Post("ReceivedAndDeposit/ReceivedAndDeposit", new { bt = D, et = "2020-03-14", name = Stock, locationname = Loc, sale_order = So }).Single(), "stockin_qty", "return_qty", "shipment_qty"));
            // An end of 03-12 12:00 includes the 10:00 stock-in but not the 03-13 shipment.
            Assert.Equal("2 0", Row(Post("ReceivedAndDeposit/ReceivedAndDeposit", new { bt = D, et = "2020-03-12 12:00", name = Stock, locationname = "", sale_order = "" }).Single(), "stockin_qty", "shipment_qty"));
        }

        [Fact]
        public void W53_W79_Test_room_and_CTM_rate_power_against_cells()
        {
            // avg_pmax is (300.5 + 301.5 + 302.5) / 3 = 301.5, and 301.5/300 = 100.5.
            Assert.Equal("300 301.5 100.5 3", Row(Post("FinalTestRoomDatas/FinalTestRoomDatas", new { bt = D, et = E, workshop = Area, workorder = Wo }).Single(), "rated", "avg_pmax", "ctm", "qty"));
            JToken ctm = Post("CTMReport/QueryData", new { begintime = D, endtime = E, workorder = Wo, serialno = Sn[1] + " " + Sn[2], pallet_nbr = "" });
            // 302.5/300 = 1.00833, shown as 100.83.
            Assert.Equal(new[] { Sn[1] + " 300 100.5", Sn[2] + " 300 100.83" }, ctm.Select(r => Row(r, "serial_nbr", "theory", "ctm")).OrderBy(s => s));
        }

        [Fact]
        public void W54_Repair_lists_cell_replacements_with_welder()
        {
            // Sn[3]'s 2-cell welding defect, with the welding station of its visit.
            Assert.Equal(Sn[3] + " 2 SP " + Weld, Row(Post("Repair/Repair", new { bt = D, et = E, sale_order = So, workorder = Wo }).Single(), "serial_nbr", "defect_cell_qty", "defect_type_name", "hj"));
        }

        [Fact]
        public void W55_Barcode_quality_rate_counts_station_grade_A_and_scrap()
        {
            // 5 serials, 3 at M15, 66.67 = 2/3, and one module with status S.
            Assert.Equal("5 3 66.67 1", Row(Post("BarCodeAndQualityRate/BarCodeAndQualityRate", new { sale_order = So, workorder = Wo, station = "M15" }).Single(), "sn_qty", "station_qty", "good_rate", "scrap"));
        }

        [Fact]
        public void W57_W58_Supplies_and_store_issue_carry_lot_balances()
        {
            JToken used = Post("SuppliesConsumed/SuppliesConsumed", new { sale_order = So, workorder = Wo, workshop = Area });
            // For L1: 180 used = 3 × 60, and 70 scrapped = 300 − 180 − 50 left. L2's last_qty of
            // 50 equals L1's remainder.
            Assert.Equal(new[] { "L1" + Run + " 0 300 180 70 50", "L2" + Run + " 50 100 0 0 100" }, used.Select(r => Row(r, "lot_nbr", "last_qty", "lot_qty", "used_qty", "scrap_qty", "lot_qty_remaining")));
            JToken issued = Post("StoreIssue/StoreIssue", new { bt = D, et = E, part_nbr = Part, workorder = Wo, lot_nbr = "" });
            // Only L2, created 03-10, falls in D–E; L1 was created 03-09.
            Assert.Equal(new[] { "L2" + Run + " 50 100 0" }, issued.Select(r => Row(r, "lot_nbr", "last_qty", "lot_qty", "used_qty")));
        }

        [Fact]
        public void W59_Cell_batch_rate_sets_lot_loss_against_issue()
        {
            // 23.33 is 70 scrapped over 300 issued, as a percentage.
            Assert.Equal(string.Join(" ", Weld, "L1" + Run, "300", 180, "70", "23.33"), Row(Post("CellBatchRate/CellBatchRate", new { sales = So, wo = Wo, workshop = Area }).Single(), "wks_id", "lot_nbr", "issue_qty", "cells", "incoming", "bad_rate"));
        }

        [Fact]
        public void W61_Product_positions_list_packed_not_in_stock()
        {
            // Only P2 is packed but never stocked, so Sn[2] is its one line position.
            Assert.Equal(P2 + " " + Sn[2] + " B", Row(Post("FinishProductLinePositions/FinishProductLinePositions", new { area_code = Area, sale_order = So, stations = "P10", workOrder = Wo, container = "", palletnbr = "", serialnbr = "" }).Single(), "pallet_nbr", "serial_nbr", "final_grade"));
        }

        [Fact]
        public void W63_W64_Pack_capacity_and_daily_completion_sum_packed()
        {
            // P1 gives 2 modules at grade 300 and P2 gives 1 at 305, each with the bounds seeded
            // at 41.
            Assert.Equal(new[] { "300 2 300 305", "305 1 305 310" }, Post("PackCapacity/PackCapacityStat", new { saleorder = So, workorder = Wo, workshop = Area }).Select(r => Row(r, "power_grade", "pack_qty", "lower_power", "upper_power")));
            // 3 of 5 gives a rate of 60; all three packs are dated today.
            Assert.Equal("5 3 60 3", Row(Post("DayPackComplete/DayPackComplete", new { workshop = Area, workorder = Wo, saleorder = So }).Single(), "plan_qty", "pack_qty", "rate", "today_qty"));
        }

        [Fact]
        public void W65_Unpacked_lists_modules_not_packed_or_scrapped()
        {
            // Sn[3] has status S, so only Sn[4] remains unpacked, with its first weld visit at
            // 21:00 on the 10th.
            Assert.Equal(Sn[4] + " 焊接 2020-03-10 21:00:00", Row(Post("UnPackComponent/UnPackComponent", new { saleorder = So, workorder = Wo, workshop = Area }).Single(), "serial_nbr", "process", "first_visit"));
        }

        [Fact]
        public void W66_W80_Material_lots_give_lot_and_batch_remainders()
        {
            string[] lots = { "L1" + Run + " 50 150", "L2" + Run + " 100 150" };
            // The batch remainder of 150 = 50 + 100 is repeated on both lots' rows.
            Assert.Equal(lots, Post("MaterialBatchNumber/MaterialBatchNumber", new { workorder = Wo }).Select(r => Row(r, "lot_nbr", "lot_qty_remaining", "orig_remaining")));
            // The work order filter is space-separated, so "X" adds no rows.
            Assert.Equal(lots, Post("MaterialLot/QueryData", new { orignbr = "OB" + Run, lotnbr = "", workorder = Wo + " X" }).Select(r => Row(r, "lot_nbr", "lot_qty_remaining", "orig_remaining")));
        }

        [Fact]
        public void W68_Station_shift_yield_and_capacity_count_per_shift()
        {
            JToken yield = Post("StationClassYield/StationClassYield", new { workshop = Area, station = "M10", ytd = D, time = "" });
            // Shift names are mapped back to 1 and 2 before sorting. The night shift has 2 welds
            // and Sn[3]'s defect, giving 50.
            Assert.Equal(new[] { "1 3 0 100", "2 2 1 50" }, yield.Select(r => Row(r, "shift", "qty", "defect_qty", "yield").Replace("白班", "1").Replace("夜班", "2")).OrderBy(r => r));
            Assert.Equal(new[] { "M10 1 3", "M10 2 2", "M15 1 3" }, Post("StationClassYield/StationTotalCapacity", new { workshop = Area, station = "", ytd = D }).Select(r => Row(r, "process_code", "shift", "qty").Replace("白班", "1").Replace("夜班", "2")).OrderBy(r => r));
        }

        [Fact]
        public void W69_Before_after_capacity_count_todays_visits()
        {
            // Today's one weld visit (Sn[4]) and no layup, on line L1.
            Assert.Equal("L1 1 0", Row(Post("BeforeCapacity/BeforeCapacity").Single(r => (string)r["workshop"] == Area), "line_id", "焊接", "叠层"));
            Assert.Equal("L1 0 0", Row(Post("BeforeCapacity/AfterCapacity").Single(r => (string)r["workshop"] == Area), "line_id", "层压", "全检"));
        }

        [Fact]
        public void W70_VelriBex_lists_a_pallets_tests_and_boards_today()
        {
            // DEC_CTM is pmax over 300: 100.17 and 100.5.
            Assert.Equal(new[] { Sn[0] + " 300.5 100.17", Sn[1] + " 301.5 100.5" }, Post("VelriBex/Search", new { bt = D, et = E, palletLot = P1 }).Select(r => Row(r, "LOT_NUM", "PM", "DEC_CTM")).OrderBy(r => r));
            // Today's figures match Sn[4]: power grade 300 and final grade B.
            Assert.Equal("300 1", Row(Post("VelriBex/GetFourBoard", new { type = "1", workshop = Area }).Single(), "name", "qty"));
            Assert.Equal("B 1", Row(Post("VelriBex/GetFourBoard", new { type = "final", workshop = Area }).Single(), "name", "qty"));
        }

        [Fact]
        public void W72_Weekly_fragment_rate_gives_days_and_weeks_breakage()
        {
            JToken rows = Post("FragmentRateReport/FragmentRateReport", new { workshop = Area, year = "2020", month = "3" });
            // The first five rows, read in the column named by the date D.
            Assert.Equal(new[] { "300", "2", "2", "5", "6.67" }, rows.Take(5).Select(r => (string)r[D]));
            // Rows 0, 1 and 3 in the week column that covers the 10th.
            Assert.Equal(new[] { "300", "2", "5" }, new[] { 0, 1, 3 }.Select(i => (string)rows[i]["第11周"]));
        }

        [Fact]
        public void W75_W76_Upshift_and_quality_share_out_grades_and_defects()
        {
            // Shares of the three packed modules: 2/3 = 66.67 and 1/3 = 33.33.
            Assert.Equal(new[] { "300 2 66.67", "305 1 33.33" }, Post("UpshiftRate/UpshiftRate", new { wo = Wo, bt = "", et = "" }).Select(r => Row(r, "power_grade", "qty", "rate")));
            JToken quality = Post("QualityStatistics/Quality", new { wo = Wo, bt = D, et = E });
            // Two defects of one each, so each gets 50; the cell counts are 0 and 2.
            Assert.Equal(new[] { "层压后检验 1 0 50", "焊接 1 2 50" }, quality.Select(r => Row(r, "process_code_desc", "qty", "cells", "rate")).OrderBy(s => s));
        }

        [Fact]
        public void W77_WIP_counts_and_lists_each_steps_modules()
        {
            // A module counts at a machine by its last visit there: the fifth was welded again today.
            Assert.Equal(new[] { "M10 4 ", "M15 3 1" }, Post("WIPStatistics/StationNbrAndGoing", new { workorder = Wo, workshop = Area, behintime = D, endtime = E, saleorder = So }).Select(r => Row(r, "process_code", "station_nbr", "going_nbr")));
            // The M15 modules are the first three, sorted by serial.
            Assert.Equal(Sn.Take(3), Col(Post("WIPStatistics/Produinc", new { workorder = Wo, workshop = Area, saleorder = So, bt = D, et = E, field = "M15" }), "serial_nbr").OrderBy(s => s));
        }

        [Fact]
        public void W78_Reprint_log_lists_reprints_in_range()
        {
            // Sn[0]'s reprint on 03-11 with its reason.
            Assert.Equal(Sn[0] + " 2020-03-11 08:00:00 smudged", Row(Post("BarcodeReprint/Reprint", new { wo = Wo, sn = Sn[0], bt = D, et = E }).Single(), "serial_nbr", "create_date", "reason"));
        }
    }
}
