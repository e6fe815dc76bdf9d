/*
 * Entity for one stock-in log row in table tstockinlog of schema wh, recording a pallet number,
 * optional location and condition ids, a status and who created or last updated it.
 */
namespace Warehouse.Models
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("wh.tstockinlog")]
    public class tstockinlog
    {
        public long id { get; set; }

        /// <summary>
        /// StringLength(45) caps both the column size and the validation run on save at 45
        /// characters.
        /// </summary>
        [StringLength(45)]
        public string palletno { get; set; }

        public int? storagelocationid { get; set; }

        public long? storagelocationconditionid { get; set; }

        [StringLength(45)]
        public string createuser { get; set; }

        public DateTime? createtime { get; set; }

        public int? status { get; set; }

        [StringLength(45)]
        public string updateuser { get; set; }

        public DateTime? updatetime { get; set; }

        [StringLength(45)]
        public string remark { get; set; }

        [StringLength(45)]
        public string v1 { get; set; }
    }
}
