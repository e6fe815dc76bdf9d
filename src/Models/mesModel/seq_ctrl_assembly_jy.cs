/*
 * Holds an int seq_nbr counter for each presuffix key of up to 30 characters.
 */
using System.Web;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Warehouse.Models.mesModel
{
    public class seq_ctrl_assembly_jy
    {
        [Key]
        [StringLength(30)]
        public string presuffix { get; set; }

        public int seq_nbr { get; set; }
    }
}
