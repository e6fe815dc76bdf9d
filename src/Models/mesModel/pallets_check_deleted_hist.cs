/*
 * Logs deletions of pallets under a check number, with the time, operator, machine and a required
 * comment; each row has its own aiid key, so the same pallet_nbr and check_nbr pair can appear
 * more than once.
 */
using System;
using System.Web;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Warehouse.Models.mesModel
{
    public class pallets_check_deleted_hist
    {
        [Key]
        public long aiid { get; set; }

        [Required]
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

        [Required]
        [StringLength(100)]
        public string comments { get; set; }

        [Required]
        [StringLength(50)]
        public string check_nbr { get; set; }
    }
}
