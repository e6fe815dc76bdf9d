/*
 * Reads and writes material master rows and part types in the level-4 database, opening a new
 * context for each call so no tracked state is shared between calls. Query and QueryPartType run a
 * predicate built by the caller in SQL and project the rows into DTOs. Add, Update and AddPartType
 * save one entity and report whether any row was written.
 */
using Warehouse.Models.mesModel;
using Warehouse.Models.mesLevel4;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using Warehouse.Models.DTO;
using System.Linq.Expressions;
using System.Data.Entity;
namespace Warehouse.DAL.Config.MaterialCode
{
   public class MaterialCodeMSDal
    {

        /// <summary>
        /// 按条件查询物料清单
        /// </summary>
        /// <param name="whereExpression"></param>
        /// <returns></returns>
        public List<MaterialCodeDto> Query(Expression<Func<master_part, bool>> whereExpression)
        {
            using (mesLevel4Model context = new mesLevel4Model())
            {
                // The part type description is read through the navigation property inside the
                // projection, so it is fetched in the same SQL query. ToList runs that query
                // before the context is disposed.
                return context.master_part.Where(whereExpression).
                    Select(a => new MaterialCodeDto() { description =a.descriptions,flag=a.active_flag==1?true:false,partnumber=a.bom_part_nbr,parttype=a.df_part_type.descriptions
                    }).ToList();
            }
        }

        public bool Add(master_part Obj)
        {
            using (mesLevel4Model context = new mesLevel4Model())
            {
                context.master_part.Add(Obj);
                return context.SaveChanges()>0 ? true : false;
            }
        }
        public bool Update(master_part Obj)
        {
            using (mesLevel4Model context = new mesLevel4Model())
            {
                // Attaching the detached object as Modified writes every mapped column, so Obj
                // must carry its key and all current values, not just the changed ones.
                context.Entry(Obj).State = System.Data.Entity.EntityState.Modified;
                return context.SaveChanges() > 0 ? true : false;
            }
        }

        /// <summary>
        /// 查询物料类型
        /// </summary>
        /// <param name="whereExpression"></param>
        /// <returns></returns>
        public List<PartTypeDto> QueryPartType(Expression<Func<df_part_type, bool>> whereExpression)
        {
            using (mesLevel4Model context = new mesLevel4Model())
            {
                // Inactive types are always left out, whatever the caller's predicate allows.
                return context.df_part_type.Where(whereExpression).Where(a=>a.active_flag==1).
                    Select(a => new PartTypeDto()
                    {
                        description = a.descriptions,
                        flag = a.active_flag,
                        parttype = a.part_type
                    }).ToList();
            }
        }

        public bool AddPartType(df_part_type Obj)
        {
            using (mesLevel4Model context = new mesLevel4Model())
            {
                context.df_part_type.Add(Obj);
                return context.SaveChanges() > 0 ? true : false;
            }
        }
    }
}
