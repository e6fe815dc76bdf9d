/*
 * Holds a short seq_nbr for each pair of area_code and plan_date; the two form a composite key
 * with area_code first by Column Order, and plan_date allows at most 6 characters.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Warehouse.Models.mesModel
{
    public class seq_ctrl_wo_zx
    {
        [Key]
        [StringLength(10)]
        [Column(Order = 0)]
        public string area_code { get; set; }

        [Key]
        [StringLength(6)]
        [Column(Order = 1)]
        public string plan_date { get; set; }

        public short seq_nbr { get; set; }
    }
}
