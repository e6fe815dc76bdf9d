/*
 * Holds one short seq_nbr, ranging from -32768 to 32767, per area_code, with last_date kept as
 * text of up to 10 characters.
 */
using System.Web;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Warehouse.Models.mesModel
{
    public class seq_ctrl_pallet
    {
        [Key]
        [StringLength(10)]
        public string area_code { get; set; }

        [Required]
        [StringLength(10)]
        public string last_date { get; set; }

        public short seq_nbr { get; set; }
    }
}
