/*
 * Part type entity keyed by part_type, with a required description and an active flag. It exposes
 * the master_part rows that point to it.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity.Spatial;

namespace Warehouse.Models.mesLevel4
{
    public class df_part_type
    {
        /// <summary>
        /// The collection starts as an empty HashSet, so parts can be added to a new type without a
        /// null check.
        /// </summary>
        public df_part_type()
        {
            master_part = new HashSet<master_part>();
        }

        [Key]
        [StringLength(250)]
        public string part_type { get; set; }
        [Required]
        [StringLength(45)]
        public string descriptions { get; set; }
        public byte active_flag { get; set; }

        public virtual ICollection<master_part> master_part { get; set; }
    }
}
