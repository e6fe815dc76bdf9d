/*
 * Logs a serial number swap on a pallet: the original and new serial numbers, a required comment,
 * the time, operator and machine, each row keyed by its own aiid.
 */
using System;
using System.Web;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Warehouse.Models.mesModel
{
    public class pallets_module_replace
    {
        [Key]
        public long aiid { get; set; }        

        [Required]
        [StringLength(30)]
        public string pallet_nbr { get; set; }

        /// <summary>
        /// Both serial numbers share the 30-character cap used for serial_nbr in the assembly
        /// tables.
        /// </summary>
        [Required]
        [StringLength(30)]
        public string ori_serial_nbr { get; set; }

        [Required]
        [StringLength(30)]
        public string new_serial_nbr { get; set; }

        [Required]
        [StringLength(100)]
        public string comments { get; set; }

        public DateTime create_date { get; set; }

        [Column("operator")]
        [Required]
        [StringLength(45)]
        public string _operator { get; set; }

        [Required]
        [StringLength(45)]
        public string machine_name { get; set; }
    }
}
