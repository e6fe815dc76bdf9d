/*
 * Holds two byte counters, each ranging from 0 to 255, per pre_suffix key, with no date column.
 */
using System.Web;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Warehouse.Models.mesModel
{
    public class seq_ctrl_container_jy
    {
        [Key]
        [StringLength(30)]
        public string pre_suffix { get; set; }

        public byte container_seq_nbr { get; set; }

        public byte pallet_qty { get; set; }
    }
}
