/*
 * Describes a packed pallet keyed by pallet_nbr, with its wks_id, quantity, pack date, product and
 * work order, grades, physical attributes, status and station, the container and shelf codes, and
 * the check number and pack rule text attached to it.
 */
using System;
using System.Web;
using System.ComponentModel.DataAnnotations;

namespace Warehouse.Models.mesModel
{
    public class pack_pallets
    {
        [Key]
        [StringLength(30)]
        public string pallet_nbr { get; set; }

        [Required]
        [StringLength(20)]
        public string wks_id { get; set; }

        /// <summary>
        /// pallet_qty, pallet_status and pallet_station are bytes limited to 0 to 255; all three
        /// are non-nullable and are 0 when unset.
        /// </summary>
        public byte pallet_qty { get; set; }

        public DateTime pack_date { get; set; }

        [Required]
        [StringLength(20)]
        public string product_code { get; set; }

        [Required]
        [StringLength(45)]
        public string workorder { get; set; }

        [Required]
        [StringLength(20)]
        public string mark_label { get; set; }

        /// <summary>
        /// power_grade and cell_crys_type_id are non-nullable Int16 values, whereas cell_color,
        /// tpt_type and power_grade_group_id are nullable.
        /// </summary>
        public Int16 power_grade { get; set; }

        [Required]
        [StringLength(10)]
        public string final_grade { get; set; }

        [StringLength(10)]
        public string current_grade { get; set; }

        public Int16? cell_color { get; set; }

        public Int16? tpt_type { get; set; }

        public Byte? is_bond { get; set; }

        [StringLength(20)]
        public string bonded_code { get; set; }

        [StringLength(20)]
        public string pitch_hole { get; set; }

        [StringLength(20)]
        public string jbox_type { get; set; }

        public Int16 cell_crys_type_id { get; set; }

        public Byte pallet_status { get; set; }

        [StringLength(20)]
        public string container_nbr { get; set; }

        [StringLength(20)]
        public string shelve_code { get; set; }

        [StringLength(45)]
        public string workorder_original { get; set; }

        /// <summary>
        /// packrule_string is required, so a pallet fails validation unless it has a non-blank pack
        /// rule string of at most 100 characters.
        /// </summary>
        [Required]
        [StringLength(100)]
        public string packrule_string { get; set; }

        [StringLength(20)]
        public string product_code_original { get; set; }

        public Byte? shift_type { get; set; }

        public Int16? power_grade_group_id { get; set; }

        [StringLength(20)]
        public string mod_color { get; set; }

        public DateTime? end_time { get; set; }

        [StringLength(50)]
        public string check_nbr { get; set; }

        public Byte pallet_station { get; set; }

        [StringLength(40)]
        public string frame_length_desc { get; set; }

        [StringLength(20)]
        public string oba_spot_check { get; set; }
    }
}
