/*
 * Describes a material lot keyed by lot_nbr, recording its part, supplier, work order, schedule,
 * wks_id and unit of measure, with nullable starting and remaining quantities.
 */
using System;
using System.Web;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Warehouse.Models.mesModel
{
    public class pack_material_lot
    {
        [Key]
        [StringLength(20)]
        public string lot_nbr { get; set; }

        /// <summary>
        /// lot_qty and lot_qty_remaining are nullable, so null stays distinct from zero, while
        /// serial_requirement below always has a value and is 0 when unset.
        /// </summary>
        public decimal? lot_qty { get; set; }

        public DateTime create_date { get; set; }

        [Required]
        [StringLength(20)]
        public string part_nbr { get; set; }

        [Required]
        [StringLength(20)]
        public string supplier_code { get; set; }

        [StringLength(45)]
        public string orig_batch_nbr { get; set; }

        [Required]
        [StringLength(45)]
        public string workorder { get; set; }

        [Required]
        [StringLength(20)]
        public string schedule_nbr { get; set; }

        [Required]
        [StringLength(20)]
        public string wks_id { get; set; }

        [Required]
        [StringLength(10)]
        public string uom { get; set; }

        public decimal? lot_qty_remaining { get; set; }

        public decimal serial_requirement { get; set; }

        /// <summary>
        /// Column maps _operator to the operator column, since operator cannot be used as a C#
        /// identifier.
        /// </summary>
        [Column("operator")]
        [StringLength(45)]
        public string _operator { get; set; }
    }
}
