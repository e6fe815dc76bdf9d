/*
 * Logs a write for a serial number and tagid, with the time and two text buffers, keyed by an int
 * aiid.
 */
using System;
using System.Web;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Warehouse.Models.mesModel
{
    public class rfid_writedlog
    {
        [Key]
        public int aiid { get; set; }

        [Required]
        [StringLength(30)]
        public string serial_nbr { get; set; }


        [Required]
        [StringLength(45)]
        public string tagid { get; set; }

        public DateTime create_date { get; set; }

        /// <summary>
        /// Unlike in rfid_readlog, basicbuff is optional here, so null passes validation.
        /// </summary>
        [StringLength(245)]
        public string basicbuff { get; set; }

        [StringLength(345)]
        public string pointbuff { get; set; }
    }
}
