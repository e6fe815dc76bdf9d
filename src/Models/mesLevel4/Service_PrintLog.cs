/*
 * Print log entity keyed by LotNumber. mesLevel4Model maps LotNumber and Message as non-Unicode
 * columns, and CreateTime is stored as smalldatetime.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity.Spatial;

namespace Warehouse.Models.mesLevel4
{
    public class Service_PrintLog
    {
        [Key]
        [StringLength(30)]
        public string LotNumber { get; set; }

        [StringLength(250)]
        public string Message { get; set; }

        [Column(TypeName = "smalldatetime")]
        public DateTime? CreateTime { get; set; }
    }
}
