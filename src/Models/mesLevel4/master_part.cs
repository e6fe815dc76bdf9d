/*
 * Part entity keyed by bom_part_nbr. Its optional part_type has the same name and length as
 * df_part_type's key, and df_part_type navigates back to that type.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity.Spatial;

namespace Warehouse.Models.mesLevel4
{
    public class master_part
    {
        [Key]
        [StringLength(50)]
        public string bom_part_nbr { get; set; }
        [StringLength(250)]
        public string part_type { get; set; }
        [Required]
        [StringLength(250)]
        public string descriptions { get; set; }
        public byte active_flag { get; set; }

        public virtual df_part_type df_part_type { get; set; }
    }
}
