/*
 * Entity classes for the MySQL context, one per table. Every class except lotbasi carries an int
 * id, which EF takes as the key by convention and treats as generated by the database, so none of
 * them needs [Key]. With only a key mapped, a query on such a set selects that one column, and an
 * insert can set nothing else. lotbasi is keyed by a string and needs [Key].
 * df_config_condition_linkage is the one class with columns beyond its key.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.Models.mesMysqlModel
{
    // Tables of the MySQL execution system database (js_mes) that mymesModel names in its
    // DbSets. Only df_config_condition_linkage is read through the context; the rest carry
    // just a key.
    public class config_active_type
    {
        /// <summary>
        /// The id convention is matched without regard to case, and it applies to each class in
        /// this file keyed by id.
        /// </summary>
        public int id { get; set; }
    }

    public class config_appearance_el_grade
    {
        public int id { get; set; }
    }

    public class config_btn_right
    {
        public int id { get; set; }
    }

    public class config_btn_user
    {
        public int id { get; set; }
    }

    /// <summary>
    /// Shares its name with the mes context's config_defect_group, but it is a separate type in its
    /// own namespace. It is keyed by id rather than defect_group_id, so code using both needs the
    /// namespace to tell them apart.
    /// </summary>
    public class config_defect_group
    {
        public int id { get; set; }
    }

    public class config_defect_reason
    {
        public int id { get; set; }
    }

    public class config_defect_worksite
    {
        public int id { get; set; }
    }

    public class config_permission
    {
        public int id { get; set; }
    }

    public class df_banci
    {
        public int id { get; set; }
    }

    public class df_bom_basic
    {
        public int id { get; set; }
    }

    public class df_bom_material_mapping
    {
        public int id { get; set; }
    }

    public class df_cell_grade
    {
        public int id { get; set; }
    }

    public class df_config_condition_linkage
    {
        public int id { get; set; }
        /// <summary>
        /// Upper-case property names, unlike the lower-case ones elsewhere. EF maps each property
        /// to the column of the same name, so these names must follow the table's own spelling.
        /// </summary>
        public string LINKDESCRIPTION { get; set; }
        public string PRIDISPLAYNAME { get; set; }
        public string PRISOURCENAME { get; set; }
    }

    public class df_config_data
    {
        public int id { get; set; }
    }

    public class df_config_functions
    {
        public int id { get; set; }
    }

    public class df_controlbasic
    {
        public int id { get; set; }
    }

    public class df_controlgroup
    {
        public int id { get; set; }
    }

    public class df_controlgroup_n2m
    {
        public int id { get; set; }
    }

    public class df_dept_info
    {
        public int id { get; set; }
    }

    public class df_el_backup_folder
    {
        public int id { get; set; }
    }

    public class df_el_storageconfig
    {
        public int id { get; set; }
    }

    public class df_eqp_info
    {
        public int id { get; set; }
    }

    public class df_eqp_paraconfig
    {
        public int id { get; set; }
    }

    public class df_eqp_type
    {
        public int id { get; set; }
    }

    public class df_eqpstatus_info
    {
        public int id { get; set; }
    }

    public class df_functions
    {
        public int id { get; set; }
    }

    public class df_makecoderule
    {
        public int id { get; set; }
    }

    public class df_material_basic
    {
        public int id { get; set; }
    }

    public class df_module_power
    {
        public int id { get; set; }
    }

    public class df_nameplate_data
    {
        public int id { get; set; }
    }

    public class df_powersetting
    {
        public int id { get; set; }
    }

    public class df_qtime_config
    {
        public int id { get; set; }
    }

    public class df_report_condition
    {
        public int id { get; set; }
    }

    public class df_user_usergroup
    {
        public int id { get; set; }
    }

    public class df_userbasic
    {
        public int id { get; set; }
    }

    public class df_usergroup
    {
        public int id { get; set; }
    }

    public class df_usergroup_controlgroup_n2m
    {
        public int id { get; set; }
    }

    public class df_usergroup_n2m
    {
        public int id { get; set; }
    }

    public class df_usergroup_pn2m
    {
        public int id { get; set; }
    }

    public class df_wo_bom_issue_basic
    {
        public int id { get; set; }
    }

    public class df_wo_bom_issue_detail
    {
        public int id { get; set; }
    }

    public class df_wo_info
    {
        public int id { get; set; }
    }

    public class df_workflow
    {
        public int id { get; set; }
    }

    public class df_workflow_copy
    {
        public int id { get; set; }
    }

    public class df_worksite_list
    {
        public int id { get; set; }
    }

    /// <summary>
    /// exception differs from System.Exception only by letter case, so C# resolves the two names
    /// separately. The same holds for the other lower-case class names here.
    /// </summary>
    public class exception
    {
        public int id { get; set; }
    }

    public class if_e2m_material_issue_info
    {
        public int id { get; set; }
    }

    public class if_e2m_workorder_info
    {
        public int id { get; set; }
    }

    public class language
    {
        public int id { get; set; }
    }

    public class lotbasi
    {
        /// <summary>
        /// module_id is a string that matches neither id nor lotbasiId, so without [Key] EF could
        /// not build the model.
        /// </summary>
        [Key]
        public string module_id { get; set; }
    }

    public class permission_groupfunction
    {
        public int id { get; set; }
    }

    public class permission_usergroup
    {
        public int id { get; set; }
    }

    public class release_info
    {
        public int id { get; set; }
    }

    public class rolepermission
    {
        public int id { get; set; }
    }

    public class role
    {
        public int id { get; set; }
    }

    public class rt_cell_distribute
    {
        public int id { get; set; }
    }

    public class rt_container_basicinfo
    {
        public int id { get; set; }
    }

    public class rt_eqp_flash
    {
        public int id { get; set; }
    }

    public class rt_iv_filepath
    {
        public int id { get; set; }
    }

    public class rt_lot_cy_position
    {
        public int id { get; set; }
    }

    public class rt_material_eqp_binding
    {
        public int id { get; set; }
    }

    public class rt_material_lot_info
    {
        public int id { get; set; }
    }

    public class rt_mid_flash
    {
        public int id { get; set; }
    }

    public class rt_mid_flash_label_imp
    {
        public int id { get; set; }
    }

    public class rt_mid_packing
    {
        public int id { get; set; }
    }

    public class rt_mid_packing_his
    {
        public int id { get; set; }
    }

    public class rt_pallet_holdrelease_info
    {
        public int id { get; set; }
    }

    public class rt_pallet_info
    {
        public int id { get; set; }
    }

    public class rt_pallet_info_his
    {
        public int id { get; set; }
    }

    public class rt_prefix_lastcount
    {
        public int id { get; set; }
    }

    public class rt_processpic_info
    {
        public int id { get; set; }
    }

    public class rt_rfid_readlog
    {
        public int id { get; set; }
    }

    public class rt_rfid_writedlog
    {
        public int id { get; set; }
    }

    public class rt_user_ipmapping
    {
        public int id { get; set; }
    }

    public class rt_worksite_clean
    {
        public int id { get; set; }
    }

    public class rt_worksite_common
    {
        public int id { get; set; }
    }

    public class rt_worksite_detail
    {
        public int id { get; set; }
    }

    public class rt_worksite_frame
    {
        public int id { get; set; }
    }

    public class rt_worksite_fullqc
    {
        public int id { get; set; }
    }

    public class rt_worksite_laminate
    {
        public int id { get; set; }
    }

    public class rt_worksite_laminateqc
    {
        public int id { get; set; }
    }

    public class rt_worksite_layup
    {
        public int id { get; set; }
    }

    public class rt_worksite_weld
    {
        public int id { get; set; }
    }

    public class userpermission
    {
        public int id { get; set; }
    }

    public class userpreference
    {
        public int id { get; set; }
    }

    public class userrole
    {
        public int id { get; set; }
    }

    public class user
    {
        public int id { get; set; }
    }

    public class yd9860_data
    {
        public int id { get; set; }
    }

    public class barcode_rework
    {
        public int id { get; set; }
    }

    public class df_module_power_his
    {
        public int id { get; set; }
    }

    public class rt_mid_flash_label
    {
        public int id { get; set; }
    }

    public class rt_module_audithistory
    {
        public int id { get; set; }
    }

    public class versioninfo
    {
        public int id { get; set; }
    }
}
