/*
 * Holds a short seq_nbr and a last_date string for each combination of area_code, line_id and
 * work_cell_id.
 */
using System.Web;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Warehouse.Models.mesModel
{
    public class seq_ctrl_material_lot
    {
        /// <summary>
        /// The three key properties form one composite key, ordered by Column Order as area_code,
        /// line_id, then work_cell_id.
        /// </summary>
        [Key]
        [StringLength(10)]
        [Column(Order = 0)]
        public string area_code { get; set; }

        [Key]
        [StringLength(5)]
        [Column(Order = 1)]
        public string line_id { get; set; }

        [Key]
        [StringLength(5)]
        [Column(Order = 2)]
        public string work_cell_id { get; set; }

        [Required]
        [StringLength(10)]
        public string last_date { get; set; }

        public short seq_nbr { get; set; }
    }
}
