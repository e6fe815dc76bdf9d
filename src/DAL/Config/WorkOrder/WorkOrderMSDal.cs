/*
 * Creates, updates and reads manufacturing work orders, and supplies the name/value lists that a
 * work order form chooses from. The list methods return anonymous name/value pairs whose values
 * are codes stored on wo_mfg, such as area_code, power_grade_group_id and customer, so a value
 * picked from a list can be written straight back through Create or Update. Each read opens a
 * fresh context and builds its result before that context is disposed. Customer and product lists
 * come from the level-4 database and the rest from the main database.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Data.Entity.Validation;
using Warehouse.Models.mesModel;
using Warehouse.Models.DTO;
using Z.EntityFramework.Plus;
namespace Warehouse.DAL.Config.WorkOrder
{
   public class WorkOrderMSDal
    {
        /// <summary>
        /// Returns the number of rows SaveChanges wrote. Entity validation failures are passed on
        /// to the caller as the same exception.
        /// </summary>
        public int Create(wo_mfg WO)
        {
            using (mesModel context = new mesModel())
            {
                try
                {
                    context.wo_mfg.Add(WO);
                    return context.SaveChanges();
                }
                catch (DbEntityValidationException dbEx)
                {
                    var msg = dbEx.EntityValidationErrors;
                    throw dbEx;
                }
            }
        }
        public int Update(WorkOrderDto WO)
        {
            using (mesModel context = new mesModel())
            {
                // The batch Update from Z.EntityFramework.Plus sends one UPDATE for every row
                // whose workorder matches, without loading entities, and returns the affected row
                // count, which is 0 when no work order matches. Only plan, target and warning
                // quantities, customer and power rule are written, and all other columns keep
                // their values.
                return context.wo_mfg.Where(a => a.workorder == WO.workorder).Update(a=> new wo_mfg() {plan_qty=WO.planQty,target_qty= WO.workorderQty
                ,warnning_qty=WO.warnningQty,customer=WO.customer,power_grade_group_id=WO.powerRule});
            }
        }

        /// <summary>
        /// 查询下拉选择
        /// </summary>
        /// <param name="Type">选择类型</param>
        /// <returns></returns>
        public List<object> QueryDDL(string Type)
        {
            using (mesModel context = new mesModel())
            {   //customer,ogrid,ocell,ol
                // Returns an empty list when no source row has the given group name.
                return context.df_source.Where(a => a.source_group_name == Type)
                        .Select(a => new { name = a.source_desc, value = a.source_value }).ToList<object>();
            }

        }
        /// <summary>
        /// 查询客户
        /// </summary>
        /// <returns></returns>
        public IEnumerable<object> QueryCustomer()
        {
            using (Warehouse.Models.mesLevel4.mesLevel4Model context = new Warehouse.Models.mesLevel4.mesLevel4Model())
            {
                // No active filter is applied, so every customer row is listed.
                return context.customers
                         .Select(a => new { value = a.cust_id, name = a.cust_desc }).ToList();
            }
        }

        /// <summary>
        /// 按Id查询产品
        /// </summary>
        /// <param name="ProductId"></param>
        /// <returns></returns>
        public config_products QueryProduct(string ProductId)
        {
            using (mesModel context = new mesModel())
            {
                // Find looks up by primary key and returns null when no product has that id.
                return context.config_products.Find(ProductId);
            }
        }

        /// <summary>
        /// 查询产品
        /// </summary>
        /// <returns></returns>
        public IEnumerable<object> QueryProduct()
        {
            using (Warehouse.Models.mesLevel4.mesLevel4Model context = new Warehouse.Models.mesLevel4.mesLevel4Model())
            {
                // Only parts of type MODULE are offered. The label joins part number and
                // description, so part ABC with description Mono shows as ABC-Mono while the value
                // stays ABC.
                return context.master_part.Where(a=>a.part_type== "MODULE").
                         Select(a => new { name =a.bom_part_nbr+"-" + a.descriptions, value = a.bom_part_nbr }).ToList();
            }
        }

        /// <summary>
        /// 查询工单类型
        /// </summary>
        /// <returns></returns>
        public IEnumerable<object> QueryWorkOrderType()
        {
            using (mesModel context = new mesModel())
            {
                return context.df_wo_type
                        .Select(a => new { name = a.descriptions, value = a.workorder_type }).ToList();
            }
        }

        /// <summary>
        /// 查询订单类型
        /// </summary>
        /// <returns></returns>
        public IEnumerable<object> QuerySaleType()
        {
            using (mesModel context = new mesModel())
            {
                return context.df_order_type
                        .Select(a => new { name = a.descriptions, value = a.order_type }).ToList();
            }
        }

        /// <summary>
        /// 查询功率规则ID
        /// </summary>
        /// <returns></returns>
        public IEnumerable<object> QueryPowerRule()
        {
            using (mesModel context = new mesModel())
            {
                // Only active rule groups are offered. The value is the group id that Update
                // stores in power_grade_group_id and that the power range queries take as their
                // id.
                return context.config_power_group.Where(a=>a.active_flag==1)
                        .Select(a => new { name = a.descriptions, value = a.power_grade_group_id }).ToList();
            }
        }

        /// <summary>
        /// 查询生产车间
        /// </summary>
        /// <returns></returns>
        public IEnumerable<object> QueryWorkshop()
        {
            using (mesModel context = new mesModel())
            {
                // The value is the area code that Query uses to filter work orders.
                return context.df_areas.Where(a => a.active_flag == 1)
                        .Select(a => new { name = a.descriptions, value = a.area_code }).ToList();
            }
        }

        /// <summary>
        /// 按Id查询工单
        /// </summary>
        /// <param name="WorkOrder"></param>
        /// <returns></returns>
        public List<WorkOrderDto> QueryWorkOrderById(string WorkOrder)
        {
            using (mesModel context = new mesModel())
            {
                  
                // Maps wo_mfg columns to DTO names. planQty, workorderQty, warnningQty, customer
                // and powerRule use the same columns that Update writes, so a DTO read here can be
                // edited and passed back. The result is empty when no row has that work order
                // number.
                List<WorkOrderDto>workorder = context.wo_mfg.Where(a=>a.workorder ==WorkOrder).Select(a => new  WorkOrderDto {cellQty=a.cell_qty,crystalType=a.crys_type,customer=a.customer,oemCustomer=a.OEMcustomer,
                  sale=a.sale_order,saleType=a.Order_Type,gridLineType=a.busbar_type,cellType=a.cell_type,moduleColor=a.mod_color,
                      planQty = a.plan_qty, powerRule = a.power_grade_group_id, products = a.product_code, moduleType = a.mod_type,warnningQty = a.warnning_qty
                      , workorder = a.workorder, workorderQty = a.target_qty, workorderType = a.workorder_type,endDate=a.finish_time,
                      startDate=a.plan_date,workshop  = a.area_code}).ToList();
                return workorder;
            }
        }

        /// <summary>
        /// 按条件查询
        /// </summary>
        /// <param name="WorkShop"></param>
        /// <returns></returns>
        public List<object> Query(string WorkShop)
        {
            using (mesModel context = new mesModel())
            {
                // Left joins keep every work order of the area even when its type, status, area,
                // customer, product or power rule row is missing, and the joined descriptions are
                // then null. remainning_Qty is plan_qty minus sn_qty, so a plan of 500 with 120
                // serial numbers gives 380. Rows come newest first by creation date.
                string sql = @"
SELECT a.workorder,
a.area_code,e.descriptions area_desc,
a.product_code as product,
b.workorder_type,
b.descriptions workordertype,
a.sale_order as sales
,a.customer,d.cust_desc,a.wo_status,
c.descriptions workorderstatus
,a.plan_qty as planqty
,a.create_date as createtime,
a.create_user,
a.target_qty as targetqty
,a.pack_qty,
a.warnning_qty as warnningqty,
a.sn_qty as lotqty,
a.plan_qty-a.sn_qty remainning_Qty,f.descriptions product_code_desc,a.power_grade_group_id,
g.descriptions powerrule,
a.workorder_ex,
a.plan_date as plandate,
a.cell_supplier_code,a.cell_supplier_desc,a.container_threshold,a.mod_color,a.mod_type,a.busbar_type,a.cell_type,a.cell_qty,a.crys_type
,a.OEMcustomer,a.finish_time,a.Order_Type
 FROM mes_main.dbo.wo_mfg a
 left join mes_main.dbo.df_wo_type b
 on a.workorder_type=b.workorder_type
 left join mes_main.dbo.df_wo_status c
 on a.wo_status=c.wo_status
 left join mes_main.dbo.df_areas e
 on a.area_code=e.area_code
 left join mes_level4_iface.dbo.customers d
 on a.customer=d.cust_id
 left join mes_level4_iface.dbo.master_part f
 on a.product_code=f.bom_part_nbr
left join mes_main.dbo.config_power_group g
	on g.power_grade_group_id=a.power_grade_group_id
 where a.area_code=@workshop
 order by a.create_date desc";

                // The dictionary key workshop supplies the @workshop parameter in the SQL, so the
                // value is bound as a parameter and kept out of the query text.
                IEnumerable<object> record = context.DynamicListFromSql(sql, new Dictionary<string, object>()
                   {
                       {"workshop", WorkShop}
                   });
                
                return record.ToList();
            }
        }



    }
}
