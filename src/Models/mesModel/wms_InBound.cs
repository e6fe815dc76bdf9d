/*
 * Inbound pallet entity. Every column except current_grade is part of a nine-part composite key,
 * ordered by Column(Order). EF identifies a row only by id, pallet_nbr, power_grade, final_grade,
 * pack_wks_id, pallet_status, inboundDate, inboundID and wks_id together.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity.Spatial;

namespace Warehouse.Models.mesModel
{
    public class wms_InBound
    {
        /// <summary>
        /// EF6 needs Column(Order) when several properties are marked Key; without it, the key
        /// order is ambiguous and model building throws.
        /// </summary>
        [Key]
        [Column(Order = 0)]
        public int id { get; set; }
        [Key]
        [Column(Order = 1)]
        [StringLength(30)]
        public string pallet_nbr { get; set; }
        /// <summary>
        /// Marks power_grade as a value the application supplies, never one the store generates.
        /// </summary>
        [Key]
        [Column(Order = 2)]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        public short power_grade { get; set; }
        [StringLength(10)]
        public string current_grade { get; set; }
        /// <summary>
        /// Since final_grade is part of the key, EF rejects a change to it on a tracked entity.
        /// </summary>
        [Key]
        [Column(Order = 3)]
        [StringLength(10)]
        public string final_grade { get; set; }
        [Key]
        [Column(Order = 4)]
        [StringLength(20)]
        public string pack_wks_id { get; set; }
        [Key]
        [Column(Order = 5)]
        [StringLength(20)]
        public string pallet_status { get; set; }
        [Key]
        [Column(Order = 6)]
        public DateTime inboundDate { get; set; }
        [Key]
        [Column(Order = 7)]
        [StringLength(50)]
        public string inboundID { get; set; }
        [Key]
        [Column(Order = 8)]
        [StringLength(20)]
        public string wks_id { get; set; }
    }
}
