/*
 * Defines an Entity Framework 6 context that maps one set of database tables to typed collections,
 * along with two of the row classes it uses. The context reads its connection from a named
 * configuration entry and exposes one DbSet per table. OnModelCreating then overrides the default
 * column shapes: it gives exact decimal precision and scale to measurement, power, current and
 * quantity fields, and marks a few string columns as fixed-length. The two classes at the end hold
 * per-serial measurement rows. One is keyed by serial number alone. The other is keyed by a uuid
 * plus serial number, so one serial can appear in several rows.
 */
namespace Warehouse.Models.mesModel
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data.Entity;
    using System.Data.Entity.ModelConfiguration.Configuration;

    /// <summary>
    /// Callers create a context, query or change its sets, call SaveChanges, then dispose it. It is
    /// a DbContext, so it tracks every entity it loads and is meant to live for a short unit of
    /// work.
    /// </summary>
    public class mesModel1 : DbContext
    {
        /// <summary>
        /// The "name=" form makes Entity Framework look up a connection string called mesModel in
        /// the application configuration. If that entry is missing, creating the context throws
        /// instead of falling back to a default database.
        /// </summary>
        public mesModel1()
            : base("name=mesModel")
        {
        }

        /// <summary>
        /// Each set below maps by convention to the table of its entity type. The properties are
        /// virtual, so Entity Framework can populate them and tests can substitute them.
        /// </summary>
        public virtual DbSet<assembly_basis> assembly_basis { get; set; }
        public virtual DbSet<assembly_Reprintlog> assembly_Reprintlog { get; set; }
        public virtual DbSet<assembly_status> assembly_status { get; set; }
        public virtual DbSet<cfg_time_cnstrnt_by_wkstype> cfg_time_cnstrnt_by_wkstype { get; set; }
        public virtual DbSet<cfg_time_cnstrnt_by_wo> cfg_time_cnstrnt_by_wo { get; set; }
        public virtual DbSet<config_bom> config_bom { get; set; }
        public virtual DbSet<config_bom_mfg> config_bom_mfg { get; set; }
        public virtual DbSet<config_defect_group> config_defect_group { get; set; }
        public virtual DbSet<config_defect_type> config_defect_type { get; set; }
        public virtual DbSet<config_finalgrade> config_finalgrade { get; set; }
        public virtual DbSet<config_marklabels> config_marklabels { get; set; }
        public virtual DbSet<config_mat_bks> config_mat_bks { get; set; }
        public virtual DbSet<config_mat_cell> config_mat_cell { get; set; }
        public virtual DbSet<config_mat_eva> config_mat_eva { get; set; }
        public virtual DbSet<config_mat_frame> config_mat_frame { get; set; }
        public virtual DbSet<config_mat_glass> config_mat_glass { get; set; }
        public virtual DbSet<config_mat_jbox> config_mat_jbox { get; set; }
        public virtual DbSet<config_pack_rule> config_pack_rule { get; set; }
        public virtual DbSet<config_pack_rule_hist> config_pack_rule_hist { get; set; }
        public virtual DbSet<config_power> config_power { get; set; }
        public virtual DbSet<config_power_current> config_power_current { get; set; }
        public virtual DbSet<config_power_group> config_power_group { get; set; }
        public virtual DbSet<config_process> config_process { get; set; }
        public virtual DbSet<config_process_group> config_process_group { get; set; }
        public virtual DbSet<config_product_process> config_product_process { get; set; }
        public virtual DbSet<config_products> config_products { get; set; }
        public virtual DbSet<config_report_grade> config_report_grade { get; set; }
        public virtual DbSet<config_valid_supplier> config_valid_supplier { get; set; }
        public virtual DbSet<config_wks_attr_allowed> config_wks_attr_allowed { get; set; }
        public virtual DbSet<config_wo_grdcode> config_wo_grdcode { get; set; }
        public virtual DbSet<config_wo_pwrcode> config_wo_pwrcode { get; set; }
        public virtual DbSet<config_workstation> config_workstation { get; set; }
        public virtual DbSet<config_workstation_attribute> config_workstation_attribute { get; set; }
        public virtual DbSet<config_workstation_idle> config_workstation_idle { get; set; }
        public virtual DbSet<defects> defects { get; set; }
        public virtual DbSet<df_areas> df_areas { get; set; }
        public virtual DbSet<df_familys> df_familys { get; set; }
        public virtual DbSet<df_instance_attribute> df_instance_attribute { get; set; }
        public virtual DbSet<df_lines> df_lines { get; set; }
        public virtual DbSet<df_miscellaneous> df_miscellaneous { get; set; }
        public virtual DbSet<df_pallet_status> df_pallet_status { get; set; }
        public virtual DbSet<df_processes> df_processes { get; set; }
        public virtual DbSet<df_serial_status> df_serial_status { get; set; }
        public virtual DbSet<df_shift_type> df_shift_type { get; set; }
        public virtual DbSet<df_source> df_source { get; set; }
        public virtual DbSet<df_source_group> df_source_group { get; set; }
        public virtual DbSet<df_status_container> df_status_container { get; set; }
        public virtual DbSet<df_wo_status> df_wo_status { get; set; }
        public virtual DbSet<df_wo_type> df_wo_type { get; set; }
        public virtual DbSet<error_log> error_log { get; set; }
        public virtual DbSet<labor_output> labor_output { get; set; }
        public virtual DbSet<oem_assemblies> oem_assemblies { get; set; }
        public virtual DbSet<oem_assembly> oem_assembly { get; set; }
        public virtual DbSet<oem_assembly_2> oem_assembly_2 { get; set; }
        public virtual DbSet<oem_assembly_control> oem_assembly_control { get; set; }
        public virtual DbSet<oem_assembly_status> oem_assembly_status { get; set; }
        public virtual DbSet<oem_assembly_upload> oem_assembly_upload { get; set; }
        public virtual DbSet<oem_pallets> oem_pallets { get; set; }
        public virtual DbSet<pack_containers> pack_containers { get; set; }
        public virtual DbSet<pack_material_lot> pack_material_lot { get; set; }
        public virtual DbSet<pack_pallets> pack_pallets { get; set; }
        public virtual DbSet<pallets_check> pallets_check { get; set; }
        public virtual DbSet<pallets_check_deleted_hist> pallets_check_deleted_hist { get; set; }
        public virtual DbSet<pallets_deleted_hist> pallets_deleted_hist { get; set; }
        public virtual DbSet<pallets_module_replace> pallets_module_replace { get; set; }
        public virtual DbSet<pallets_recyclable> pallets_recyclable { get; set; }
        public virtual DbSet<qc_visit> qc_visit { get; set; }
        public virtual DbSet<rfid_readlog> rfid_readlog { get; set; }
        public virtual DbSet<rfid_writedlog> rfid_writedlog { get; set; }
        public virtual DbSet<seq_ctrl_assembly> seq_ctrl_assembly { get; set; }
        public virtual DbSet<seq_ctrl_assembly_jy> seq_ctrl_assembly_jy { get; set; }
        public virtual DbSet<seq_ctrl_assembly_oem> seq_ctrl_assembly_oem { get; set; }
        public virtual DbSet<seq_ctrl_checknbr> seq_ctrl_checknbr { get; set; }
        public virtual DbSet<seq_ctrl_container> seq_ctrl_container { get; set; }
        public virtual DbSet<seq_ctrl_container_jy> seq_ctrl_container_jy { get; set; }
        public virtual DbSet<seq_ctrl_container_oem> seq_ctrl_container_oem { get; set; }
        public virtual DbSet<seq_ctrl_material_lot> seq_ctrl_material_lot { get; set; }
        public virtual DbSet<seq_ctrl_pallet> seq_ctrl_pallet { get; set; }
        public virtual DbSet<seq_ctrl_pallet_jy> seq_ctrl_pallet_jy { get; set; }
        public virtual DbSet<seq_ctrl_pallet_oem> seq_ctrl_pallet_oem { get; set; }
        public virtual DbSet<seq_ctrl_wo> seq_ctrl_wo { get; set; }
        public virtual DbSet<seq_ctrl_wo_zx> seq_ctrl_wo_zx { get; set; }
        public virtual DbSet<trace_componnet_lot> trace_componnet_lot { get; set; }
        public virtual DbSet<trace_workstation_visit> trace_workstation_visit { get; set; }
        public virtual DbSet<valid_plant> valid_plant { get; set; }
        public virtual DbSet<wks_component> wks_component { get; set; }
        public virtual DbSet<wo_material_issue> wo_material_issue { get; set; }
        public virtual DbSet<wo_mfg> wo_mfg { get; set; }
        public virtual DbSet<wo_miscellaneous> wo_miscellaneous { get; set; }
        public virtual DbSet<df_check_status> df_check_status { get; set; }
        public virtual DbSet<df_pallet_station> df_pallet_station { get; set; }
        public virtual DbSet<df_wks_visit_type> df_wks_visit_type { get; set; }
        public virtual DbSet<pallets_check_temp> pallets_check_temp { get; set; }
        public virtual DbSet<wms_InBound> wms_InBound { get; set; }
        public virtual DbSet<wms_OutBound> wms_OutBound { get; set; }

        /// <summary>
        /// Entity Framework runs this once per application domain when it first builds the model,
        /// and caches the result. Edits here take effect only after a restart, and they must match
        /// the real column types. Without these calls, decimals would map to the provider default
        /// of precision 18 and scale 2. Four-decimal measurement values would then lose their last
        /// two digits.
        /// </summary>
        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
            // HasPrecision(p, s) allows p digits in total, of which s come after the point. For
            // example, (4, 2) holds values up to 99.99.
            modelBuilder.Entity<config_bom>()
                .Property(e => e.serial_requirement)
                .HasPrecision(4, 2);

            // With (5, 2), the largest value is 999.99. Values that need more whole digits cannot
            // be stored in the column.
            modelBuilder.Entity<config_bom>()
                .Property(e => e.lost_ratio)
                .HasPrecision(5, 2);

            modelBuilder.Entity<config_bom_mfg>()
                .Property(e => e.serial_requirement)
                .HasPrecision(4, 2);

            modelBuilder.Entity<config_bom_mfg>()
                .Property(e => e.lost_ratio)
                .HasPrecision(5, 2);

            // The lower and upper power bounds share one precision, so they hold the same range of
            // values and can be compared directly. The same pair appears again for the work-order
            // power code entity below.
            modelBuilder.Entity<config_power>()
                .Property(e => e.lower_power)
                .HasPrecision(5, 2);

            modelBuilder.Entity<config_power>()
                .Property(e => e.upper_power)
                .HasPrecision(5, 2);

            // With (6, 4), the largest value is 99.9999. This leaves four decimal places for
            // current bounds, but only two whole digits.
            modelBuilder.Entity<config_power_current>()
                .Property(e => e.lower_current)
                .HasPrecision(6, 4);

            modelBuilder.Entity<config_power_current>()
                .Property(e => e.upper_current)
                .HasPrecision(6, 4);

            modelBuilder.Entity<config_wo_pwrcode>()
                .Property(e => e.lower_power)
                .HasPrecision(5, 2);

            modelBuilder.Entity<config_wo_pwrcode>()
                .Property(e => e.upper_power)
                .HasPrecision(5, 2);

            // The three measurement entities, oem_assemblies, oem_assembly and oem_assembly_2, get
            // identical precisions for every measured field. Keep them in step when changing one,
            // or rows copied between them could be rounded or rejected. With (7, 4), the largest
            // value is 999.9999.
            modelBuilder.Entity<oem_assemblies>()
                .Property(e => e.pmax)
                .HasPrecision(7, 4);

            modelBuilder.Entity<oem_assemblies>()
                .Property(e => e.voc)
                .HasPrecision(7, 4);

            modelBuilder.Entity<oem_assemblies>()
                .Property(e => e.isc)
                .HasPrecision(7, 4);

            modelBuilder.Entity<oem_assemblies>()
                .Property(e => e.ff)
                .HasPrecision(7, 4);

            modelBuilder.Entity<oem_assemblies>()
                .Property(e => e.vpm)
                .HasPrecision(7, 4);

            modelBuilder.Entity<oem_assemblies>()
                .Property(e => e.ipm)
                .HasPrecision(7, 4);

            // The temperatures use (6, 4), so they allow one fewer whole digit than the electrical
            // values. The largest value is 99.9999.
            modelBuilder.Entity<oem_assemblies>()
                .Property(e => e.env_temp)
                .HasPrecision(6, 4);

            modelBuilder.Entity<oem_assemblies>()
                .Property(e => e.surf_temp)
                .HasPrecision(6, 4);

            modelBuilder.Entity<oem_assembly>()
                .Property(e => e.pmax)
                .HasPrecision(7, 4);

            modelBuilder.Entity<oem_assembly>()
                .Property(e => e.voc)
                .HasPrecision(7, 4);

            modelBuilder.Entity<oem_assembly>()
                .Property(e => e.isc)
                .HasPrecision(7, 4);

            modelBuilder.Entity<oem_assembly>()
                .Property(e => e.ff)
                .HasPrecision(7, 4);

            modelBuilder.Entity<oem_assembly>()
                .Property(e => e.vpm)
                .HasPrecision(7, 4);

            modelBuilder.Entity<oem_assembly>()
                .Property(e => e.ipm)
                .HasPrecision(7, 4);

            modelBuilder.Entity<oem_assembly>()
                .Property(e => e.env_temp)
                .HasPrecision(6, 4);

            modelBuilder.Entity<oem_assembly>()
                .Property(e => e.surf_temp)
                .HasPrecision(6, 4);

            modelBuilder.Entity<oem_assembly_2>()
                .Property(e => e.pmax)
                .HasPrecision(7, 4);

            modelBuilder.Entity<oem_assembly_2>()
                .Property(e => e.voc)
                .HasPrecision(7, 4);

            modelBuilder.Entity<oem_assembly_2>()
                .Property(e => e.isc)
                .HasPrecision(7, 4);

            modelBuilder.Entity<oem_assembly_2>()
                .Property(e => e.ff)
                .HasPrecision(7, 4);

            modelBuilder.Entity<oem_assembly_2>()
                .Property(e => e.vpm)
                .HasPrecision(7, 4);

            modelBuilder.Entity<oem_assembly_2>()
                .Property(e => e.ipm)
                .HasPrecision(7, 4);

            modelBuilder.Entity<oem_assembly_2>()
                .Property(e => e.env_temp)
                .HasPrecision(6, 4);

            modelBuilder.Entity<oem_assembly_2>()
                .Property(e => e.surf_temp)
                .HasPrecision(6, 4);

            // IsFixedLength maps the string to a fixed-width character column instead of a
            // variable-width one. On stores that pad such columns with trailing spaces, values
            // come back padded and may need trimming before comparison.
            modelBuilder.Entity<oem_assembly_control>()
                .Property(e => e.visit_type)
                .IsFixedLength();

            modelBuilder.Entity<oem_assembly_status>()
                .Property(e => e.serial_nbr)
                .IsFixedLength();

            // A lot quantity and its remaining quantity use the same (10, 4) precision, so the
            // remaining amount can be set from the full quantity without rounding. The largest
            // value is 999999.9999.
            modelBuilder.Entity<pack_material_lot>()
                .Property(e => e.lot_qty)
                .HasPrecision(10, 4);

            modelBuilder.Entity<pack_material_lot>()
                .Property(e => e.lot_qty_remaining)
                .HasPrecision(10, 4);

            modelBuilder.Entity<pack_material_lot>()
                .Property(e => e.serial_requirement)
                .HasPrecision(4, 2);

            // in_use is also fixed-length, so a read value may carry padding that an exact string
            // comparison would not expect.
            modelBuilder.Entity<pallets_recyclable>()
                .Property(e => e.in_use)
                .IsFixedLength();

            // A scale of 0 stores whole numbers only, up to ten digits. Fractions are dropped or
            // rejected rather than kept.
            modelBuilder.Entity<wo_material_issue>()
                .Property(e => e.issue_qty)
                .HasPrecision(10, 0);

            // inboundID is fixed-length, so lookups by this identifier depend on how the store
            // pads and compares fixed-width strings.
            modelBuilder.Entity<wms_InBound>()
                .Property(e => e.inboundID)
                .IsFixedLength();
        }
    }

    /// <summary>
    /// One measurement row per serial number, with the pallet, work order, grades and electrical
    /// results recorded for that serial. Adding a second row with the same serial fails, because
    /// the serial is the whole key.
    /// </summary>
    public class oem_assemblies
    {
        /// <summary>
        /// A single-column key needs no Column(Order). A serial longer than 30 characters fails the
        /// StringLength check when SaveChanges validates the entity.
        /// </summary>
        [Key]
        [StringLength(30)]
        public string serial_nbr { get; set; }

        /// <summary>
        /// On a string, Required rejects both null and the empty string during validation on
        /// SaveChanges. That save then throws and writes none of its changes.
        /// </summary>
        [Required]
        [StringLength(30)]
        public string pallet_nbr { get; set; }

        [Required]
        [StringLength(20)]
        public string plant_id { get; set; }

        [Required]
        [StringLength(50)]
        public string machine_name { get; set; }

        [Required]
        [StringLength(30)]
        public string create_user { get; set; }

        /// <summary>
        /// Non-nullable value types such as this date and the decimals below map to NOT NULL
        /// columns. An unset value is saved as the type's default rather than rejected; for a
        /// DateTime that is DateTime.MinValue, which some date column types cannot hold.
        /// </summary>
        public DateTime create_date { get; set; }

        [Required]
        [StringLength(30)]
        public string workorder { get; set; }

        [Required]
        [StringLength(20)]
        public string product_code { get; set; }

        [Required]
        [StringLength(45)]
        public string schedule_nbr { get; set; }

        [Required]
        [StringLength(5)]
        public string serial_status { get; set; }

        [Required]
        [StringLength(10)]
        public string exterior_grade { get; set; }

        [Required]
        [StringLength(10)]
        public string el_grade { get; set; }

        [Required]
        [StringLength(10)]
        public string final_grade { get; set; }

        /// <summary>
        /// power_grade is a 16-bit integer, while the other grades are strings of up to 10
        /// characters.
        /// </summary>
        public short power_grade { get; set; }

        [Required]
        [StringLength(10)]
        public string current_grade { get; set; }

        /// <summary>
        /// The scale of these six electrical values comes from OnModelCreating, which sets it to
        /// (7, 4). The attributes on this class do not set it.
        /// </summary>
        public decimal pmax { get; set; }

        public decimal voc { get; set; }

        public decimal isc { get; set; }

        public decimal ff { get; set; }

        public decimal vpm { get; set; }

        public decimal ipm { get; set; }

        /// <summary>
        /// The two temperatures are nullable, so a row can be saved without them. Their precision
        /// is (6, 4), set in OnModelCreating.
        /// </summary>
        public decimal? env_temp { get; set; }

        public decimal? surf_temp { get; set; }

        /// <summary>
        /// rs, rsh and eff are single-precision floats with no configured precision. They keep
        /// about seven significant digits and may not round-trip exact decimal fractions.
        /// </summary>
        public float? rs { get; set; }

        public float? rsh { get; set; }

        public float? eff { get; set; }
    }

    /// <summary>
    /// Holds the same measurement fields as oem_assemblies, minus the plant, machine and creator
    /// columns, plus a status byte. Its two-part key lets one serial number have several rows as
    /// long as their uuid values differ.
    /// </summary>
    public class oem_assembly
    {
        /// <summary>
        /// With a composite key declared by attributes, Entity Framework needs Column(Order) on
        /// every key part to fix their order. Without it, building the model fails. uuid is the
        /// first key part.
        /// </summary>
        [Key]
        [Column(Order = 0)]
        [StringLength(50)]
        public string uuid { get; set; }

        /// <summary>
        /// serial_nbr is the second key part. A Find call on this set must pass the uuid first and
        /// then the serial, in that order.
        /// </summary>
        [Key]
        [Column(Order = 1)]
        [StringLength(30)]
        public string serial_nbr { get; set; }

        /// <summary>
        /// Nothing in this class links the pallet number to a pallet entity. It is stored as a
        /// plain required string of up to 30 characters.
        /// </summary>
        [Required]
        [StringLength(30)]
        public string pallet_nbr { get; set; }

        [Required]
        [StringLength(30)]
        public string workorder { get; set; }

        [Required]
        [StringLength(20)]
        public string product_code { get; set; }

        [Required]
        [StringLength(45)]
        public string schedule_nbr { get; set; }

        [Required]
        [StringLength(5)]
        public string serial_status { get; set; }

        [Required]
        [StringLength(10)]
        public string exterior_grade { get; set; }

        [Required]
        [StringLength(10)]
        public string el_grade { get; set; }

        [Required]
        [StringLength(10)]
        public string final_grade { get; set; }

        public short power_grade { get; set; }

        [Required]
        [StringLength(10)]
        public string current_grade { get; set; }

        public decimal pmax { get; set; }

        public decimal voc { get; set; }

        public decimal isc { get; set; }

        public decimal ff { get; set; }

        public decimal vpm { get; set; }

        public decimal ipm { get; set; }

        public decimal? env_temp { get; set; }

        public decimal? surf_temp { get; set; }

        /// <summary>
        /// status_flag is a single unsigned byte (0 to 255) and, being non-nullable, defaults to 0
        /// when left unset.
        /// </summary>
        public byte status_flag { get; set; }

        public float? rs { get; set; }

        public float? rsh { get; set; }

        public float? eff { get; set; }
    }
}
