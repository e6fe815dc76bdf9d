/*
 * Material issue entity. Each row records a BOM part number issued to a work order schedule
 * number, with a decimal quantity, its unit and a creation date.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity.Spatial;

namespace Warehouse.Models.mesModel
{
    public class wo_material_issue
    {
        /// <summary>
        /// A single int key gets identity by EF6 convention, so the database assigns aiid.
        /// </summary>
        [Key]
        public int aiid { get; set; }
        [Required]
        [StringLength(20)]
        public string wo_schedule_nbr { get; set; }
        [Required]
        [StringLength(20)]
        public string bom_part_nbr { get; set; }
        public decimal issue_qty { get; set; }
        [Required]
        [StringLength(10)]
        public string uom { get; set; }
        public DateTime create_date { get; set; }
    }
}
