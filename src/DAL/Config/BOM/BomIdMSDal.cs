/*
 * Reads the bill of materials for one BOM id, joins each component line in mes_main with its
 * description from the mes_level4_iface part master, and maps the rows to BomIdBomDto.
 */
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Web;
using Warehouse.Models;
using Warehouse.Models.DTO;
using Warehouse.Models.mesModel;
using Warehouse.Models.mesLevel4;



namespace Warehouse.DAL.Config.BOM
{
    public class BomIdMSDal
    {

        public List<BomIdBomDto> QueryBomIdBom(string BomId)
        {
            using (var db = new mesModel())
            { 

                using (var dblevel4 = new mesLevel4Model())
                {

                    // The inner join drops BOM lines whose part number has no master_part row, and
                    // the column aliases must match the BomIdBomDto property names for the mapping
                    // to fill them.
                    string sql = @"SELECT a.[bom_id] as bomId
      ,a.[bom_part_nbr] as partnumber
      ,[is_primary] as isPrimary
      ,[primary_part] as alternativePartNumber
      ,[serial_requirement] as unitConsumption
      ,[uom] as unit
      ,[part_type_desc] as parttype
      ,[lost_ratio] as lossRate
      ,b.descriptions as partnumberDescription
  FROM [mes_main].[dbo].[config_bom_id] a
  inner join mes_level4_iface.dbo.master_part b on a.bom_part_nbr = b.bom_part_nbr
  where a.bom_id=@bomId";
                    var inventory = db.Database.SqlQuery<BomIdBomDto>(sql, new SqlParameter("@bomId", BomId));
                    return inventory.ToList();
                }
            }
        }


    }


}
