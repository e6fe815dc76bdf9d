/*
 * Keeps one row per pallet number, holding the time, operator, machine, wks_id and an in_use flag.
 */
using System;
using System.Web;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Warehouse.Models.mesModel
{
    public class pallets_recyclable
    {
        [Key]
        [StringLength(30)]
        public string pallet_nbr { get; set; }

        public DateTime del_time { get; set; }

        [Column("operator")]
        [Required]
        [StringLength(45)]
        public string _operator { get; set; }

        [Required]
        [StringLength(45)]
        public string machine_name { get; set; }

        /// <summary>
        /// in_use is a required single character, so null, empty, whitespace-only or longer text
        /// fails validation.
        /// </summary>
        [Required]
        [StringLength(1)]
        public string in_use { get; set; }

        [Required]
        [StringLength(20)]
        public string wks_id { get; set; }
    }
}
