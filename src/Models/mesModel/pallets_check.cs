/*
 * Records a check keyed by a 50-character check_nbr, with its operator, creation time and a
 * required check_status.
 */
using System;
using System.Web;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Warehouse.Models.mesModel
{
    public class pallets_check
    {
        [Key]
        [StringLength(50)]
        public string check_nbr { get; set; }

        /// <summary>
        /// Column maps _operator to the operator column, as operator is a C# keyword.
        /// </summary>
        [Column("operator")]
        [Required]
        [StringLength(45)]
        public string _operator { get; set; }

        public DateTime create_date { get; set; }

        [Required]
        [StringLength(20)]
        public string check_status { get; set; }
    }
}
