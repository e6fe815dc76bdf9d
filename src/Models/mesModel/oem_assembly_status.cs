/*
 * Keeps one row per serial number, holding its serial_status and final_grade, the plant, creation
 * and last-update times, and optional defect and confirmation fields.
 */
using System;
using System.Web;
using System.ComponentModel.DataAnnotations;

namespace Warehouse.Models.mesModel
{
    public class oem_assembly_status
    {

        /// <summary>
        /// Thirty characters, as in the other tables.
        /// </summary>
        [Key]
        [StringLength(30)]
        public string serial_nbr { get; set; }

        /// <summary>
        /// serial_status is capped at 5 characters, the same cap it has in oem_assembly_2,
        /// oem_pallets and qc_visit.
        /// </summary>
        [Required]
        [StringLength(5)]
        public string serial_status { get; set; }

        [Required]
        [StringLength(10)]
        public string final_grade { get; set; }

        public DateTime create_date { get; set; }

        public DateTime last_update { get; set; }

        [Required]
        [StringLength(20)]
        public string plant_id { get; set; }

        [StringLength(100)]
        public string defect_location { get; set; }

        [StringLength(100)]
        public string defect_detail { get; set; }

        [StringLength(50)]
        public string confirm_user { get; set; }
    }
}
