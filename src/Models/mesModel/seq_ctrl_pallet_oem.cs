/*
 * Keeps a short seq_nbr per pre_suffix key, with the same shape as seq_ctrl_pallet_jy.
 */
using System.Web;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Warehouse.Models.mesModel
{
    public class seq_ctrl_pallet_oem
    {
        [Key]
        [StringLength(30)]
        public string pre_suffix { get; set; }

        public short seq_nbr { get; set; }
    }
}
