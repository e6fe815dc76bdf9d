/*
 * Looks up pallets, products and containers and creates container loading records across two
 * databases. mesModel serves MES pallet and product data, and whModel serves warehouse containers,
 * pallet bindings and stock-in logs. Each method opens and disposes its own context, so the
 * entities it returns are detached. Raw-SQL queries return dynamic rows as objects, and several of
 * them return null instead of an empty list.
 */
using Warehouse.Models.mesModel;
using Warehouse.Models;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using Dapper;
using System;
using MySql.Data.MySqlClient;
namespace Warehouse.DAL.LCL
{
   public class LCLDal
    {
        /// <summary>
        /// 查询栈板以及栈板数量
        /// </summary>
        /// <returns></returns>
        public pack_pallets QueryPallet(string Pallet)
        {
            using (mesModel mescontext = new mesModel())
            {
                // Returns null when no pallet has this number.
                pack_pallets Palletinfo = mescontext.pack_pallets.Where(a=>a.pallet_nbr==Pallet).FirstOrDefault();           
                return Palletinfo;
            }
        }
       /// <summary>
       /// 查询产品
       /// </summary>
       /// <param name="ProductCode"></param>
       /// <returns></returns>
        public config_products QueryProduct(string ProductCode)
        {
            using (mesModel mescontext = new mesModel())
            {
                // Returns null for an unknown product code.
                config_products Productinfo = mescontext.config_products.Where(a=>a.product_code == ProductCode).FirstOrDefault();
                return Productinfo;
            }
        }

        /// <summary>
        /// 查询栈板是否已经绑定柜号
        /// </summary>
        /// <param name="pallet"></param>
        /// <returns></returns>
        public tcontainerpallet QueryContainerBindPallet(string pallet)
        {
            using (whModel context = new whModel())
            {
                // A non-null result means the pallet is already bound to a container; null means
                // it has no binding yet.
                return context.tcontainerpallets.Where(a => a.palletno == pallet).FirstOrDefault();
            }
        }

        /// <summary>
        /// 查询栈板库位信息
        /// </summary>
        /// <param name="pallet"></param>
        /// <returns></returns>
        public List<object> QueryStockInfoByPallet(string pallet)
        {
            using (whModel context = new whModel())
            {
                // The pallet number is escaped with MySqlHelper.EscapeString, and null becomes an
                // empty string. The subquery takes the pallet's highest stock-in id, so only its
                // latest stock-in record is read, and none if it was never stocked in.
                string sql = @"select a.palletno,a.storagelocationid ,createtime,b.locationname from wh.tstockinlog a left join wh.tstoragelocation b on a.storagelocationid = b.id
where a.id = (select max(id) from tstockinlog where palletno = '" + MySqlHelper.EscapeString(pallet ?? "") + @"' )";
                var result = context.DynamicListFromSql(sql);
                if (result != null)
                {
                    return result.ToList<object>();
                }
                else {
                    return null;
                }
            }
        }

        /// <summary>
        /// 通过柜号查询栈板及库位信息
        /// </summary>
        /// <param name="container"></param>
        /// <returns></returns>
        public List<object> QueryPalletStockInfoByContainer(string container)
        {
            using (whModel context = new whModel())
            {
                // Calls the MySQL stored procedure prGetPalletOfContainer with the escaped
                // container number, and returns null when it yields no rows.
                string sql = "call prGetPalletOfContainer('" + MySqlHelper.EscapeString(container ?? "") + "')";
                var result = context.DynamicListFromSql(sql);
                if (result.Count() != 0)
                {
                    return result.ToList<object>();
                }
                return null;
            }
        }

        /// <summary>
        /// 通过栈板（多个栈板）进行查询信息
        /// </summary>
        /// <param name="pallets"></param>
        /// <returns></returns>
        public List<object> QueryPalletAndProduct(string pallets)
        {
            using (mesModel context = new mesModel())
            {
                // The pallets text is passed as one N-string to the SQL Server procedure
                // prGetPalletAndProduct, with single quotes doubled, so A'1 becomes N'A''1'. How
                // several pallets in the text are split is left to the procedure.
                string sql = "EXEC[dbo].[prGetPalletAndProduct] @pallets = N'" + (pallets ?? "").Replace("'", "''") + "'";
                var result = context.DynamicListFromSql(sql);
                if (result.Count() != 0)
                {
                    return result.ToList<object>();
                }
                return null;
            }

        }


        /// <summary>
        /// 通过柜号查询属于柜栈板库存信息
        /// </summary>
        /// <param name="container"></param>
        /// <returns></returns>
        public List<tcontainerpallet> QueryAllPalletOfConatiner(string container)
        {
            using (whModel context = new whModel())
            {
                // An unknown container yields an empty list.
                var result = context.tcontainerpallets.Where(a => a.ContainerNo == container);
                if (result != null)
                {
                    return result.ToList();
                }
                else
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// 更新柜子以及子表所有装柜信息状态
        /// </summary>
        /// <param name="container"></param>
        /// <returns></returns>
        public bool UpdateContainerStatus(string container, string status)
        {
            using (whModel context = new whModel())
            {
               // Throws a NullReferenceException when the container does not exist. Otherwise the
               // container and every pallet bound to it are set to complete in one SaveChanges,
               // and the result is true only if at least one row was written.
               var container_orginal= context.tcontainers.Where(a=>a.ContainerNo == container).FirstOrDefault();
               container_orginal.State = "complete";

              var pallet_orginals= context.tcontainerpallets.Where(a=>a.ContainerNo == container);
                foreach(var i in pallet_orginals){
                    i.status="complete";
                }
              int flag = context.SaveChanges();
              if (flag > 0)
              {
                  return true;
              }
              else {
                  return false;
              
              }
            }
        }

        /// <summary>
        /// 查询柜子
        /// </summary>
        /// <returns></returns>
        public tcontainer QueryContainer(string container)
        {
            using (whModel context = new whModel())
            {
                // Returns null for an unknown container.
                var result = context.tcontainers.Where(a => a.ContainerNo == container).FirstOrDefault();
                return result;
            }
        }


        /// <summary>
        /// 创建柜子LCL
        /// </summary>
        /// <param name="container"></param>
        /// <returns></returns>
        public bool CreateContainer(tcontainer container)
        {
            try
            {
                using (whModel context = new whModel())
                {
                    // Only entity validation failures are caught and turned into false. Other
                    // exceptions, such as a database error on save, propagate to the caller.
                    context.tcontainers.Add(container);
                    int flag = context.SaveChanges();
                    if (flag > 0)
                    {
                        return true;
                    }
                    return false;
                }
            }
            catch (System.Data.Entity.Validation.DbEntityValidationException ex)
            {
                var y = ex.EntityValidationErrors;
                return false;
            }
        }

      /// <summary>
      /// 栈板绑定柜号LCL
      /// </summary>
      /// <param name="containpallet"></param>
      /// <returns></returns>
        public bool CreateContainerBindPallet(tcontainerpallet containpallet)
        {
            using (whModel context = new whModel())
            {
                // Unlike CreateContainer, no exception is caught here, so a validation or database
                // error reaches the caller. True means at least one row was saved.
                context.tcontainerpallets.Add(containpallet);
                int flag = context.SaveChanges();
                if (flag > 0)
                {
                    return true;
                }
                return false;
            }
        }
    }
}
