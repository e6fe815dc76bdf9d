/*
 * Reads the product catalogue from the MES database as a list of dynamic rows, one per product and
 * matching master-part record, with aliased column names such as productcode, flow and cellqty.
 */
using Dapper;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Web.Http;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.Config
{
    public class ProductsInfoDal : ApiController
    {
        /// <summary>
        /// 查询产品信息
        /// </summary>
        /// <returns></returns>
        public List<object> ProductsInfo()
        {
            using (mesModel context = new mesModel())
            {
                string sql = string.Empty;
                string wheresql = string.Empty;
                // Both joins are left joins, so a product with no process group or no master part
                // still appears with a null flow or descriptions, while a product code that
                // matches two master_part rows appears twice.
                sql = @"SELECT products.product_code productcode,description.descriptions descriptions,products.family_code familycode,products.busbar_type_desc busbartype,products.crys_type_desc crystype,
  products.mod_spec_desc modulespec,process_group.descriptions flow,products.cell_qty cellqty,products.process_type_desc processtype,products.feature_code_desc featurecode
  FROM [mes_main].[dbo].[config_products] products
  LEFT JOIN [mes_main].[dbo].[config_process_group] process_group 
  on products.process_group_id = process_group.process_group_id
  left join mes_level4_iface.dbo.master_part description
  on description.bom_part_nbr = products.product_code";

                var result = context.DynamicListFromSql(sql);
                return result.ToList<object>();
            }
        }
    }
}
