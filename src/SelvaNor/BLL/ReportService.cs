using System;
using System.Collections;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Linq;
using System.Text.RegularExpressions;
using SelvaNor.DAL;
using Warehouse.DAL.Report;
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
        /// <summary>rows (dynamic rows or objects) as a table; names: its columns, space-separated.</summary>
        static DataTable Table(IEnumerable rows, int n, string names = null)
        {
            DataTable dt = new DataTable();
            string[] cols = names == null ? null : names.Split(' ');
            if (cols != null) foreach (string c in cols) dt.Columns.Add(c, typeof(object));
            foreach (object r in rows ?? new object[0])
            {
                var f = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
                foreach (var kv in r as IDictionary<string, object> ?? r.GetType().GetProperties().ToDictionary(p => p.Name, p => p.GetValue(r))) f[kv.Key] = kv.Value;
                if (cols == null) foreach (string k in f.Keys) if (!dt.Columns.Contains(k)) dt.Columns.Add(k, typeof(object));
                dt.Rows.Add(dt.Columns.Cast<DataColumn>().Select(c => { object v; return f.TryGetValue(c.ColumnName, out v) && v != null ? v : DBNull.Value; }).ToArray());
            }
            while (dt.Columns.Count < n) dt.Columns.Add();
            return dt;
        }

        /// <summary>
        /// An export sends Null (or undefined) for a field left empty, plain or quoted: no filter.
        /// </summary>
        static string N(string s)
        {
            string t = (s ?? "").Trim().Trim('\'');
            return t == "" || t.Equals("null", StringComparison.OrdinalIgnoreCase) || t.Equals("undefined", StringComparison.OrdinalIgnoreCase) ? "" : s;
        }

        /// <summary>A value an export quoted ('x') that the DAL takes plain.</summary>
        static string U(string s) => N(s).Trim().Trim('\'');

        /// <summary>A whitespace-separated list as the quoted SQL list the routes make of it ('a','b').</summary>
        static string InList(string s)
        {
            s = N(s).Trim();
            return s == "" ? "" : "'" + Regex.Replace(s.Replace("'", "''"), @"\s+", "','") + "'";
        }

        /// <summary>sql run through DbUtility with the values rd's conditions hold.</summary>
        static DataTable Sql(string sql, ReportDal rd, int n) =>
            Table(new DbUtility(ConfigurationManager.ConnectionStrings["mesConn"].ToString(), DbProviderType.SqlServer).ExecuteDataTable(sql, rd.DbParam()).Rows.Cast<DataRow>()
                .Select(r => r.Table.Columns.Cast<DataColumn>().ToDictionary(c => c.ColumnName, c => r[c])), n);

        public DataTable WOStatusInfoDT(string wo, string sales) => Table(new Warehouse.DAL.WOStatus.WOStatus().WOStatusInfo(N(wo), N(sales)), 8, "serial_nbr workorder sale_order wks_visit_date process_code el_grade final_grade pmax");
        public DataTable QCQueryInfo(string bt, string et, string lot, string workshop, string workorder, string station) =>
            Table(new Warehouse.DAL.QC.QC().QueryQCInfo(new { bt = N(bt), et = N(et), lot = N(lot), workshop = N(workshop), workorder = N(workorder), station = N(station) }), 16);
        public DataTable JKQueryInfo(string salesorder, string lot) => Table(new Warehouse.DAL.JKBB.Order().QueryInfo(N(salesorder), N(lot)), 0);
        public DataTable PackDelHistoryQueryInfoDT(string lot) => Table(new Warehouse.DAL.Packdalhistory.Packdalhistory().QueryInfo(new { lot = N(lot) }), 0);
        public DataTable WOprocessQueryInfoDT(string wo) => Table(new Warehouse.DAL.WOprocess.WOprocess().QueryInfo(N(wo)), 0);
        public DataTable TestDataDetailQueryInfo(string lot, string wo, string bt, string et, string workshop, string pallet_nbr, string sale_order, string containerno, string check_nbr) =>
            Table(new Warehouse.DAL.TestDataDetail.TestDataDetail().QueryData(InList(lot), N(wo), N(bt), N(et), N(workshop), N(pallet_nbr), N(sale_order), N(containerno), N(check_nbr)), 37,
                "container_nbr pallet_nbr pack_seq workorder sale_order serial_nbr wks_visit_date wks_id power_grade current_grade exterior_grade el_grade final_grade voc isc pmax vpm ipm ff rs rsh eff env_temp tmod cell_supplier cell_uop cell_color cell_grade cell_type cell_eff pallet_status_desc cell_qty EDGL fff crys_type cell_size hj_wks_id");
        public DataTable TestDataDetailQueryInfoFake(string lot, string wo, string bt, string et, string workshop, string pallet_nbr, string sale_order, string containerno, string check_nbr) =>
            Table(new Warehouse.DAL.TestDataDetail.TestDataDetail().QueryDataFake(N(lot), N(wo), N(bt), N(et), N(workshop), N(pallet_nbr), N(sale_order), N(containerno), N(check_nbr)), 14);
        public DataTable MultipleTestDetailQueryInfo(string lot, string wo, string bt, string et, string workshop) =>
            Table(new Warehouse.DAL.MultipleTest.MultipleTest().QueryStockInfoByPallet(new { lot = N(lot), wo = N(wo), bt = N(bt), et = N(et), workshop = N(workshop) }), 0);
        /// <summary>bt, workorder and et come quoted ('x') from the exports.</summary>
        public DataTable PackOutputQueryInfo(string workshop, string container, string pallet, string bt, string workorder, string et, string check, string lot) =>
            Table(new Warehouse.DAL.PackOutput.PackOutput().QueryInfo(N(workshop), U(bt), U(et), InList(lot), InList(container), InList(pallet), N(check), U(workorder)), 32,
                "container_nbr pallet_nbr pack_seq workorder sale_order serial_nbr pack_date wks_visit_date wks_id power_grade current_grade exterior_grade el_grade final_grade pmax ff voc isc vpm ipm rs rsh eff env_temp tmod cell_supplier cell_uop cell_color cell_grade cell_type cell_eff pallet_status_desc");
        /// <summary>
        /// The older pack-output list (QueryInfo2): its 55 columns in the DAL's order, the unnamed one (cell grade, always '') left
        /// empty; arguments as PackOutputQueryInfo's.
        /// </summary>
        public DataTable PackOutputQueryInfo2(string workshop, string container, string pallet, string bt, string workorder, string et, string check, string lot) =>
            Table(new Warehouse.DAL.PackOutput.PackOutput().QueryInfo2(N(workshop), U(bt), U(et), InList(lot), InList(container), InList(pallet), N(check), U(workorder)), 55,
                "pallet_nbr container_nbr serial_nbr workorder sale_order power_grade current_grade product_code el_grade exterior_grade final_grade wks_id pack_date descriptions pallet_status_desc shift_type"
                + " pmax voc isc ff vpm ipm rs rsh eff env_temp surf_temp temp ivfile_path pack_seq check_nbr cell_supplier cell_color_desc cell_type_desc cell_grade cell_uop fff eva_supplier_code eva_thickness"
                + " eva_lot_nbr bks_supplier_code bks_thickness bks_lot_nbr glass_supplier_code glass_thickness_desc glass_lot_nbr jbox_supplier_code jbox_model_desc jbox_lot_nbr frame_supplier_code"
                + " frame_thickness_desc frame_lot_nbr customer product_code_original wks_visit_date");
        public DataTable PackOutputDetailQueryInfo(string workshop, string container, string pallet, string bt, string workorder, string et, string check, string lot) =>
            Table(new Warehouse.DAL.PackOutput.PackOutput().QueryDetailInfo(N(workshop), U(bt), U(et), InList(lot), InList(container), InList(pallet), N(check), U(workorder)), 9, "pallet_nbr serial_nbr voc isc pmax vpm ipm ff wks_visit_date");
        /// <summary>
        /// The modules of a workshop, sales order, module type (type), final grade (mod) and station passed, in the
        /// pack-output list's 32 columns (PackOutput.QueryInfo's, packed or not).
        /// </summary>
        public DataTable ShiftProduction(string workshop, string type, string mod, string station, string saleorder)
        {
            ReportDal rd = new ReportDal();
            return Sql(@"select wh.containerno as container_nbr, ast.pallet_nbr, ast.pack_seq, ast.workorder, wm.sale_order, ast.serial_nbr, convert(varchar(100), ppk.pack_date, 120) as pack_date,
  convert(varchar(100), iv.wks_visit_date, 120) as wks_visit_date, iv.wks_id, ast.power_grade, ast.current_grade, ast.exterior_grade, ast.el_grade, ast.final_grade, iv.pmax, iv.ff, iv.voc, iv.isc,
  iv.vpm, iv.ipm, iv.rs, iv.rsh, iv.eff, iv.env_temp, iv.surf_temp as tmod, ms.descriptions as cell_supplier, a_uop.attr_value as cell_uop, a_color.attr_value as cell_color,
  a_grade.attr_value as cell_grade, a_type.attr_value as cell_type, a_eff.attr_value as cell_eff, dps.pallet_status_desc
  from mes_main.dbo.assembly_status ast
  left join mes_level2_iface.dbo.iv iv on ast.serial_nbr = iv.serial_nbr
  left join mes_main.dbo.pack_pallets ppk on ast.pallet_nbr = ppk.pallet_nbr
  left join mes_main.dbo.df_pallet_status dps on ppk.pallet_status = dps.pallet_status
  left join mes_main.dbo.trace_componnet_lot ab on ab.serial_nbr = ast.serial_nbr and ab.part_type = 'CELL'
  left join mes_level4_iface.dbo.master_supplier ms on ab.supplier_code = ms.supplier_code
  left join mes_main.dbo.wo_mfg wm on ast.workorder = wm.workorder
  left join wh.dbo.tcontainerpallet wh on ast.pallet_nbr = wh.palletno"
                + string.Concat("uop color grade type eff".Split(' ').Select(a => " left join mes_main.dbo.config_mat_attr a_" + a + " on ab.part_nbr = a_" + a + ".part_nbr and a_" + a + ".attr_code = 'cell_" + a + "'"))
                + " where 1=1" + rd.And("wm.area_code = @workshop", "workshop", N(workshop)) + rd.And("wm.mod_type = @type", "type", N(type)) + rd.And("ast.final_grade = @mod", "mod", N(mod))
                + rd.And("exists (select 1 from mes_main.dbo.trace_workstation_visit v join mes_main.dbo.config_workstation w on v.wks_id = w.wks_id where v.serial_nbr = ast.serial_nbr and w.process_code = @station)", "station", N(station))
                + rd.And("wm.sale_order = @saleorder", "saleorder", N(saleorder)) + " order by ast.serial_nbr", rd, 32);
        }
        public DataTable InventoryDT(string name, string locationname) => Table(new InventoryDal().Inventory(N(locationname), N(name)), 15);
        public DataTable InventoryJYDT(string name, string locationname) => Table(new InventoryJYDal().InventoryJY(N(locationname), N(name)), 14);
        public DataTable InventoryDetailedJYDT(string name, string locationname) => Table(new InventoryJYDal().InventoryDetailedJY(N(locationname), N(name)), 50);
        /// <summary>cnno and pnno come as quoted lists, as the route makes them.</summary>
        public DataTable StorageDT(string bt, string et, string name, string locationname, string cnno, string pnno, string final_grade, string power_grade, string workorder, string saleorder, string workshop, string serial) =>
            Table(new StorageReportDAL().Storage(N(bt), N(et), N(name), N(locationname), N(cnno), N(pnno), N(final_grade), N(power_grade), N(workorder), N(saleorder), N(workshop), N(serial)), 24);
        public DataTable StoreIssueDT(string bt, string et, string part_nbr, string workorder, string lot_nbr) => Table(new StoreIssueDAL().StoreIssue(N(bt), N(et), N(part_nbr), N(workorder), N(lot_nbr)), 11);
        public DataTable MaterialTraceabilityDT(string bt, string et, string wks_desc, string lot_nbr, string area_code, string orig_batch_nbr, string serial_nbr) =>
            Table(new MaterialTraceabilityDal().MaterialTraceability(N(lot_nbr), N(orig_batch_nbr), N(serial_nbr), N(bt), N(et), N(wks_desc), N(area_code)), 14);
        public DataTable FinalTestRoomDataDT(string workorder, string workshop, string bt, string et) => Table(new FinalTestRoomDataDal().FinalTestRoomData(N(bt), N(et), N(workshop), N(workorder)), 6);
        public DataTable WorkLotDT(string begintime, string endtime, string workorder, string workshop, string sale_order) => Table(new WorkLotDal().WorkLot(N(begintime), N(endtime), N(workshop), N(sale_order), InList(workorder)), 11);
        public DataTable BarCodeAndQualityRateDT(string workorder, string sale_order, string station) => Table(new BarCodeAndQualityRateDal().BarCodeAndQualityRate(N(sale_order), N(workorder), N(station)), 14,
            "workshop sale_order customer workorder plan_qty sn_qty station_qty good_rate Column1 Column2 Column3 Column4 Column5 scrap");
        public DataTable BatchRateDT(string workshop, string workorder, string sale_order) => Table(new BatchRateDal().BatchRate(N(sale_order), N(workorder), N(workshop)), 22);
        public DataTable PopoutDataDT(string workshop, string workorder, string field) => Table(new PopoutdataDal().Popoutdata(N(workshop), N(workorder), N(field)), 5);
        public DataTable ProduincStationDT(string bt, string et, string workshop, string station, string workorder, string saleorder, string field, string worktime) =>
            Table(new PopoutdataDal().Produinc(N(workshop), N(workorder), N(saleorder), N(station), N(bt), N(et), N(field), N(worktime)), 8);
        public DataTable ProduincDT(string bt, string et, string workshop, string station, string wksid, string workorder, string saleorder, string field, string worktime) =>
            Table(new PopoutdataDal().Produinc2(N(workshop), N(workorder), N(saleorder), N(station), N(wksid), N(bt), N(et), N(field), N(worktime)), 4);
        public DataTable SuppliesConsumedDT(string workshop, string workorder, string sale_order) => Table(new SuppliesConsumedDal().SuppliesConsumed(N(sale_order), N(workorder), N(workshop)), 18);
        public DataTable LinePositionsDT(string sale_order, string workorder) => Table(new LinePositionsDal().LinePositions(N(sale_order), N(workorder)), 17);
        public DataTable FinishProductLinePositionsDT(string area_code, string stations, string sale_order, string workorder, string container, string palletnbr, string serialnbr) =>
            Table(new FinishProductLinePositionsDal().FinishProductLinePositions(N(area_code), N(sale_order), N(stations), N(workorder), N(container), N(palletnbr), N(serialnbr)), 13);
        public DataTable CellBatchRateDT(string workshop, string wo, string sales) => Table(new CellBatchRateDal().CellBatchRate(N(sales), N(wo), N(workshop)), 13);
        public DataTable VelriBexDT(string bt, string et, string palletLot) => Table(new VelriBexDal().Search(N(bt), N(et), InList(palletLot)), 29);
        public DataTable RepairDT(string bt, string et, string sale_order, string workorder) => Table(new RepairDal().Repair(N(bt), N(et), N(sale_order), N(workorder)), 24);
        public DataTable ReceivedAndDepositDT(string bt, string et, string locationname, string name, string sale_order) => Table(new ReceivedAndDepositDAL().ReceivedAndDeposit(N(bt), N(et), N(name), N(locationname), N(sale_order)), 14);
        /// <summary>The route's rows have no work-order filter: workorders is not used.</summary>
        public DataTable ShipmentsReportDT(string bt, string et, string workshop, string containerno, string product_code, string workorders) =>
            Table(new Warehouse.DAL.ShipmentsReportDal.ShipmentsReportDal().ShipmentsReport(N(bt), N(et), N(workshop), N(product_code), "", InList(containerno)), 20);
        public DataTable PackCapacityDT(string saleorder, string workorder, string workshop) => Table(new PackCapacityDal().PackCapacity(N(workshop), N(workorder), N(saleorder)), 11);
        public DataTable FragmentationDT(string et, string bt, string workshop, string machine) => Table(new FragmentationRateDal().Fragmentation(N(machine), N(workshop), N(bt), N(et)), 0);
        public DataTable MoldingDT(string bt, string et, string workshop, string machine) => Table(new OnceMoldingRateDal().MoldingQuery(N(machine), N(workshop), N(bt), N(et)), 0);
        public DataTable QueryDT(string bt, string et, string text, string wo) => Table(new DataQueryDal().Query(N(wo), N(bt), N(et), InList(text)), 0);
        public DataTable UpshiftDT(string bt, string et, string wo) => Table(new UpshiftRateDal().Upshift(N(wo), N(bt), N(et)), 3);
        public DataTable QualityDT(string bt, string et, string wo) => Table(new QualityStatisticsDal().Quality(N(wo), N(bt), N(et)), 0);
        public DataTable ReprintDT(string bt, string et, string wo, string sn) => Table(new Warehouse.DAL.BarcodeReprint.BarcodeReprintDal().Reprint(N(wo), N(sn), N(bt), N(et)), 6);
        public DataTable DayPackCompleteDT(string saleorder, string workorder, string workshop) => Table(new DayPackCompleteDal().DayPackComplete(N(workshop), N(workorder), N(saleorder)), 6);
        public DataTable UnPackComponentDT(string saleorder, string workorder, string workshop) => Table(new UnPackComponentDal().UnPackComponent(N(workshop), N(workorder), N(saleorder)), 7);
        public DataTable MaterialBatchNumberDT(string workorder) => Table(new MaterialBatchNumberDal().MaterialBatchNumber(N(workorder)), 9);
        /// <summary>lotnbr comes quoted ('x') from the export.</summary>
        public DataTable MaterialLotDT(string lotnbr, string orignbr, string workorder) => Table(new MaterialLot().MaterialLotData(N(orignbr), U(lotnbr), InList(workorder)), 9);
        public DataTable CTMReportDT(string pallet_nbr, string bt, string et, string serialno, string workorder) => Table(new CTMReportDal().CTMQueryData(InList(serialno), N(workorder), N(bt), N(et), N(pallet_nbr)), 30);
        public DataTable CurEverydayStationCapacityDT(string year, string station, string month, string workshop) =>
            Table(new CurEverydayStationCapacityDal().CurEverydayStationCapacity(N(workshop), N(station), N(year), N(month)), 4);
        public DataTable StationNbrAndGoingDT(string bt, string et, string workshop, string station, string workorder, string saleorder, string worktime) =>
            Table(new ProductionReportDal().StationNbrAndGoing(N(bt), N(et), N(workshop), N(station), N(workorder), N(saleorder), N(worktime)), 5);
        public DataTable StationDetailedDT(string bt, string et, string workshop, string station, string workorder, string wks_id, string saleorder, string worktime) =>
            Table(new ProductionReportDal().StationDetailed(N(bt), N(et), N(workshop), N(station), N(wks_id), N(workorder), N(saleorder), N(worktime)), 12);
        public DataTable PressureResistantInfo(string lot, string bt, string et) =>
            Table(new PressureResistant().QueryData(InList(lot), N(bt), N(et)), 11, "BarCode MemoryId StepId UserId ReadMode Source ReadData1 Limit ReadData2 ReadTime LastTime");

        const string Passed = ",(select count(distinct v.serial_nbr) from mes_main.dbo.trace_workstation_visit v join mes_main.dbo.config_workstation c on v.wks_id = c.wks_id join mes_main.dbo.assembly_status s on s.serial_nbr = v.serial_nbr where s.workorder = w.workorder and c.process_code = '{0}') as qty_{0}";

        /// <summary>
        /// Work orders made between bt and et (creation date): their quantities, the modules that
        /// passed layup (M15), framing (M45) and cleaning (N50), the final grades counted
        /// ("A:10 B:2") and the mean measured power.
        /// </summary>
        public DataTable WOFinishStatusDT(string bt, string et, string customer, string wo, string saleorder)
        {
            ReportDal rd = new ReportDal();
            string where = " from mes_main.dbo.wo_mfg w where 1=1" + rd.And("w.create_date >= @bt", "bt", N(bt)) + rd.And("w.create_date <= @et", "et", N(et))
                + rd.And("w.customer = @customer", "customer", N(customer)) + rd.And("w.workorder = @wo", "wo", N(wo)) + rd.And("w.sale_order = @so", "so", N(saleorder));
            DataTable dt = Sql("select convert(varchar(10), w.create_date, 120) as create_date, convert(varchar(10), w.plan_date, 120) as plan_date, w.customer, w.sale_order, w.workorder, w.workorder_ex, w.max_power_grade, w.plan_qty"
                + string.Format(Passed, "M15") + string.Format(Passed, "M45") + string.Format(Passed, "N50") + ", w.cell_supplier_desc, w.cell_type, '' as grades"
                + ", (select cast(avg(i.pmax) as numeric(18,2)) from mes_level2_iface.dbo.iv i join mes_main.dbo.assembly_status s on s.serial_nbr = i.serial_nbr where s.workorder = w.workorder) as pmax" + where + " order by w.create_date", rd, 15);
            DataTable grades = Sql("select s.workorder, s.final_grade, count(*) as qty from mes_main.dbo.assembly_status s join (select w.workorder" + where + ") x on x.workorder = s.workorder group by s.workorder, s.final_grade order by s.final_grade", rd, 0);
            foreach (DataRow r in dt.Rows)
                r["grades"] = string.Join(" ", grades.Rows.Cast<DataRow>().Where(g => Equals(g["workorder"], r["workorder"])).Select(g => g["final_grade"] + ":" + g["qty"]));
            return dt;
        }

        /// <summary>
        /// The modules that passed a station in a shift: workshop, shift, module, type, station,
        /// workstation, time, work order, product, cell lot and its supplier, final grade.
        /// </summary>
        public DataTable ShiftProductionDT(string bt, string station, string team, string workshop, string et, string workorder, string saleorder)
        {
            ReportDal rd = new ReportDal();
            return Sql(@"select e.descriptions as workshop, st.descriptions as shift, a.serial_nbr, f.mod_type, d.descriptions as process, a.wks_id, convert(varchar(100), a.wks_visit_date, 120) as wks_visit_date,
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
  where 1=1" + rd.And("a.wks_visit_date >= @bt", "bt", N(bt)) + rd.And("a.wks_visit_date <= @et", "et", N(et)) + rd.And("b.area_code = @workshop", "workshop", N(workshop))
                + rd.And("b.process_code = @station", "station", N(station)) + rd.And("a.shift_type = @team", "team", N(team)) + rd.And("c.workorder = @workorder", "workorder", N(workorder))
                + rd.And("f.sale_order = @saleorder", "saleorder", N(saleorder)) + " order by a.wks_visit_date", rd, 13);
        }

        /// <summary>
        /// Faults recorded on the modules of a sales order between bt and et: module, line of the
        /// workstation, position, time and the recorded text.
        /// </summary>
        public DataTable StepperDT(string bt, string et, string saleorder)
        {
            ReportDal rd = new ReportDal();
            return Sql("select d.serial_nbr, c.line_id, d.position, convert(varchar(100), d.create_date, 120) as create_date, d.remark from mes_main.dbo.defects d left join mes_main.dbo.config_workstation c on d.wks_id = c.wks_id"
                + " left join mes_main.dbo.assembly_status s on s.serial_nbr = d.serial_nbr left join mes_main.dbo.wo_mfg w on w.workorder = s.workorder where 1=1"
                + rd.And("d.create_date >= @bt", "bt", N(bt)) + rd.And("d.create_date <= @et", "et", N(et)) + rd.And("w.sale_order = @so", "so", N(saleorder)) + " order by d.create_date", rd, 5);
        }
    }
}
