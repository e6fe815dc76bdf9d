/*
 * Component lot entity. Each row records a serial number's part type, part number, supplier and
 * optional lot number at a workstation, plus the wks_visit_aiid of the related visit.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity.Spatial;

namespace Warehouse.Models.mesModel
{
    public class trace_componnet_lot
    {
        /// <summary>
        /// A single long key gets identity by EF6 convention, so the database assigns aiid on
        /// insert.
        /// </summary>
        [Key]
        public long aiid { get; set; }
        /// <summary>
        /// Plain long with no navigation or foreign key declared, so nothing in the model checks it
        /// against trace_workstation_visit.
        /// </summary>
        public long wks_visit_aiid { get; set; }
        [Required]
        [StringLength(30)]
        public string serial_nbr { get; set; }
        [Required]
        [StringLength(20)]
        public string wks_id { get; set; }
        public DateTime wks_visit_date { get; set; }
        [Required]
        [StringLength(20)]
        public string part_type { get; set; }
        [Required]
        [StringLength(20)]
        public string part_nbr { get; set; }
        [Required]
        [StringLength(20)]
        public string supplier_code { get; set; }
        [StringLength(20)]
        public string lot_nbr { get; set; }
    }
}
