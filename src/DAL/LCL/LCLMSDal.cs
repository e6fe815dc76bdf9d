/*
 * Data access for less-than-container-load packing: it reads and writes containers, the pallets
 * bound to them, their stock-in records and user credentials and permissions. Two contexts are
 * used, whMSModel for the warehouse tables and mesModel for pallet and product data, and each
 * method opens and disposes its own context, so no state is shared between calls. Lookups built as
 * raw SQL pass every caller value through SqlText before placing it inside a quoted literal, while
 * the LINQ lookups let Entity Framework bind values. Results come back as dynamic rows, entities,
 * or a bool from SaveChanges.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models.whMS;
using Warehouse.Models.mesModel;
using Warehouse.DAL;

namespace Warehouse.DAL.LCL
{
    public class LCLMSDal
    {
        /// <summary>
        /// Doubles each single quote so the value stays inside the surrounding '...' literal, e.g.
        /// O'Neil becomes O''Neil; null stays null, and string.Format then renders it as an empty
        /// string, giving ''.
        /// </summary>
        private static string SqlText(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Returns the Password column of users whose Username equals the given email; the list is
        /// empty when no user matches.
        /// </summary>
        public List<dynamic> AffirmInfo(string Email)
        {
            using (var db = new whMSModel())
            {
                var sql = string.Format(@"select Password 
from [wh].[dbo].[tusers]
where Username = '{0}'", SqlText(Email));
          
                var result = db.DynamicListFromSql(sql, null);
                return result.ToList();
            }
        }

        /// <summary>
        /// Walks permission → role-permission → user-role → user with left joins, but the Username
        /// filter in the WHERE clause discards rows with no matching user, so only permissions
        /// granted to that user remain. A permission reached through two roles appears twice,
        /// because no DISTINCT is applied.
        /// </summary>
        public List<dynamic> SearchUserAuth(string Email)
        {
            using (var db = new whMSModel())
            {
                var sqlSpec = string.Empty;
         
                // The leading "and" relies on the "where 1=1" in the main query so the clause can
                // be appended without extra logic.
                sqlSpec += string.Format(@"and d.Username  = '{0}'  ", SqlText(Email));

                var sql = string.Format(@"SELECT a.PermissionName
              FROM [wh].[dbo].[tpermission] a
              left join [wh].[dbo].[trolepermissions] b
              on a.PermissionId =b.PermissionId
              left join [wh].[dbo].[tuserroles] c
              on b.RoleId =c.RoleId
              left join [wh].[dbo].[tusers] d
              on c.UserId = d.UserId
              where 1=1 {0}", sqlSpec);

                var result = db.DynamicListFromSql(sql, null);
                return result.ToList();
            }
        }
        /// <summary>
        /// Sets Password on every tusers row whose Username equals the given email.
        /// </summary>
        public List<dynamic> ChangePassword(string Email, string affirmPassword)
        {
            using (var db = new whMSModel())
            {
                var sqlSpec = string.Empty;

                sqlSpec += string.Format(@"and Username  = '{0}'  ", SqlText(Email));

                // The argument order matters: {1} receives the escaped new password and {0}
                // receives the WHERE fragment built above.
                var sql = string.Format(@"update [wh].[dbo].[tusers] set Password = '{1}'
              where 1=1 {0}", sqlSpec, SqlText(affirmPassword));

                var result = db.DynamicListFromSql(sql, null);
                return result.ToList();
            }
        }


        /// <summary>
        /// Reads a pallet's state across both databases and returns the first row, or null when the
        /// pallet is absent from pack_pallets.
        /// </summary>
        public dynamic QueryPallet(string Pallet)
        {
            using (var db = new mesModel())
            {
                // The query starts from pack_pallets, so a pallet that was never bound to a
                // container still yields a row with an empty container and status. The tstockinlog
                // join keeps only the row with the highest id for that pallet, which is its latest
                // stock-in record. Sorting by createtime descending puts the newest container
                // binding first.
                var sql = string.Format(@"select a.id
      ,isnull( a.containerno,'') container
      ,e.pallet_nbr
      ,a.createuser
      ,a.createtime
      ,isnull(a.status,'') status
      ,a.subid,b.id stockid,isnull(b.status,'') stockstatus,b.storagelocationid,c.locationname,d.Count,b.storagelocationconditionid
        ,b.createtime stocktime
        ,e.power_grade 
        ,e.final_grade
        ,e.current_grade as igrade  
        ,e.cell_crys_type_id
        ,e.mod_color
        ,f.crys_type_id as bartype
        ,f.mod_spec_id as modulespec
        ,f.cell_qty as cellqty
        ,isnull( e.oba_spot_check,'') obaspotcheck
from mes_main.dbo.pack_pallets e  
left join wh.dbo.tcontainerpallet a  on a.palletno = e.pallet_nbr
left join mes_main.dbo.config_products f on e.product_code=f.product_code
left join wh.dbo.tstockinlog b 
on e.pallet_nbr=b.palletno and b.id = (select max(id) from wh.dbo.tstockinlog d where d.palletno=e.pallet_nbr)
left JOIN wh.dbo.tstoragelocation c on c.id = b.storagelocationid
left join wh.dbo.tcontainer d on a.ContainerNo=d.ContainerNo
where e.pallet_nbr='{0}' ORDER BY a.createtime desc", SqlText(Pallet));

                var result = db.DynamicListFromSql(sql, null);
                return result.FirstOrDefault();


            }
        }
        /// <summary>
        /// Returns the first config_products row with this product code, or null; EF binds the code
        /// as a parameter.
        /// </summary>
        public config_products QueryProduct(string ProductCode)
        {
            using (var db = new mesModel())
            {
                var product = db.config_products.Where(a => a.product_code == ProductCode).FirstOrDefault();
                return product;
            }
        }

        /// <summary>
        /// Returns the first container binding for the pallet, or null when the pallet is not
        /// bound.
        /// </summary>
        public tcontainerpallet QueryContainerBindPallet(string pallet)
        {
            using (var db = new whMSModel())
            {
                var containerbindpallet = db.tcontainerpallets.Where(a => a.palletno == pallet).FirstOrDefault();
                return containerbindpallet;

            }
        }

        /// <summary>
        /// The max(id) subquery selects only the pallet's latest stock-in record, so the list holds
        /// at most one row, joined with its location name.
        /// </summary>
        public List<dynamic> QueryStockInfoByPallet(string pallet)
        {
            using (var db = new whMSModel())
            {
                var sql = string.Format(@"select a.id as stockinlogid ,a.palletno,a.storagelocationid ,createtime,b.locationname,a.status,a.storagelocationconditionid from wh.dbo.tstockinlog a left join wh.dbo.tstoragelocation b on a.storagelocationid = b.id
where a.id = (select max(id) from tstockinlog where palletno = '{0}' )", SqlText(pallet));

                var result = db.DynamicListFromSql(sql, null);

                if (result != null)
                {
                    return result.ToList();
                }
                else
                    return null;
            }
        }
        /// <summary>
        /// 根据箱号查询栈板信息
        /// </summary>
        /// <param name="Container"></param>
        /// <returns></returns>
        public List<dynamic> QueryPalletinfoAndStockInfo(string Container)
        {
            using (var db = new whMSModel())
            {
                // The two CASE columns prefer the value stored on the container and fall back to
                // the product's value when it is null; for example a container with a null bartype
                // reports the product's crys_type_value.
                var sql = string.Format(@"select a.id
,a.containerno container
      ,a.palletno
      ,a.createuser
      ,a.createtime as lcltime
      ,a.status
      ,a.subid,isnull(b.id,0) stockid,b.status stockstatus,b.storagelocationid,c.locationname,d.Count 
      ,e.power_grade as powergrade
        ,e.final_grade as finalgrade
        ,e.current_grade as igrade
        ,e.cell_crys_type_id
        ,e.mod_color as color
        ,f.crys_type_value as bartype
        ,f.mod_spec_value as modulespec
        ,f.cell_qty as cellqty
        ,[customno]
        ,[materialcompany]
        ,[plateno]
        ,[driver]
        ,[driverphone]
        ,[drivertype]
        ,[driveno]     
        ,[shipmentuser] 
        ,[billlading]
        ,[shipmentcarton]
        ,[powergrade] as containerpowergrade
        ,[color] as containercolor
        ,[igrade] as containerigrade
        ,[celltype] as containercelltype
        ,[finalgrade] as containerfinalgrade
        ,[cellqty] as containercellqty
        ,[frame] as containerframe
        ,[jbox] as containerjbox
        ,[bartype] as containerbartype
	    ,case when bartype is null then f.crys_type_value else bartype end as containerbartypevalue
        ,[modulespec] as containermodulespec
		,case when modulespec is null then f.mod_spec_value else modulespec end containermodulespecvalue
from mes_main.dbo.pack_pallets e  
left join wh.dbo.tcontainerpallet a  on a.palletno = e.pallet_nbr
left join mes_main.dbo.config_products f on e.product_code=f.product_code
left join wh.dbo.tstockinlog b 
on a.palletno=b.palletno and b.id = (select max(id) from wh.dbo.tstockinlog d where d.palletno=a.palletno  )
left JOIN wh.dbo.tstoragelocation c on c.id = b.storagelocationid
inner join wh.dbo.tcontainer d on a.ContainerNo=d.ContainerNo
where a.ContainerNo='{0}' ORDER BY a.createtime desc", SqlText(Container));
                var result = db.DynamicListFromSql(sql, null);
                return result.ToList();


            }
        }
        /// <summary>
        /// Lists a container's pallets with their latest stock-in record and location, newest
        /// binding first, without the MES product columns.
        /// </summary>
        public List<dynamic> QueryPalletStockInfoByContainer(string container)
        {
            using (var db = new whMSModel())
            {
                var sql = string.Format(@"	select      a.id
      ,a.containerno ContainerNo
      ,a.palletno
      ,a.createuser
      ,a.createtime
      ,a.status
      ,a.subid,b.id stockid,b.status stockstatus,b.storagelocationid,c.locationname,d.Count 
from wh.dbo.tcontainerpallet a 
left join wh.dbo.tstockinlog b 
on a.palletno=b.palletno and b.id = (select max(id) from wh.dbo.tstockinlog d where d.palletno=a.palletno  )
left JOIN wh.dbo.tstoragelocation c on c.id = b.storagelocationid
inner join wh.dbo.tcontainer d on a.ContainerNo=d.ContainerNo
where a.ContainerNo='{0}' ORDER BY a.createtime desc ;", SqlText(container));

                var result = db.DynamicListFromSql(sql, null);

                // An empty result is returned as null, not as an empty list, so callers must test
                // for null.
                if (result.Count() != 0)
                {
                    return result.ToList();
                }
                else {
                    return null;
                }
            }
        }
        /// <summary>
        /// Takes a comma-separated string of pallet numbers, which the SQL Split function expands
        /// for the IN clause, e.g. "P1,P2" selects both pallets.
        /// </summary>
        public List<dynamic> QueryPalletAndProduct(string pallets)
        {
            using (var db = new mesModel())
            {
                // The inner join with config_products drops pallets whose product code has no
                // configuration row.
                var sql = string.Format(@"select 
	     a.[pallet_nbr]as palletno
      ,a.[wks_id]
      ,a.[pallet_qty]
      ,a.[pack_date]
      ,a.[product_code]
      ,a.[workorder]
      ,a.[mark_label]
      ,a.[power_grade]as powergrade
      ,a.[final_grade]as finalgrade
      ,a.[current_grade]as igrade
      ,a.[cell_color]
      ,a.[tpt_type]
      ,a.[is_bond]
      ,a.[bonded_code]
      ,a.[pitch_hole]
      ,a.[jbox_type]
      ,a.[cell_crys_type_id]
      ,a.[pallet_status]
      ,a.[container_nbr]
      ,a.[shelve_code]
      ,a.[workorder_original]
      ,a.[packrule_string]
      ,a.[product_code_original]
      ,a.[shift_type]
      ,a.[power_grade_group_id]
      ,a.[mod_color]as color
      ,a.[end_time]
      ,a.[check_nbr]
      ,a.[pallet_station]
	,b.crys_type_id bartype ,b.mod_spec_id modulespec,b.cell_qty cellqty 
	from pack_pallets a 
	inner join config_products b 
	on a.product_code=b.product_code
	where  a.pallet_nbr in (select * from Split('{0}',',') );", SqlText(pallets));

                var result = db.DynamicListFromSql(sql, null);

                return result.ToList();
            }
        }

        /// <summary>
        /// Returns every binding row for the container; the list is empty when no pallet is bound.
        /// </summary>
        public List<tcontainerpallet> QueryAllPalletOfConatiner(string container)
        {
            using (var db = new whMSModel())
            {
                var palletlist = db.tcontainerpallets.Where(a => a.containerno == container);
                if (palletlist != null)
                {
                    return palletlist.ToList();
                }
                else {
                    return null;
                }

            }
        }

        /// <summary>
        /// Sets the container and each of its bound pallets to "complete" in one SaveChanges, so
        /// all changes commit together, and returns true when at least one row was written.
        /// </summary>
        public bool UpdateContainerStatus(string container,string status)
        {
            using (var db = new whMSModel())
            {
                var ObjContainer = db.tcontainers.Where(a => a.containerno == container).FirstOrDefault();
                ObjContainer.state = "complete";

                var pallList = db.tcontainerpallets.Where(a => a.containerno == container);
                foreach (var t in pallList) {
                    t.status = "complete";
                
                }
               

                var result = db.SaveChanges();
                if (result > 0)
                {
                    return true;
                }
                else
                {
                    return false;
                }

            }

        }
        public dynamic QueryContainer(string container)
        {
            using (var db = new whMSModel())
            {
                // The inner join means a container with no bound pallets yields no group, and the
                // method returns null. The where clause limits results to one container number, so
                // the group key collapses to that container's attributes. maxsubid is the highest
                // subid among its pallets; for subids 1, 2 and 3 it is 3.
                var LCL = from n in db.tcontainerpallets 
                          join m in db.tcontainers 
                          on n.containerno equals m.containerno 
                          where n.containerno == container 
                          group new { n, m } by new
                                        {
                                            m.count,
                                            m.containerno,
                                            m.state,
                                            m.bartype,
                                            m.cellqty,
                                            m.color,
                                            m.finalgrade,
                                            m.igrade,
                                            m.powergrade,
                                            m.modulespec
                                        }
                                        into a
                                        select new 
                                        {
                                            a.Key.count,
                                            a.Key.containerno,
                                            a.Key.state,
                                            a.Key.bartype,
                                            a.Key.cellqty,
                                            a.Key.color,
                                            a.Key.finalgrade,
                                            a.Key.igrade,
                                            a.Key.powergrade,
                                            a.Key.modulespec,
                                            maxsubid = a.Select((x) => x.n.subid).Max()
                                        };
                return LCL.FirstOrDefault();
            }
        }

        

        /// <summary>
        /// Inserts the container and returns true when SaveChanges writes at least one row.
        /// </summary>
        public bool CreateContainer(tcontainer container)
        {
            try
            {
                using (var db = new whMSModel())
                {
                    db.tcontainers.Add(container);
                    var result = db.SaveChanges();
                    if (result > 0)
                    {
                        return true;
                    }
                    else
                    {
                        return false;
                    }

                }
            }
            catch (System.Data.Entity.Validation.DbEntityValidationException ex)
            {
                var message = ex.EntityValidationErrors;
                // Entity validation failures are rethrown to the caller.
                throw ex;
            }
        }

        /// <summary>
        /// Inserts one pallet-to-container binding and returns true when the row is saved.
        /// </summary>
        public bool CreateContainerBindPallet(tcontainerpallet containpallet)
        {
            using (var db = new whMSModel())
            {
                db.tcontainerpallets.Add(containpallet);
                var result = db.SaveChanges();
                if (result > 0)
                {
                    return true;
                }
                else
                {
                    return false;
                }

            }
        }
        /// <summary>
        /// Builds a container number string from its parts; it only reads the database and inserts
        /// nothing.
        /// </summary>
        public string CreateContanier(ContainerNo ContainerObj)
        {
            using (var db = new whMSModel())
            {
                // Counts containers created in the current calendar month of the server clock;
                // this count drives the sequence.
                var createnum = db.tcontainers.Where(a => a.createtime.Year == DateTime.Now.Year && a.createtime.Month == DateTime.Now.Month).Count();

                // The sequence is the monthly count plus one, padded to four digits, e.g. 12
                // existing containers give "0013".
                ContainerObj.Sequence = (createnum + 1).ToString("0000");
                ContainerCodeRules csc = new ContainerCodeRules();
                csc.Part1 = ContainerObj.OriginPalce + ContainerObj.Department;
                csc.Part2 = ContainerObj.Date + ContainerObj.Sequence;
                csc.Part3 = ContainerObj.Power;
                csc.Part4 = ContainerObj.SaleOrder;
                // Parts are joined with underscores: origin place plus department, date plus
                // sequence, power, then sale order.
                return csc.Part1 + "_" + csc.Part2 + "_" + csc.Part3 + "_" + csc.Part4;
            }
        }

        /// <summary>
        /// Returns every column of the tcontainer rows with this container number; the list is
        /// empty when none exists.
        /// </summary>
        public List<dynamic> ifContainerDetain(string Containerno)
        {
            using (var db = new whMSModel())
            {
                var sql = string.Format(@"select * from [wh].[dbo].[tcontainer] where containerno = '{0}'", SqlText(Containerno));
                var result = db.DynamicListFromSql(sql, null);
                return result.ToList();
            }
        }
    }
}
