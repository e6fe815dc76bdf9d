/*
 * Plant entity keyed by a plant_id of up to 20 characters, with a required description of up to
 * 50.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity.Spatial;

namespace Warehouse.Models.mesModel
{
    public class valid_plant
    {
        [Key]
        [StringLength(20)]
        public string plant_id { get; set; }
        [Required]
        [StringLength(50)]
        public string plant_desc { get; set; }
    }
}
