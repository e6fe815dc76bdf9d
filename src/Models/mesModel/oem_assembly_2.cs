/*
 * Describes one assembly record keyed by a numeric aiid: a serial number with its plant, machine,
 * creator, uuid, pallet, work order, product, schedule, status and grades, plus a set of measured
 * decimal and float values. The class has no logic of its own; its DataAnnotations attributes cap
 * string lengths, mark required fields and name the key.
 */
using System;
using System.Web;
using System.ComponentModel.DataAnnotations;

namespace Warehouse.Models.mesModel
{
    public class oem_assembly_2
    {
        /// <summary>
        /// Required fails validation on a null, empty or whitespace-only string, and StringLength
        /// then rejects any value longer than its cap, here 30 characters.
        /// </summary>
        [Required]
        [StringLength(30)]
        public string serial_nbr { get; set; }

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

        [Required]
        [StringLength(50)]
        public string uuid { get; set; }

        [Required]
        [StringLength(30)]
        public string pallet_nbr { get; set; }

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

        /// <summary>
        /// power_grade is a non-nullable Int16, so it always holds a value between -32768 and 32767
        /// and is 0 when unset.
        /// </summary>
        public Int16 power_grade { get; set; }

        [Required]
        [StringLength(10)]
        public string current_grade { get; set; }

        public decimal pmax { get; set; }

        public decimal voc { get; set; }

        public decimal isc { get; set; }

        public decimal ff { get; set; }

        public decimal vpm { get; set; }

        public decimal ipm { get; set; }

        /// <summary>
        /// From env_temp down the values are nullable, so null can mean no value, whereas the
        /// decimals above are 0 when unset.
        /// </summary>
        public decimal? env_temp { get; set; }

        public decimal? surf_temp { get; set; }

        public float? rs { get; set; }
        public float? rsh { get; set; }
        public float? eff { get; set; }

        [Key]
        public long aiid { get; set; }
    }
}
