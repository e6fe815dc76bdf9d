/*
 * Shelf entity keyed by shelve_code. It has a required description, byte capacity and pallet_qty
 * fields (0 to 255 each), and optional power, final and current grades.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity.Spatial;

namespace Warehouse.Models.mesLevel4
{
    /// <summary>
    /// Without this attribute, EF6's pluralizing convention would look for a table named shelves.
    /// </summary>
    [Table("shelve")]
    public class shelve
    {
        [Key]
        [StringLength(20)]
        public string shelve_code { get; set; }
        [Required]
        [StringLength(45)]
        public string descriptions { get; set; }
        public byte capacity { get; set; }
        public short? power_grade { get; set; }
        [StringLength(10)]
        public string final_grade { get; set; }
        [StringLength(10)]
        public string current_grade { get; set; }
        public byte pallet_qty { get; set; }
    }
}
