/*
 * Holds a single byte seq_nbr per pre_suffix key, so the counter cannot exceed 255.
 */
using System;
using System.Web;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Warehouse.Models.mesModel
{
    public class seq_ctrl_container_oem
    {
        [Key]
        [StringLength(30)]
        public string pre_suffix { get; set; }

        public Byte seq_nbr { get; set; }
    }
}
