/*
 * Describes a packed container keyed by a 20-character container number, with pack count and date,
 * product, work order and optional grade, color, status and shift fields.
 */
using System;
using System.Web;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Warehouse.Models.mesModel
{
    public class pack_containers
    {
        [Key]
        [StringLength(20)]
        public string container_nbr { get; set; }

        /// <summary>
        /// pack_qty is a byte, so a count ranges from 0 to 255.
        /// </summary>
        public byte pack_qty { get; set; }

        public DateTime pack_date { get; set; }

        [Required]
        [StringLength(20)]
        public string product_code { get; set; }

        [StringLength(45)]
        public string workorder { get; set; }

        [StringLength(20)]
        public string mark_label { get; set; }

        public Int16? power_grade { get; set; }

        [StringLength(10)]
        public string final_grade { get; set; }

        [StringLength(10)]
        public string current_grade { get; set; }

        [StringLength(20)]
        public string mod_color { get; set; }

        public Byte? container_status { get; set; }

        public Byte? shift_type { get; set; }

        [StringLength(45)]
        public string workorder_original { get; set; }

        /// <summary>
        /// operator is a C# keyword, so the property is named _operator, and Column maps it to the
        /// column named operator.
        /// </summary>
        [Column("operator")]
        [StringLength(45)]
        public string _operator { get; set; }
    }
}
