/*
 * Records an upload keyed by a 50-character uuid, with the time, user and machine that created it.
 */
using System;
using System.Web;
using System.ComponentModel.DataAnnotations;

namespace Warehouse.Models.mesModel
{
    public class oem_assembly_upload
    {
        [Key]
        [StringLength(50)]
        public string uuid { get; set; }

        public DateTime create_date { get; set; }

        [Required]
        [StringLength(30)]
        public string create_user { get; set; }

        [Required]
        [StringLength(50)]
        public string machine_name { get; set; }

        /// <summary>
        /// close_date is nullable, so a row can exist with no close time.
        /// </summary>
        public DateTime? close_date { get; set; }
    }
}
