/*
 * Logs each visit of a serial number with its schedule number, serial_status, time, visit type and
 * optional operator and wks_id; the aiid key lets one serial have many visits.
 */
using System;
using System.Web;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Warehouse.Models.mesModel
{
    public class qc_visit
    {
        [Key]
        public long aiid { get; set; }

        [Required]
        [StringLength(30)]
        public string serial_nbr { get; set; }

        [Required]
        [StringLength(45)]
        public string schedule_nbr { get; set; }

        [Required]
        [StringLength(5)]
        public string serial_status { get; set; }

        public DateTime create_date { get; set; }

        [Required]
        [StringLength(10)]
        public string visit_type { get; set; }

        /// <summary>
        /// _operator and wks_id carry no Required, so either may be null.
        /// </summary>
        [Column("operator")]
        [StringLength(45)]
        public string _operator { get; set; }

        [StringLength(20)]
        public string wks_id { get; set; }
    }
}
