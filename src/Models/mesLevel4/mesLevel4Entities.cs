using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Warehouse.Models.mesLevel4
{
    // Tables that mesLevel4Model names in its DbSets and no other file holds; only their keys
    // and the columns the context maps.
    public class master_bom
    {
        public int id { get; set; }
        public decimal serial_requirement { get; set; }
    }

    public class master_bom_mfg
    {
        public int id { get; set; }
        public decimal serial_requirement { get; set; }
    }

    public class master_part_supplier
    {
        [Key, Column(Order = 0)]
        public string bom_part_nbr { get; set; }
        [Key, Column(Order = 1)]
        public string supplier_code { get; set; }
    }
}
