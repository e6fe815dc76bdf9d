/*
 * Builds the DataTables behind the report exports. Most methods clean each export argument with N,
 * U or InList, call one DAL query, and shape the rows it returns with Table. ShiftProduction,
 * WOFinishStatusDT, ShiftProductionDT and StepperDT write their own SQL instead. They add each
 * filter through a ReportDal and run the text through Sql on the mesConn connection, handing over
 * that ReportDal's parameters. The class keeps no state: every call makes its own DAL objects, so
 * calls may come in any order.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Text.RegularExpressions;
using SelvaNor.DAL;
using Warehouse.DAL.BarcodeReprint;
using Warehouse.DAL.JKBB;
using Warehouse.DAL.MultipleTest;
using Warehouse.DAL.PackOutput;
using Warehouse.DAL.Packdalhistory;
using Warehouse.DAL.QC;
using Warehouse.DAL.Report;
using Warehouse.DAL.ShipmentsReportDal;
using Warehouse.DAL.TestDataDetail;
using Warehouse.DAL.WOprocess;
using Warehouse.DAL.WOStatus;
using Warehouse.DAL.YL;

namespace SelvaNor.BLL
{
    /// <summary>
    /// The tables of the Excel exports (Controllers/Report/ReportController): each goes through
    /// the DAL method of its report's API route, so an export holds the rows that route answers
    /// with. Arguments go to the DAL's of the same name or meaning, the others in order; lists the
    /// routes quote are quoted alike. The columns come in the order the export renames them (named
    /// where the DAL's order differs), and at least that many, so an empty report still exports
    /// its headers.
    /// </summary>
    public class ReportService
    {
        //The DAL's dynamic rows as a table of at least n columns: names (space-separated) or the rows' own columns.
        private static DataTable Table(List<object> rows, int n, string names = null)
        {
            DataTable dt = new DataTable();
            // Given names fix the columns and their order before any row is read. A row key
            // outside the list is then dropped, and a listed name the DAL never returns stays
            // empty in every row.
            if (names != null)
            {
                foreach (string name in names.Split(' '))
                {
                    dt.Columns.Add(name, typeof(object));
                }
            }
            // Each row is cast to IDictionary<string, object>; a row of any other type throws
            // InvalidCastException here.
            foreach (IDictionary<string, object> row in rows)
            {
                // Without names, the columns come only from the first row's keys, because the
                // check runs while the table still has no rows. Example: rows {a:1, b:2} then
                // {a:3, c:4} give columns a and b; the second row gets a = 3, b empty, and c is
                // lost.
                if (names == null && dt.Rows.Count == 0)
                {
                    foreach (string key in row.Keys)
                    {
                        if (!dt.Columns.Contains(key))
                        {
                            dt.Columns.Add(key, typeof(object));
                        }
                    }
                }
                DataRow dr = dt.NewRow();
                foreach (KeyValuePair<string, object> cell in row)
                {
                    // Null values are skipped, so their cells stay DBNull, and a key with no
                    // matching column is ignored instead of throwing.
                    if (cell.Value != null && dt.Columns.Contains(cell.Key))
                    {
                        dr[cell.Key] = cell.Value;
                    }
                }
                dt.Rows.Add(dr);
            }
            // Pads with default-named columns (Column1, Column2, ...) up to n. An export expecting
            // n columns gets them even when the DAL returned nothing. With n = 0 nothing is added,
            // and an empty result then has no columns at all.
            while (dt.Columns.Count < n)
            {
                dt.Columns.Add();
            }
            return dt;
        }

        //An export sends Null (or undefined) for a field left empty, plain or quoted: no filter.
        private static string N(string s)
        {
            // t serves only the test. Trimming blanks and then single quotes makes null, "", "
            // 'NULL' " and "'undefined'" all count as empty; "' null '" does not, because the
            // blanks sit inside the quotes.
            string t = (s ?? "").Trim().Trim('\'');
            if (t == "" || t.Equals("null", StringComparison.OrdinalIgnoreCase)
                || t.Equals("undefined", StringComparison.OrdinalIgnoreCase))
            {
                return "";
            }
            // Any other value comes back exactly as given, with its spaces and quotes: " 'x' "
            // stays " 'x' ". U and InList do their own trimming.
            return s;
        }

        //A value an export quoted ('x') that the DAL takes plain.
        private static string U(string s)
        {
            // Trim('\'') removes every leading and trailing quote. Example: "'x'" and "''x''" both
            // become x, and "'null'" becomes "".
            return N(s).Trim().Trim('\'');
        }

        //A whitespace-separated list as the quoted SQL list the routes make of it ('a','b').
        private static string InList(string s)
        {
            // N keeps the value's outer whitespace, so it is trimmed here; otherwise a leading
            // space would become an empty first item ''.
            s = N(s).Trim();
            if (s == "")
            {
                return "";
            }
            // Quotes inside an item are doubled first, then each run of whitespace becomes a
            // separator. Example: "a  b\nc" gives 'a','b','c', and o'k gives 'o''k'.
            return "'" + Regex.Replace(s.Replace("'", "''"), @"\s+", "','") + "'";
        }

        //sql run through DbUtility with the values rd's conditions hold; at least n columns.
        private static DataTable Sql(string sql, ReportDal rd, int n)
        {
            // The connection string is read from the mesConn entry on every call; a missing entry
            // makes ToString throw a NullReferenceException.
            string conn = ConfigurationManager.ConnectionStrings["mesConn"].ToString();
            // rd.DbParam() supplies the values that rd's And calls collected while the text was
            // built. rd must be the same object that built sql, or the @names in the text would
            // have no values.
            DataTable dt = new DbUtility(conn, DbProviderType.SqlServer).ExecuteDataTable(sql, rd.DbParam());
            while (dt.Columns.Count < n)
            {
                dt.Columns.Add();
            }
            return dt;
        }

        public DataTable WOStatusInfoDT(string wo, string sales)
        {
            return Table(new WOStatus().WOStatusInfo(N(wo), N(sales)), 8,
                "serial_nbr workorder sale_order wks_visit_date process_code el_grade final_grade pmax");
        }

        public DataTable QCQueryInfo(string bt, string et, string lot, string workshop, string workorder, string station)
        {
            // The filters go to QueryQCInfo as one anonymous object rather than as separate
            // arguments. No names are given, so the first row decides the columns and 16 only
            // pads.
            var para = new { bt = N(bt), et = N(et), lot = N(lot), workshop = N(workshop), workorder = N(workorder), station = N(station) };
            return Table(new QC().QueryQCInfo(para), 16);
        }

        public DataTable JKQueryInfo(string salesorder, string lot)
        {
            // n = 0: the export gets whichever columns the first row has, and an empty result
            // gives a table with none.
            return Table(new Order().QueryInfo(N(salesorder), N(lot)), 0);
        }

        public DataTable PackDelHistoryQueryInfoDT(string lot)
        {
            // The lot goes inside an anonymous object, as the DAL takes it, after N has emptied a
            // Null value.
            return Table(new Packdalhistory().QueryInfo(new { lot = N(lot) }), 0);
        }

        public DataTable WOprocessQueryInfoDT(string wo)
        {
            return Table(new WOprocess().QueryInfo(N(wo)), 0);
        }

        //The last columns of the test-data and pack-output lists.
        private const string Cells = " rs rsh eff env_temp tmod cell_supplier cell_uop cell_color cell_grade cell_type cell_eff"
            + " pallet_status_desc";

        public DataTable TestDataDetailQueryInfo(string lot, string wo, string bt, string et, string workshop, string pallet_nbr,
            string sale_order, string containerno, string check_nbr)
        {
            // lot is the only list: InList quotes each whitespace-separated lot. The other eight
            // filters pass through N in this method's own order.
            List<object> rows = new TestDataDetail().QueryData(InList(lot), N(wo), N(bt), N(et), N(workshop), N(pallet_nbr),
                N(sale_order), N(containerno), N(check_nbr));
            // Nineteen names, the twelve of Cells and six more make exactly the 37 that n asks
            // for, so no padding is added. Cells starts with a space so its first name does not
            // run into ff.
            return Table(rows, 37, "container_nbr pallet_nbr pack_seq workorder sale_order serial_nbr wks_visit_date wks_id"
                + " power_grade current_grade exterior_grade el_grade final_grade voc isc pmax vpm ipm ff" + Cells
                + " cell_qty EDGL fff crys_type cell_size hj_wks_id");
        }

        public DataTable TestDataDetailQueryInfoFake(string lot, string wo, string bt, string et, string workshop, string pallet_nbr,
            string sale_order, string containerno, string check_nbr)
        {
            // Unlike TestDataDetailQueryInfo, lot passes plainly through N rather than as a quoted
            // list, and the DAL's own columns are used, padded to 14.
            return Table(new TestDataDetail().QueryDataFake(N(lot), N(wo), N(bt), N(et), N(workshop), N(pallet_nbr),
                N(sale_order), N(containerno), N(check_nbr)), 14);
        }

        public DataTable MultipleTestDetailQueryInfo(string lot, string wo, string bt, string et, string workshop)
        {
            // The five filters travel in one anonymous object as in QCQueryInfo; with n = 0, an
            // empty result has no columns.
            var para = new { lot = N(lot), wo = N(wo), bt = N(bt), et = N(et), workshop = N(workshop) };
            return Table(new MultipleTest().QueryStockInfoByPallet(para), 0);
        }

        //bt, workorder and et come quoted ('x') from the exports.
        public DataTable PackOutputQueryInfo(string workshop, string container, string pallet, string bt, string workorder, string et,
            string check, string lot)
        {
            // The DAL takes workshop first, then the two times, the three lists lot, container and
            // pallet, then check and the work order. U strips the quotes the export put on bt, et
            // and workorder, so "'x'" reaches the DAL as x.
            List<object> rows = new PackOutput().QueryInfo(N(workshop), U(bt), U(et), InList(lot), InList(container), InList(pallet),
                N(check), U(workorder));
            // Twenty names plus Cells make the 32 columns. ShiftProduction selects the same 32
            // names in the same order, so both exports share one layout.
            return Table(rows, 32, "container_nbr pallet_nbr pack_seq workorder sale_order serial_nbr pack_date wks_visit_date wks_id"
                + " power_grade current_grade exterior_grade el_grade final_grade pmax ff voc isc vpm ipm" + Cells);
        }

        //The older pack-output list: its 55 columns in the DAL's order, the unnamed one (cell grade, '') left empty.
        public DataTable PackOutputQueryInfo2(string workshop, string container, string pallet, string bt, string workorder, string et,
            string check, string lot)
        {
            // Same arguments and conversions as PackOutputQueryInfo, in the same order, only
            // against QueryInfo2.
            List<object> rows = new PackOutput().QueryInfo2(N(workshop), U(bt), U(et), InList(lot), InList(container), InList(pallet),
                N(check), U(workorder));
            return Table(rows, 55, "pallet_nbr container_nbr serial_nbr workorder sale_order power_grade current_grade product_code"
                + " el_grade exterior_grade final_grade wks_id pack_date descriptions pallet_status_desc shift_type pmax voc isc ff"
                + " vpm ipm rs rsh eff env_temp surf_temp temp ivfile_path pack_seq check_nbr cell_supplier cell_color_desc"
                + " cell_type_desc cell_grade cell_uop fff eva_supplier_code eva_thickness eva_lot_nbr bks_supplier_code"
                + " bks_thickness bks_lot_nbr glass_supplier_code glass_thickness_desc glass_lot_nbr jbox_supplier_code"
                + " jbox_model_desc jbox_lot_nbr frame_supplier_code frame_thickness_desc frame_lot_nbr customer"
                + " product_code_original wks_visit_date");
        }

        public DataTable PackOutputDetailQueryInfo(string workshop, string container, string pallet, string bt, string workorder,
            string et, string check, string lot)
        {
            // Same argument order and conversions as PackOutputQueryInfo; the nine names below
            // equal n.
            List<object> rows = new PackOutput().QueryDetailInfo(N(workshop), U(bt), U(et), InList(lot), InList(container),
                InList(pallet), N(check), U(workorder));
            return Table(rows, 9, "pallet_nbr serial_nbr voc isc pmax vpm ipm ff wks_visit_date");
        }

        //The modules of a workshop, sales order, module type, final grade (mod) and station passed,
        //in the 32 columns of PackOutput.QueryInfo, packed or not.
        public DataTable ShiftProduction(string workshop, string type, string mod, string station, string saleorder)
        {
            // rd collects the value of each filter as the where clause grows and is handed to Sql
            // with the finished text.
            ReportDal rd = new ReportDal();
            // Every join is a left join from assembly_status, so a module stays listed without
            // test data, a pallet, a work order or a container. A module with several CELL lot
            // rows, or a pallet found in more than one tcontainerpallet row, is repeated once per
            // match.
            string sql = @"select wh.containerno as container_nbr, ast.pallet_nbr, ast.pack_seq, ast.workorder, wm.sale_order,
  ast.serial_nbr, convert(varchar(100), ppk.pack_date, 120) as pack_date,
  convert(varchar(100), iv.wks_visit_date, 120) as wks_visit_date, iv.wks_id, ast.power_grade, ast.current_grade,
  ast.exterior_grade, ast.el_grade, ast.final_grade, iv.pmax, iv.ff, iv.voc, iv.isc, iv.vpm, iv.ipm, iv.rs, iv.rsh, iv.eff,
  iv.env_temp, iv.surf_temp as tmod, ms.descriptions as cell_supplier, a_uop.attr_value as cell_uop,
  a_color.attr_value as cell_color, a_grade.attr_value as cell_grade, a_type.attr_value as cell_type,
  a_eff.attr_value as cell_eff, dps.pallet_status_desc
  from mes_main.dbo.assembly_status ast
  left join mes_level2_iface.dbo.iv iv on ast.serial_nbr = iv.serial_nbr
  left join mes_main.dbo.pack_pallets ppk on ast.pallet_nbr = ppk.pallet_nbr
  left join mes_main.dbo.df_pallet_status dps on ppk.pallet_status = dps.pallet_status
  left join mes_main.dbo.trace_componnet_lot ab on ab.serial_nbr = ast.serial_nbr and ab.part_type = 'CELL'
  left join mes_level4_iface.dbo.master_supplier ms on ab.supplier_code = ms.supplier_code
  left join mes_main.dbo.wo_mfg wm on ast.workorder = wm.workorder
  left join wh.dbo.tcontainerpallet wh on ast.pallet_nbr = wh.palletno";
            // Adds one join per cell attribute, whose alias must match the a_uop to a_eff columns
            // of the select. For "color" it appends: left join mes_main.dbo.config_mat_attr
            // a_color on ab.part_nbr = a_color.part_nbr and a_color.attr_code = 'cell_color'.
            // These joins must come before the where clause appended next.
            foreach (string a in new[] { "uop", "color", "grade", "type", "eff" })
            {
                sql += " left join mes_main.dbo.config_mat_attr a_" + a + " on ab.part_nbr = a_" + a + ".part_nbr";
                sql += " and a_" + a + ".attr_code = 'cell_" + a + "'";
            }
            // where 1=1 gives the optional filters a clause to attach to, whichever of them are
            // present.
            sql += " where 1=1" + rd.And("wm.area_code = @workshop", "workshop", N(workshop));
            sql += rd.And("wm.mod_type = @type", "type", N(type));
            sql += rd.And("ast.final_grade = @mod", "mod", N(mod));
            // Matches a module that has visited any workstation of that process code at any time,
            // not only its latest station.
            sql += rd.And("exists (select 1 from mes_main.dbo.trace_workstation_visit v"
                + " join mes_main.dbo.config_workstation w on v.wks_id = w.wks_id"
                + " where v.serial_nbr = ast.serial_nbr and w.process_code = @station)", "station", N(station));
            sql += rd.And("wm.sale_order = @saleorder", "saleorder", N(saleorder));
            // Ordered by serial number; the select already has 32 columns, so Sql adds none.
            return Sql(sql + " order by ast.serial_nbr", rd, 32);
        }

        public DataTable InventoryDT(string name, string locationname)
        {
            // The DAL takes locationname before name, as do the two InventoryJYDal calls below.
            return Table(new InventoryDal().Inventory(N(locationname), N(name)), 15);
        }

        public DataTable InventoryJYDT(string name, string locationname)
        {
            return Table(new InventoryJYDal().InventoryJY(N(locationname), N(name)), 14);
        }

        public DataTable InventoryDetailedJYDT(string name, string locationname)
        {
            return Table(new InventoryJYDal().InventoryDetailedJY(N(locationname), N(name)), 50);
        }

        //cnno and pnno come as quoted lists, as the route makes them.
        public DataTable StorageDT(string bt, string et, string name, string locationname, string cnno, string pnno, string final_grade,
            string power_grade, string workorder, string saleorder, string workshop, string serial)
        {
            // All twelve filters pass through N in the parameters' own order. N leaves the quotes
            // on cnno and pnno in place, so the DAL gets the lists as the route built them.
            return Table(new StorageReportDAL().Storage(N(bt), N(et), N(name), N(locationname), N(cnno), N(pnno),
                N(final_grade), N(power_grade), N(workorder), N(saleorder), N(workshop), N(serial)), 24);
        }

        public DataTable StoreIssueDT(string bt, string et, string part_nbr, string workorder, string lot_nbr)
        {
            return Table(new StoreIssueDAL().StoreIssue(N(bt), N(et), N(part_nbr), N(workorder), N(lot_nbr)), 11);
        }

        //sonbatchno (子批次) is the lot, motherbatchno (母批次) its original batch, moouieno the module;
        //category and batchno, of which the DAL has no filter, carry its other two: workstation name and area.
        public DataTable MaterialTraceabilityDT(string bt, string et, string category, string batchno, string sonbatchno,
            string motherbatchno, string moouieno)
        {
            // The DAL takes the two batch numbers and the module first, then the times, then
            // category and batchno.
            return Table(new MaterialTraceabilityDal().MaterialTraceability(N(sonbatchno), N(motherbatchno), N(moouieno),
                N(bt), N(et), N(category), N(batchno)), 14);
        }

        public DataTable FinalTestRoomDataDT(string workorder, string workshop, string bt, string et)
        {
            // The DAL takes the times first and the work order last, the reverse of this method's
            // parameter order.
            return Table(new FinalTestRoomDataDal().FinalTestRoomData(N(bt), N(et), N(workshop), N(workorder)), 6);
        }

        public DataTable WorkLotDT(string begintime, string endtime, string workorder, string workshop, string sale_order)
        {
            // workorder alone becomes a quoted list and goes last, after the sales order.
            return Table(new WorkLotDal().WorkLot(N(begintime), N(endtime), N(workshop), N(sale_order), InList(workorder)), 11);
        }

        public DataTable BarCodeAndQualityRateDT(string workorder, string sale_order, string station)
        {
            // The fourteen names must equal the DAL's keys for their cells to be filled, the
            // Chinese ones included. Here the sales order goes before the work order.
            return Table(new BarCodeAndQualityRateDal().BarCodeAndQualityRate(N(sale_order), N(workorder), N(station)), 14,
                "workshop sale_order customer workorder plan_qty sn_qty station_qty good_rate 优质数 非优质数 不良数 不良率 扣留数 scrap");
        }

        public DataTable BatchRateDT(string workshop, string workorder, string sale_order)
        {
            return Table(new BatchRateDal().BatchRate(N(sale_order), N(workorder), N(workshop)), 22);
        }

        public DataTable PopoutDataDT(string workshop, string workorder, string field)
        {
            return Table(new PopoutdataDal().Popoutdata(N(workshop), N(workorder), N(field)), 5);
        }

        public DataTable ProduincStationDT(string bt, string et, string workshop, string station, string workorder, string saleorder,
            string field, string worktime)
        {
            // The DAL takes workshop, work order, sales order and station before the times, and
            // field and worktime last.
            return Table(new PopoutdataDal().Produinc(N(workshop), N(workorder), N(saleorder), N(station), N(bt), N(et),
                N(field), N(worktime)), 8);
        }

        public DataTable ProduincDT(string bt, string et, string workshop, string station, string wksid, string workorder,
            string saleorder, string field, string worktime)
        {
            // As in ProduincStationDT, with wksid inserted after station. No names are given, so
            // the first row decides the columns beyond the four that n guarantees.
            return Table(new PopoutdataDal().Produinc2(N(workshop), N(workorder), N(saleorder), N(station), N(wksid), N(bt),
                N(et), N(field), N(worktime)), 4);
        }

        public DataTable SuppliesConsumedDT(string workshop, string workorder, string sale_order)
        {
            return Table(new SuppliesConsumedDal().SuppliesConsumed(N(sale_order), N(workorder), N(workshop)), 18);
        }

        public DataTable LinePositionsDT(string sale_order, string workorder)
        {
            return Table(new LinePositionsDal().LinePositions(N(sale_order), N(workorder)), 17);
        }

        public DataTable FinishProductLinePositionsDT(string area_code, string stations, string sale_order, string workorder,
            string container, string palletnbr, string serialnbr)
        {
            // stations goes third, after sale_order, though this method takes it second.
            return Table(new FinishProductLinePositionsDal().FinishProductLinePositions(N(area_code), N(sale_order),
                N(stations), N(workorder), N(container), N(palletnbr), N(serialnbr)), 13);
        }

        public DataTable CellBatchRateDT(string workshop, string wo, string sales)
        {
            return Table(new CellBatchRateDal().CellBatchRate(N(sales), N(wo), N(workshop)), 13);
        }

        public DataTable VelriBexDT(string bt, string et, string palletLot)
        {
            // palletLot is split into a quoted list; the two times pass through N.
            return Table(new VelriBexDal().Search(N(bt), N(et), InList(palletLot)), 29);
        }

        //workshop and cmp_sn, of which the DAL has no filter, carry its sales order and work order.
        public DataTable RepairDT(string bt, string et, string workshop, string cmp_sn)
        {
            return Table(new RepairDal().Repair(N(bt), N(et), N(workshop), N(cmp_sn)), 24);
        }

        public DataTable ReceivedAndDepositDT(string bt, string et, string locationname, string name, string sale_order)
        {
            // name goes before locationname here, the reverse of the inventory methods.
            return Table(new ReceivedAndDepositDAL().ReceivedAndDeposit(N(bt), N(et), N(name), N(locationname),
                N(sale_order)), 14);
        }

        public DataTable ShipmentsReportDT(string bt, string et, string workshop, string containerno, string product_code,
            string workorders)
        {
            // The fifth DAL argument is always "". containerno alone becomes a quoted list, while
            // workorders passes through N as the export sent it.
            return Table(new ShipmentsReportDal().ShipmentsReport(N(bt), N(et), N(workshop), N(product_code), "",
                InList(containerno), N(workorders)), 20);
        }

        public DataTable PackCapacityDT(string saleorder, string workorder, string workshop)
        {
            return Table(new PackCapacityDal().PackCapacity(N(workshop), N(workorder), N(saleorder)), 11);
        }

        public DataTable FragmentationDT(string et, string bt, string workshop, string machine)
        {
            // The DAL takes machine first and bt before et, though this method takes et first.
            return Table(new FragmentationRateDal().Fragmentation(N(machine), N(workshop), N(bt), N(et)), 0);
        }

        public DataTable MoldingDT(string bt, string et, string workshop, string machine)
        {
            return Table(new OnceMoldingRateDal().MoldingQuery(N(machine), N(workshop), N(bt), N(et)), 0);
        }

        public DataTable QueryDT(string bt, string et, string text, string wo)
        {
            // text is split into a quoted list and passed last; wo goes first.
            return Table(new DataQueryDal().Query(N(wo), N(bt), N(et), InList(text)), 0);
        }

        public DataTable UpshiftDT(string bt, string et, string wo)
        {
            return Table(new UpshiftRateDal().Upshift(N(wo), N(bt), N(et)), 3);
        }

        public DataTable QualityDT(string bt, string et, string wo)
        {
            return Table(new QualityStatisticsDal().Quality(N(wo), N(bt), N(et)), 0);
        }

        public DataTable ReprintDT(string bt, string et, string wo, string sn)
        {
            // The DAL takes the work order and serial number before the two times.
            return Table(new BarcodeReprintDal().Reprint(N(wo), N(sn), N(bt), N(et)), 6);
        }

        public DataTable DayPackCompleteDT(string saleorder, string workorder, string workshop)
        {
            return Table(new DayPackCompleteDal().DayPackComplete(N(workshop), N(workorder), N(saleorder)), 6);
        }

        public DataTable UnPackComponentDT(string saleorder, string workorder, string workshop)
        {
            return Table(new UnPackComponentDal().UnPackComponent(N(workshop), N(workorder), N(saleorder)), 7);
        }

        public DataTable MaterialBatchNumberDT(string workorder)
        {
            return Table(new MaterialBatchNumberDal().MaterialBatchNumber(N(workorder)), 9);
        }

        //lotnbr comes quoted ('x') from the export.
        public DataTable MaterialLotDT(string lotnbr, string orignbr, string workorder)
        {
            // orignbr goes first, lotnbr loses its quotes through U, and workorder becomes a
            // quoted list.
            return Table(new MaterialLot().MaterialLotData(N(orignbr), U(lotnbr), InList(workorder)), 9);
        }

        public DataTable CTMReportDT(string pallet_nbr, string bt, string et, string serialno, string workorder)
        {
            // serialno becomes a quoted list and goes first; pallet_nbr comes last.
            return Table(new CTMReportDal().CTMQueryData(InList(serialno), N(workorder), N(bt), N(et), N(pallet_nbr)), 30);
        }

        public DataTable CurEverydayStationCapacityDT(string year, string station, string month, string workshop)
        {
            return Table(new CurEverydayStationCapacityDal().CurEverydayStationCapacity(N(workshop), N(station), N(year),
                N(month)), 4);
        }

        public DataTable StationNbrAndGoingDT(string bt, string et, string workshop, string station, string workorder,
            string saleorder, string worktime)
        {
            // Seven filters in this method's own order, each through N.
            return Table(new ProductionReportDal().StationNbrAndGoing(N(bt), N(et), N(workshop), N(station), N(workorder),
                N(saleorder), N(worktime)), 5);
        }

        public DataTable StationDetailedDT(string bt, string et, string workshop, string station, string workorder, string wks_id,
            string saleorder, string worktime)
        {
            // wks_id goes before workorder here, unlike this method's parameter order.
            return Table(new ProductionReportDal().StationDetailed(N(bt), N(et), N(workshop), N(station), N(wks_id),
                N(workorder), N(saleorder), N(worktime)), 12);
        }

        public DataTable PressureResistantInfo(string lot, string bt, string et)
        {
            // Eleven names for eleven columns; lot becomes a quoted list.
            return Table(new PressureResistant().QueryData(InList(lot), N(bt), N(et)), 11,
                "BarCode MemoryId StepId UserId ReadMode Source ReadData1 Limit ReadData2 ReadTime LastTime");
        }

        //组件过某站点的数量（qty_M15 等）
        private const string Passed = ",(select count(distinct v.serial_nbr) from mes_main.dbo.trace_workstation_visit v"
            + " join mes_main.dbo.config_workstation c on v.wks_id = c.wks_id"
            + " join mes_main.dbo.assembly_status s on s.serial_nbr = v.serial_nbr"
            + " where s.workorder = w.workorder and c.process_code = '{0}') as qty_{0}";

        //Work orders made between bt and et: their quantities, the modules that passed layup (M15), framing (M45)
        //and cleaning (N50), the final grades counted ("A:10 B:2") and the mean measured power.
        public DataTable WOFinishStatusDT(string bt, string et, string customer, string wo, string saleorder)
        {
            // One ReportDal serves both queries below, so the values its And calls collected go
            // with each of them.
            ReportDal rd = new ReportDal();
            // where is built once and used twice: as the main query's from clause and inside the
            // grade subquery. Grades are therefore counted for exactly the work orders listed.
            string where = " from mes_main.dbo.wo_mfg w where 1=1" + rd.And("w.create_date >= @bt", "bt", N(bt))
                + rd.And("w.create_date <= @et", "et", N(et)) + rd.And("w.customer = @customer", "customer", N(customer))
                + rd.And("w.workorder = @wo", "wo", N(wo)) + rd.And("w.sale_order = @so", "so", N(saleorder));
            // string.Format puts the process code into Passed twice, in the filter and in the
            // alias. Example: "M15" yields qty_M15, the count of distinct modules of w's work
            // order that visited an M15 station. The count depends on wo_mfg being aliased w, and
            // '' as grades reserves the column filled below.
            string sql = "select convert(varchar(10), w.create_date, 120) as create_date,"
                + " convert(varchar(10), w.plan_date, 120) as plan_date, w.customer, w.sale_order, w.workorder, w.workorder_ex,"
                + " w.max_power_grade, w.plan_qty"
                + string.Format(Passed, "M15") + string.Format(Passed, "M45") + string.Format(Passed, "N50")
                + ", w.cell_supplier_desc, w.cell_type, '' as grades, (select cast(avg(i.pmax) as numeric(18,2))"
                + " from mes_level2_iface.dbo.iv i join mes_main.dbo.assembly_status s on s.serial_nbr = i.serial_nbr"
                + " where s.workorder = w.workorder) as pmax" + where + " order by w.create_date";
            // The select has 15 columns, so n adds none.
            DataTable dt = Sql(sql, rd, 15);
            // One row per work order and final grade, sorted by grade so each work order's list
            // comes out in grade order. n = 0 because only these three columns are read.
            DataTable grades = Sql("select s.workorder, s.final_grade, count(*) as qty from mes_main.dbo.assembly_status s"
                + " join (select w.workorder" + where + ") x on x.workorder = s.workorder"
                + " group by s.workorder, s.final_grade order by s.final_grade", rd, 0);
            // Each result row scans every grade row and matches work orders with object.Equals on
            // the cell values. Example: grade rows (W1, A, 10) and (W1, B, 2) give W1 "A:10 B:2".
            // A work order with no modules gets "". A null final grade shows as ":3", since DBNull
            // prints as empty.
            foreach (DataRow r in dt.Rows)
            {
                List<string> counts = new List<string>();
                foreach (DataRow g in grades.Rows)
                {
                    if (Equals(g["workorder"], r["workorder"]))
                    {
                        counts.Add(g["final_grade"] + ":" + g["qty"]);
                    }
                }
                r["grades"] = string.Join(" ", counts);
            }
            return dt;
        }

        //The modules that passed a station in a shift, with their work order, product, cell lot and final grade.
        public DataTable ShiftProductionDT(string bt, string station, string team, string workshop, string et, string workorder,
            string saleorder)
        {
            ReportDal rd = new ReportDal();
            // Starts from workstation visits, so each visit is a row: a module that passed a
            // station twice in the range is listed twice, and once more per extra CELL lot row.
            // Here station filters the workstation's process code and team the visit's shift type.
            string sql = @"select e.descriptions as workshop, st.descriptions as shift, a.serial_nbr, f.mod_type,
  d.descriptions as process, a.wks_id, convert(varchar(100), a.wks_visit_date, 120) as wks_visit_date,
  c.workorder, c.product_code, l.lot_nbr, l.supplier_code, ms.descriptions as supplier, c.final_grade
  from mes_main.dbo.trace_workstation_visit a
  left join mes_main.dbo.config_workstation b on a.wks_id = b.wks_id
  left join mes_main.dbo.assembly_status c on a.serial_nbr = c.serial_nbr
  left join mes_main.dbo.df_processes d on b.process_code = d.process_code
  left join mes_main.dbo.df_areas e on b.area_code = e.area_code
  left join mes_main.dbo.wo_mfg f on c.workorder = f.workorder
  left join mes_main.dbo.df_shift_type st on a.shift_type = st.shift_type
  left join mes_main.dbo.trace_componnet_lot l on l.serial_nbr = a.serial_nbr and l.part_type = 'CELL'
  left join mes_level4_iface.dbo.master_supplier ms on ms.supplier_code = l.supplier_code
  where 1=1";
            sql += rd.And("a.wks_visit_date >= @bt", "bt", N(bt));
            sql += rd.And("a.wks_visit_date <= @et", "et", N(et));
            sql += rd.And("b.area_code = @workshop", "workshop", N(workshop));
            sql += rd.And("b.process_code = @station", "station", N(station));
            sql += rd.And("a.shift_type = @team", "team", N(team));
            sql += rd.And("c.workorder = @workorder", "workorder", N(workorder));
            sql += rd.And("f.sale_order = @saleorder", "saleorder", N(saleorder));
            // The select has 13 columns, so no padding; rows follow visit time.
            return Sql(sql + " order by a.wks_visit_date", rd, 13);
        }

        //Faults recorded on the modules of a sales order between bt and et: module, line, position, time, text.
        public DataTable StepperDT(string bt, string et, string saleorder)
        {
            ReportDal rd = new ReportDal();
            // Starts from defects, so each defect record is a row and modules with none are
            // absent. The sales order is reached through assembly_status and wo_mfg.
            string sql = "select d.serial_nbr, c.line_id, d.position, convert(varchar(100), d.create_date, 120) as create_date, d.remark"
                + " from mes_main.dbo.defects d left join mes_main.dbo.config_workstation c on d.wks_id = c.wks_id"
                + " left join mes_main.dbo.assembly_status s on s.serial_nbr = d.serial_nbr"
                + " left join mes_main.dbo.wo_mfg w on w.workorder = s.workorder where 1=1";
            sql += rd.And("d.create_date >= @bt", "bt", N(bt));
            sql += rd.And("d.create_date <= @et", "et", N(et));
            sql += rd.And("w.sale_order = @so", "so", N(saleorder));
            // Ordered by defect time; the five selected columns equal n.
            return Sql(sql + " order by d.create_date", rd, 5);
        }
    }
}
