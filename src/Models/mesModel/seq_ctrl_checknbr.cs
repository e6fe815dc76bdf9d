/*
 * Holds one int seq_nbr counter per area_code, together with a date_code string of up to 10
 * characters.
 */
using System.Web;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Warehouse.Models.mesModel
{
    public class seq_ctrl_checknbr
    {
        [Key]
        [StringLength(10)]
        public string area_code { get; set; }

        [Required]
        [StringLength(10)]
        public string date_code { get; set; }

        public int seq_nbr { get; set; }
    }
}
