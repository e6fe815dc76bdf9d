/*
 * Logs pallet deletions with the time, operator, machine and wks_id; the aiid key lets one pallet
 * number be logged more than once.
 */
using System;
using System.Web;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Warehouse.Models.mesModel
{
    public class pallets_deleted_hist
    {
        [Key]
        public long aiid { get; set; }

        [Required]
        [StringLength(30)]
        public string pallet_nbr { get; set; }

        public DateTime del_time { get; set; }

        /// <summary>
        /// Column maps _operator to the operator column because operator is reserved in C#.
        /// </summary>
        [Column("operator")]
        [Required]
        [StringLength(45)]
        public string _operator { get; set; }

        [Required]
        [StringLength(45)]
        public string machine_name { get; set; }

        [Required]
        [StringLength(20)]
        public string wks_id { get; set; }
    }
}
