/*
 * Product family entity keyed by a family_code of up to 20 characters. It has a required
 * description of up to 100 characters and a byte active flag.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity.Spatial;

namespace Warehouse.Models.mesLevel4
{
    public class master_product_family
    {
        [Key]
        [StringLength(20)]
        public string family_code { get; set; }
        [Required]
        [StringLength(100)]
        public string family_desc { get; set; }
        public byte active_flag { get; set; }
    }
}
