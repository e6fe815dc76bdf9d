/*
 * Work order entity keyed by a workorder of up to 45 characters. It holds the area, product, type,
 * sale order, customer, status and creating user as required strings. Its quantities are ints
 * except pack_qty, and there are optional grade, cell, color and supplier details.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity.Spatial;

namespace Warehouse.Models.mesModel
{
    public class wo_mfg
    {
        [Key]
        [StringLength(45)]
        public string workorder { get; set; }
        [Required]
        [StringLength(10)]
        public string area_code { get; set; }
        [Required]
        [StringLength(20)]
        public string product_code { get; set; }
        [Required]
        [StringLength(5)]
        public string workorder_type { get; set; }
        [Required]
        [StringLength(45)]
        public string sale_order { get; set; }
        /// <summary>
        /// OEMcustomer may be null, while customer is required.
        /// </summary>
        [StringLength(20)]
        public string OEMcustomer { get; set; }
        [Required]
        [StringLength(20)]
        public string customer { get; set; }
        [Required]
        [StringLength(5)]
        public string wo_status { get; set; }
        public int plan_qty { get; set; }
        public int target_qty { get; set; }
        public int warnning_qty { get; set; }
        public int sn_qty { get; set; }
        /// <summary>
        /// pack_qty is a byte, so it holds only 0 to 255; an unchecked cast of 300 stores 44.
        /// </summary>
        public byte pack_qty { get; set; }
        public DateTime create_date { get; set; }
        [Required]
        [StringLength(20)]
        public string create_user { get; set; }
        /// <summary>
        /// power_grade_group_id and max_power_grade are nullable shorts, so an order may have
        /// neither set.
        /// </summary>
        public short? power_grade_group_id { get; set; }
        [StringLength(45)]
        public string workorder_ex { get; set; }
        /// <summary>
        /// The date column type stores only the day, so a plan_date of 14:30 on some day reads back
        /// as midnight on that day.
        /// </summary>
        [Column(TypeName = "date")]
        public DateTime plan_date { get; set; }
        [StringLength(20)]
        public string cell_supplier_code { get; set; }
        [StringLength(20)]
        public string cell_supplier_desc { get; set; }
        public byte? container_threshold { get; set; }
        [StringLength(10)]
        public string good_product_grade { get; set; }
        [StringLength(20)]
        public string mod_color { get; set; }
        [StringLength(20)]
        public string mod_type { get; set; }
        [StringLength(20)]
        public string busbar_type { get; set; }
        [StringLength(20)]
        public string cell_type { get; set; }
        [StringLength(20)]
        public string cell_qty { get; set; }
        [StringLength(20)]
        public string crys_type { get; set; }
        public short? max_power_grade { get; set; }
        /// <summary>
        /// finish_time is not nullable, so every row carries a value, which is DateTime.MinValue if
        /// it is never assigned.
        /// </summary>
        public DateTime finish_time { get; set; }
        [StringLength(20)]
        public string Order_Type { get; set; }
    }
}
