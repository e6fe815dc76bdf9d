/*
 * Holds one int seq_nbr counter per area_code, with last_date stored as text of up to 10
 * characters rather than as a DateTime.
 */
using System.Data.SqlClient;
using System.Web;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Warehouse.Models.mesModel
{
    public class seq_ctrl_assembly
    {
        [Key]
        [StringLength(10)]
        public string area_code { get; set; }

        [Required]
        [StringLength(10)]
        public string last_date { get; set; }
        
        public int seq_nbr { get; set; }
    }
}
