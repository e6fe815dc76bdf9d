/*
 * Holds a last_date string and two byte counters for each area_code.
 */
using System.Web;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Warehouse.Models.mesModel
{
    public class seq_ctrl_container
    {
        [Key]
        [StringLength(10)]
        public string area_code { get; set; }

        [Required]
        [StringLength(10)]
        public string last_date { get; set; }

        /// <summary>
        /// Both counters are bytes limited to 0 to 255; incrementing past 255 wraps to 0 unless it
        /// runs in a checked context.
        /// </summary>
        public byte container_seq_nbr { get; set; }

        public byte pallet_qty { get; set; }
    }
}
