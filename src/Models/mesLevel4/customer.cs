/*
 * Customer entity keyed by a cust_id of up to 20 characters. It has a required description, a byte
 * active flag, and optional grade, freezing-time and control settings.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity.Spatial;

namespace Warehouse.Models.mesLevel4
{
    public class customer
    {
        [Key]
        [StringLength(20)]
        public string cust_id { get; set; }
        [Required]
        [StringLength(45)]
        public string cust_desc { get; set; }
        public byte active_flag { get; set; }
        /// <summary>
        /// Each grade has a nullable short id and a separate value string of up to 10 characters;
        /// the model does not link the two.
        /// </summary>
        public short? el_grade_id { get; set; }
        [StringLength(10)]
        public string el_grade_value { get; set; }
        public short? ex_grade_id { get; set; }
        [StringLength(10)]
        public string ex_grade_value { get; set; }
        public short? freezing_time { get; set; }
        public byte jbox_control_flag { get; set; }
        public byte ny_control_flag { get; set; }
    }
}
