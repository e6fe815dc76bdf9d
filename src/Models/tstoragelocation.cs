/*
 * Entity for a storage location row in table wh.tstoragelocation: its name, the stock it belongs
 * to, an optional area and the responsible user's id.
 */
namespace Warehouse.Models
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("wh.tstoragelocation")]
    public class tstoragelocation
    {
        public int id { get; set; }

        [StringLength(45)]
        public string locationname { get; set; }

        public int stockid { get; set; }

        public int? SLArea { get; set; }

        [StringLength(45)]
        public string ChargerUserID { get; set; }
    }
}
