/*
 * Entity classes that map tables of the mes databases for Entity Framework, one class per table,
 * with no navigation properties or logic of their own. EF finds a key unaided only in a property
 * named id, or the class name plus Id, in any letter case. Every table keyed some other way
 * therefore marks its key with [Key]. A key of two or three columns gives each part a
 * Column(Order), which fixes the sequence EF uses for that key.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Warehouse.Models.mesModel
{
    // Tables that mesModel and mesModel1 name in their DbSets. An entity the code only names
    // there carries just its key; the others hold the columns the code reads.
    public class assembly_basis
    {
        /// <summary>
        /// serial_nbr matches neither id nor assembly_basisId, so without [Key] EF would find no
        /// key and reject the model with a no-key error when the context is first built.
        /// </summary>
        [Key]
        public string serial_nbr { get; set; }
    }

    public class assembly_status
    {
        /// <summary>
        /// Keyed by serial number for the same reason as assembly_basis, so EF tracks at most one
        /// entity per serial_nbr here too.
        /// </summary>
        [Key]
        public string serial_nbr { get; set; }
    }

    public class assembly_Reprintlog
    {
        /// <summary>
        /// An int named id is taken as the key by convention and treated as store-generated, so EF
        /// leaves it out of the inserts it sends. The same holds for each class below that is keyed
        /// by id.
        /// </summary>
        public int id { get; set; }
    }

    public class cfg_time_cnstrnt_by_wkstype
    {
        public int id { get; set; }
    }

    public class cfg_time_cnstrnt_by_wo
    {
        public int id { get; set; }
    }

    public class config_bom
    {
        public int id { get; set; }
        /// <summary>
        /// Plain decimal columns with no precision mapped here; the same pair sits in config_bom_id
        /// and config_bom_mfg under different keys.
        /// </summary>
        public decimal serial_requirement { get; set; }
        public decimal lost_ratio { get; set; }
    }

    public class config_bom_id
    {
        /// <summary>
        /// Two-part key: a bom_part_nbr is unique only within its bom_id. Order 0 and 1 give the
        /// sequence DbSet.Find expects, so Find(bomId, partNbr) works and Find(partNbr, bomId) does
        /// not.
        /// </summary>
        [Key, Column(Order = 0)]
        public string bom_id { get; set; }
        [Key, Column(Order = 1)]
        public string bom_part_nbr { get; set; }
        public decimal serial_requirement { get; set; }
        public decimal lost_ratio { get; set; }
    }

    public class config_bom_mfg
    {
        public int id { get; set; }
        public decimal serial_requirement { get; set; }
        public decimal lost_ratio { get; set; }
    }

    public class config_defect_group
    {
        [Key]
        public int defect_group_id { get; set; }
    }

    public class config_defect_type
    {
        [Key]
        public int defect_type_id { get; set; }
    }

    public class config_finalgrade
    {
        /// <summary>
        /// Composite key of customer then final_grade, so a grade name may repeat across customers
        /// but not within one customer.
        /// </summary>
        [Key, Column(Order = 0)]
        public string customer { get; set; }
        [Key, Column(Order = 1)]
        public string final_grade { get; set; }
    }

    public class config_marklabels
    {
        public int id { get; set; }
    }

    public class config_mat_bks
    {
        [Key]
        public string part_nbr { get; set; }
    }

    public class config_mat_cell
    {
        [Key]
        public string part_nbr { get; set; }
    }

    public class config_mat_eva
    {
        [Key]
        public string part_nbr { get; set; }
    }

    public class config_mat_frame
    {
        [Key]
        public string part_nbr { get; set; }
    }

    public class config_mat_glass
    {
        [Key]
        public string part_nbr { get; set; }
    }

    public class config_mat_jbox
    {
        [Key]
        public string part_nbr { get; set; }
    }

    public class config_pack_rule
    {
        public int id { get; set; }
    }

    public class config_pack_rule_hist
    {
        public int id { get; set; }
    }

    public class config_power
    {
        /// <summary>
        /// The key is power_grade_group_id then power_grade, so Find takes (group, grade). short
        /// maps to a 16-bit integer column.
        /// </summary>
        [Key, Column(Order = 0)]
        public short power_grade_group_id { get; set; }
        [Key, Column(Order = 1)]
        public short power_grade { get; set; }
        /// <summary>
        /// A grade's power range as two decimals; no check here keeps lower_power below
        /// upper_power.
        /// </summary>
        public decimal lower_power { get; set; }
        public decimal upper_power { get; set; }
    }

    public class config_power_current
    {
        /// <summary>
        /// Extends config_power's key with current_grade, so one power grade of a group can hold
        /// several current grades, each with its own lower_current to upper_current range.
        /// </summary>
        [Key, Column(Order = 0)]
        public short power_grade_group_id { get; set; }
        [Key, Column(Order = 1)]
        public short power_grade { get; set; }
        [Key, Column(Order = 2)]
        public string current_grade { get; set; }
        public decimal lower_current { get; set; }
        public decimal upper_current { get; set; }
    }

    public class config_power_group
    {
        /// <summary>
        /// Needs [Key] because power_grade_group_id is not named after this class; its short type
        /// matches the first part of config_power's key.
        /// </summary>
        [Key]
        public short power_grade_group_id { get; set; }
        public string descriptions { get; set; }
        /// <summary>
        /// active_flag is a byte rather than a bool, so code reads it as a number from 0 to 255.
        /// </summary>
        public byte active_flag { get; set; }
    }

    public class config_process
    {
        [Key]
        public string process_code { get; set; }
    }

    public class config_process_group
    {
        [Key]
        public string process_group_id { get; set; }
    }

    public class config_product_process
    {
        public int id { get; set; }
    }

    public class config_products
    {
        /// <summary>
        /// product_code is the string key; cell_qty, crys_type_id and mod_spec_id are plain ints
        /// with no mapped link to other entities.
        /// </summary>
        [Key]
        public string product_code { get; set; }
        public int cell_qty { get; set; }
        public int crys_type_id { get; set; }
        public int mod_spec_id { get; set; }
    }

    public class config_report_grade
    {
        public int id { get; set; }
    }

    public class config_valid_supplier
    {
        public int id { get; set; }
    }

    public class config_wks_attr_allowed
    {
        public int id { get; set; }
    }

    public class config_wo_grdcode
    {
        public int id { get; set; }
    }

    public class config_wo_pwrcode
    {
        public int id { get; set; }
        /// <summary>
        /// Unlike config_power, this power range hangs under a single int id key, not under a group
        /// and grade.
        /// </summary>
        public decimal lower_power { get; set; }
        public decimal upper_power { get; set; }
    }

    public class config_workstation
    {
        [Key]
        public string wks_id { get; set; }
    }

    public class config_workstation_attribute
    {
        public int id { get; set; }
    }

    public class config_workstation_idle
    {
        public int id { get; set; }
    }

    public class defect
    {
        public int id { get; set; }
    }

    public class defects
    {
        public int id { get; set; }
    }

    public class df_areas
    {
        /// <summary>
        /// String key; active_flag is a byte here as in config_power_group.
        /// </summary>
        [Key]
        public string area_code { get; set; }
        public string descriptions { get; set; }
        public byte active_flag { get; set; }
    }

    public class df_check_status
    {
        [Key]
        public string check_status { get; set; }
    }

    public class df_familys
    {
        [Key]
        public string family_code { get; set; }
    }

    public class df_instance_attribute
    {
        public int id { get; set; }
    }

    public class df_lines
    {
        [Key]
        public string line_id { get; set; }
    }

    public class df_miscellaneous
    {
        public int id { get; set; }
    }

    public class df_order_type
    {
        [Key]
        public string order_type { get; set; }
        public string descriptions { get; set; }
    }

    public class df_pallet_station
    {
        [Key]
        public string pallet_station { get; set; }
    }

    public class df_pallet_status
    {
        /// <summary>
        /// A byte key, so pallet status codes range from 0 to 255 at most.
        /// </summary>
        [Key]
        public byte pallet_status { get; set; }
    }

    public class df_processes
    {
        [Key]
        public string process_code { get; set; }
    }

    public class df_serial_status
    {
        [Key]
        public string serial_status { get; set; }
    }

    public class df_shift_type
    {
        [Key]
        public string shift_type { get; set; }
    }

    public class df_source
    {
        /// <summary>
        /// source_id matches neither id nor df_sourceId, hence [Key]. As a single int key, EF still
        /// treats it as store-generated.
        /// </summary>
        [Key]
        public int source_id { get; set; }
        /// <summary>
        /// Three plain strings; no navigation to df_source_group is mapped, so any grouping by
        /// source_group_name needs an explicit join or filter.
        /// </summary>
        public string source_group_name { get; set; }
        public string source_desc { get; set; }
        public string source_value { get; set; }
    }

    public class df_source_group
    {
        public int id { get; set; }
    }

    public class df_status_container
    {
        public int id { get; set; }
    }

    public class df_wks_visit_type
    {
        [Key]
        public string visit_type { get; set; }
    }

    public class df_wo_status
    {
        [Key]
        public string wo_status { get; set; }
    }

    public class df_wo_type
    {
        /// <summary>
        /// workorder_type is the string key, and descriptions is its only other column.
        /// </summary>
        [Key]
        public string workorder_type { get; set; }
        public string descriptions { get; set; }
    }

    public class error_log
    {
        public int id { get; set; }
    }

    public class labor_output
    {
        public int id { get; set; }
    }

    public class wks_component
    {
        public int id { get; set; }
    }

    public class wo_miscellaneous
    {
        public int id { get; set; }
    }
}
