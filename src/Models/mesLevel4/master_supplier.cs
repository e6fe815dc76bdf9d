/*
 * Supplier entity keyed by a supplier_code of up to 20 characters, with a required description and
 * a byte active flag.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity.Spatial;

namespace Warehouse.Models.mesLevel4
{
    public class master_supplier
    {
        [Key]
        [StringLength(20)]
        public string supplier_code { get; set; }
        [Required]
        [StringLength(45)]
        public string descriptions { get; set; }
        public byte active_flag { get; set; }
        /// <summary>
        /// Ten v_flag_ bytes follow, one for each suffix, each stored separately; none is required
        /// to agree with active_flag.
        /// </summary>
        public byte v_flag_cell { get; set; }
        public byte v_flag_bks { get; set; }
        public byte v_flag_eva { get; set; }
        public byte v_flag_glass { get; set; }
        public byte v_flag_hulian { get; set; }
        public byte v_flag_huiliu { get; set; }
        public byte v_flag_jbox { get; set; }
        public byte v_flag_glue { get; set; }
        public byte v_flag_frame { get; set; }
        public byte v_flag_solder { get; set; }
    }
}
