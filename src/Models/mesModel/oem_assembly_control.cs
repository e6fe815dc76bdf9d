/*
 * Holds one control entry for a serial number: a visit type, the machine and user that created it,
 * the plant, a final grade, optional defect details and a confirming user, with each row keyed by
 * the numeric aiid.
 */
using System;
using System.Web;
using System.ComponentModel.DataAnnotations;

namespace Warehouse.Models.mesModel
{
    public class oem_assembly_control
    {

        [Required]
        [StringLength(30)]
        public string serial_nbr { get; set; }

        [Required]
        [StringLength(10)]
        public string visit_type { get; set; }

        [Required]
        [StringLength(50)]
        public string machine_name { get; set; }

        [Required]
        [StringLength(30)]
        public string create_user { get; set; }

        public DateTime create_date { get; set; }

        /// <summary>
        /// commonts has neither Required nor StringLength, so validation accepts null and text of
        /// any length.
        /// </summary>
        public string commonts { get; set; }

        [Required]
        [StringLength(10)]
        public string plant_id { get; set; }
        
        [Required]
        [StringLength(10)]
        public string final_grade { get; set; }

        [Key]
        public long aiid { get; set; }

        /// <summary>
        /// These three optional fields pass StringLength validation when null and fail only when
        /// longer than their caps.
        /// </summary>
        [StringLength(100)]
        public string defect_location { get; set; }

        [StringLength(100)]
        public string defect_detail { get; set; }

        [StringLength(50)]
        public string confirm_user { get; set; }
    }
}
