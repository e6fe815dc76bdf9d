/*
 * Workstation visit entity. Each row ties a serial number to a schedule number, a workstation, a
 * visit date, a visit type, a byte shift type and an optional operator.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity.Spatial;

namespace Warehouse.Models.mesModel
{
    public class trace_workstation_visit
    {
        /// <summary>
        /// A single long key gets identity by EF6 convention, so the database assigns aiid on
        /// insert.
        /// </summary>
        [Key]
        public long aiid { get; set; }
        [Required]
        [StringLength(30)]
        public string serial_nbr { get; set; }
        [Required]
        [StringLength(45)]
        public string schedule_nbr { get; set; }
        [Required]
        [StringLength(20)]
        public string wks_id { get; set; }
        public DateTime wks_visit_date { get; set; }
        [Required]
        [StringLength(5)]
        public string visit_type { get; set; }
        public byte shift_type { get; set; }
        /// <summary>
        /// Maps the property to the column operator, because operator is a C# keyword and cannot be
        /// used as a plain property name.
        /// </summary>
        [Column("operator")]
        [StringLength(45)]
        public string _operator { get; set; }
    }
}
