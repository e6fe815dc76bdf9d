/*
 * Describes a pallet by its number, with quantity, plant, machine, creator, timestamps, work
 * order, product, schedule, status, grades and the check and container numbers it carries.
 */
using System;
using System.Web;
using System.ComponentModel.DataAnnotations;

namespace Warehouse.Models.mesModel
{
    public class oem_pallets
    {
        [Key]
        [StringLength(30)]
        public string pallet_nbr { get; set; }

        /// <summary>
        /// pallet_qty is a byte, so it holds 0 to 255; unchecked arithmetic past 255 wraps to 0,
        /// and a checked context throws OverflowException.
        /// </summary>
        public byte pallet_qty { get; set; }

        [Required]
        [StringLength(20)]
        public string plant_id { get; set; }

        [Required]
        [StringLength(50)]
        public string machine_name { get; set; }

        [Required]
        [StringLength(30)]
        public string create_user { get; set; }

        public DateTime create_date { get; set; }

        public DateTime last_update { get; set; }

        [Required]
        [StringLength(30)]
        public string workorder { get; set; }

        [Required]
        [StringLength(20)]
        public string product_code { get; set; }

        [Required]
        [StringLength(45)]
        public string schedule_nbr { get; set; }

        [Required]
        [StringLength(5)]
        public string serial_status { get; set; }

        [Required]
        [StringLength(10)]
        public string exterior_grade { get; set; }

        [Required]
        [StringLength(10)]
        public string el_grade { get; set; }

        [Required]
        [StringLength(10)]
        public string final_grade { get; set; }

        public Int16 power_grade { get; set; }

        [Required]
        [StringLength(10)]
        public string current_grade { get; set; }

        /// <summary>
        /// check_nbr and container_nbr have the same caps, 50 and 20, as the keys of pallets_check
        /// and pack_containers.
        /// </summary>
        [Required]
        [StringLength(50)]
        public string check_nbr { get; set; }

        [Required]
        [StringLength(20)]
        public string container_nbr { get; set; }
    }
}
