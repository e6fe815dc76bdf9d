/*
 * Links a uuid to a pallet number; the two form a composite key with uuid first by Column Order,
 * so each pair can appear only once.
 */
using System.Web;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Warehouse.Models.mesModel
{
    public class pallets_check_temp
    {
        [Key]
        [StringLength(50)]
        [Column(Order = 0)]
        public string uuid { get; set; }

        [Key]
        [StringLength(30)]
        [Column(Order = 1)]
        public string pallet_nbr { get; set; }
    }
}
