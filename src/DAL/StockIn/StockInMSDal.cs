/*
 * Reads and writes warehouse stock-in data through two Entity Framework contexts: whMSModel for
 * warehouse tables and mesModel for pallet and product tables, with raw SQL that also reaches
 * mes_main tables directly. Every method opens and disposes its own context, so no state is shared
 * between calls. The main path is ContainerStockIn, which checks the container's pallet statuses,
 * finds or creates the location's active condition, and compares the container's attributes with
 * it. It then builds one stock-in log per pallet through GetAllPallets and saves them in one
 * batch. The remaining methods are single lookups or single writes.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models.whMS;
using Z.EntityFramework.Plus;
using Warehouse.Models.mesModel;
using Dapper;
using Warehouse.DAL.DelContainer;
using System.Data.Entity;
using System.Web;
using System.ComponentModel;

namespace Warehouse.DAL.StockIn
{
    /// <summary>
    /// 所有组件入库Dal层
    /// </summary>
    public class StockInMSDal
    {
       public List<tstock> QueryStock()
        {
            using (whMSModel context = new whMSModel())
            {
                // Only stocks whose type equals the finished-goods string are returned; an empty
                // list means no such stock exists.
                return context.tstocks.Where(a => a.type == "成品仓").ToList();
            }
        }

        ///根据库区ID查库位，返回list
        public List<tstoragelocation> QueryLocationByStock(int stockid)
        {
            using (whMSModel context = new whMSModel())
            {
                return context.tstoragelocations.Where(a => a.stockid == stockid).ToList();
            }
        }

        ///根据库位获取库位条件
        public tlocationcondition QueryLocationCondiction(int LocationId)
        {
            using (whMSModel context = new whMSModel())
            {
                // A location is treated as having at most one active condition (status 'Y'); if
                // several exist, whichever row the database returns first wins, and null means
                // none.
                return context.tlocationconditions.Where(a => a.status == "Y" && a.storagelocationid == LocationId).FirstOrDefault();
            }
        }

        //根据库位查询库位条件信息
        public object QueryLocationCondictionValue(int LocationId)
        {
            // locationqty counts tstockinlog rows with status 2 at this location, the status
            // GetAllPallets writes for stocked-in pallets. The two left joins keep the condition
            // row even when bartype or modulespec has no matching df_source entry, in which case
            // the *value columns are null.
            string sql = @"select [powergrade]
      ,[color]
      ,[igrade]
      ,[celltype]
      ,[finalgrade]
      ,[cellqty]
      ,[frame]
      ,[jbox]
      ,[bartype],b.source_desc as bartypevalue
      ,[modulespec],c.source_desc as modulespecvalue 
      ,(select count(*) from tstockinlog where status=2 and storagelocationid =@locationid ) as locationqty
      from tlocationcondition a 
      left join mes_main.dbo.df_source b on a.bartype = b.source_id
      left join mes_main.dbo.df_source c on a.modulespec = c.source_id  
      where a.status = 'Y' and a.storagelocationid =@locationid ";
            using (whMSModel context = new whMSModel())
            {
                var result = context.DynamicListFromSql(sql, new Dictionary<string, Object>() {
                    {"locationid",LocationId} });
                // The return type changes with the result: one dynamic row when a condition
                // exists, otherwise an empty list, so callers must handle both shapes.
                if (result.Count()!=0)
                {
                    return result.FirstOrDefault();
                }
                else
                {
                    return result.ToList();
                }                
            }

        }

        //查询所有库位条件
        public List<object> QueryAllLocationCondction()
        {
            using (whMSModel context = new whMSModel())
            {
                // The inner join keeps only locations in finished-goods stocks. The left join
                // keeps locations without an active condition, whose condition columns then come
                // back null.
                string sql = @"select a.*,[storagelocationid]
      ,[powergrade]
      ,[color]
      ,[igrade]
      ,[celltype]
      ,[finalgrade]
      ,[cellqty]
      ,[frame]
      ,[jbox]
      ,[bartype]
      ,[modulespec]
      ,[status]
      ,[createuser]
      ,[createtime] from tstoragelocation a 
inner join tstock b on a.stockid = b.id  and b.type = '成品仓'
left join tlocationcondition c on c.storagelocationid = a.id and c.status='Y'";
                var result = context.DynamicListFromSql(sql, null);
                if (result != null)
                {
                    return result.ToList();
                }
                else
                    return null;

            }
        }


        //查询某托盘是否有记录
        public pack_pallets QueryPallet(string Pallet)
        {
            using (mesModel context = new mesModel())
            {
                // Returns null when no pallet has this number; the entity is detached once the
                // context is disposed.
                var r = context.pack_pallets.Where(a => a.pallet_nbr == Pallet).FirstOrDefault();
                return r;
            }
        }

        //查询某产品类型是否有记录
        public config_products QueryProduct(string product)
        {
            using (mesModel context = new mesModel())
            {
                var r = context.config_products.Where(a => a.product_code == product).FirstOrDefault();
                return r;
            }
        }

        //组件入库
        public int StockIn(tstockinlog Obj)
        {
            using (whMSModel context = new whMSModel())
            {
                context.tstockinlogs.Add(Obj);
                // SaveChanges returns the number of rows written, so a single insert yields 1.
                return context.SaveChanges();
            }
        }

        //修改托盘状态
        public int UpdatePalletStatus(int Status, string Pallet)
        {
            using (mesModel context = new mesModel())
            {
                // The Z.EntityFramework.Plus batch Update runs one UPDATE statement in the
                // database without loading entities and returns the affected row count, 0 if the
                // pallet number is unknown. Convert.ToByte throws OverflowException for a status
                // outside 0–255.
                var b = context.pack_pallets.Where(a => a.pallet_nbr == Pallet).Update(x => new pack_pallets
                {
                    pallet_status = Convert.ToByte(Status)
                });


                return b;
            }
        }

        //新增库位条件
        public tlocationcondition AddLocationCondiction(tlocationcondition Obj)
        {
            using (whMSModel context = new whMSModel())
            {
                context.tlocationconditions.Add(Obj);
                context.SaveChanges();
                // The same instance is returned after SaveChanges, so any store-generated key is
                // filled in on it.
                return Obj;
            }
        }


        //柜号入库
        public ReturnMsg ContainerStockIn(string Container, int LocationId, ref tlocationcondition CondictionPara, ref List<object> ListPara)
        {
            using (whMSModel context = new whMSModel())
            {
                #region 

                var r = new DelContainerMSDal().QueryStockInfoByContainer(Container);

                ///判断是否柜已入库
                if (r != null)
                {
                    // Only the first row's status is inspected. Status 2 means already stocked in,
                    // 4 already load-supervised, 3 already shipped.
                    dynamic v = r.FirstOrDefault();
                    if (v.stockinstatus == 2)
                    {
                        return new ReturnMsg
                        {
                            res = "fail",
                            msg = "柜号里的托盘:" + v.palletno + " 已经入库,库位：" + v.location
                        };
                    }
                    if (v.stockinstatus == 4)
                    {
                        return new ReturnMsg
                        {
                            res = "fail",
                            msg = "柜号里的托盘:" + v.palletno + " 已经监装"
                        };
                    }
                    if (v.stockinstatus == 3)
                    {
                        return new ReturnMsg
                        {
                            res = "fail",
                            msg = "柜号里的托盘:" + v.palletno + " 已经出货"
                        };
                    }
                }

                ///判断柜号功率和库存条件里的数据是否一致
                var containerdata = new tcontainer();
                // First throws if the container has no tcontainer row; the container's attributes
                // are the source for both creating and checking the condition.
                containerdata = context.tcontainers.Where(a => a.containerno == Container).First();

                ///要保存入库的条件id

                long ConditionId = 0;
                //先判断库位是否有条件，没有的话就创建一条条件
                var QueryCondiction = context.tlocationconditions.Where(a => a.status == "Y" && a.storagelocationid == LocationId).FirstOrDefault();

                //如果为null，则创建一条入库条件。柜号所有托盘都是同个条件
                if (QueryCondiction == null)
                {
                    // A new condition is copied field by field from the container, so every pallet
                    // in it is stocked under the same condition.
                    tlocationcondition Newdata = new tlocationcondition();
                    Newdata.bartype = containerdata.bartype;
                    Newdata.cellqty = containerdata.cellqty;
                    Newdata.celltype = containerdata.celltype;
                    Newdata.color = containerdata.color;
                    Newdata.finalgrade = containerdata.finalgrade;
                    Newdata.powergrade = containerdata.powergrade;
                    Newdata.igrade = containerdata.igrade;
                    Newdata.modulespec = containerdata.modulespec;
                    Newdata.jbox = containerdata.jbox;
                    Newdata.status = "Y";
                    Newdata.frame = containerdata.frame;
                    Newdata.createtime = DateTime.Now;
                    Newdata.createuser = HttpContext.Current.Request.Cookies["userid"].Value.ToString();
                    Newdata.storagelocationid = LocationId;
                    context.tlocationconditions.Add(Newdata);
                    // This SaveChanges runs immediately so the condition's generated id can be
                    // read into ConditionId below. The condition therefore stays saved even if the
                    // log insert later fails.
                    context.SaveChanges();
                    ConditionId = Newdata.id;
                    CondictionPara = Newdata;
                }
                //如果不为null，则需要检查柜的功率以及其他属性是否和之前的数据一致。
                //注意，这里要比较的柜的信息是和库位条件表里的信息，而不是当前托盘的属性
                else
                {
                    var d = QueryCondiction;
                    // CondictionPara is set before the comparisons, so the caller receives the
                    // existing condition even when a mismatch returns fail.
                    CondictionPara = QueryCondiction;

                    ConditionId = d.id;

                    //判断功率
                    if ((d.powergrade ?? "") != (containerdata.powergrade ?? ""))
                    {
                        return new ReturnMsg()
                        {
                            res = "fail",
                            msg = "柜号功率和库位条件不一致"
                        };
                    }


                    //判断电流
                    if ((d.igrade ?? "") != (containerdata.igrade ?? ""))
                    {
                        return new ReturnMsg()
                        {
                            res = "fail",
                            msg = "柜号电流和库位条件不一致"
                        };
                    }

                    //判断最终等级
                    if ((d.finalgrade ?? "") != (containerdata.finalgrade ?? ""))
                    {
                        return new ReturnMsg()
                        {
                            res = "fail",
                            msg = "柜号最终等级和库位条件不一致"
                        };
                    }

                    //判断颜色
                    if ((d.color ?? "") != (containerdata.color ?? ""))
                    {
                        return new ReturnMsg()
                        {
                            res = "fail",
                            msg = "柜号颜色和库位条件不一致"
                        };
                    }

                    //判断电池片数量
                    if ((d.cellqty ?? "") != (containerdata.cellqty ?? ""))
                    {
                        return new ReturnMsg()
                        {
                            res = "fail",
                            msg = "柜号电池片数量和库位条件不一致"
                        };
                    }

                    //判断晶体类型
                    if ((d.bartype ?? "") != (containerdata.bartype ?? ""))
                    {
                        return new ReturnMsg()
                        {
                            res = "fail",
                            msg = "柜号晶体类型和库位条件不一致"
                        };
                    }

                    //判断组件类型
                    if ((d.modulespec ?? "") != (containerdata.modulespec ?? ""))
                    {
                        return new ReturnMsg()
                        {
                            res = "fail",
                            msg = "柜号组件类型和库位条件不一致"
                        };
                    }
                }
                #endregion

                //查询此柜下的所有托盘,加入列表后返回给前台操作    


                ListPara = r.ToList();


                //将柜下的托盘作为入库的对象加入入库表
                var StockinModel = new List<tstockinlog>();
                StockinModel = GetAllPallets(Container, LocationId, ConditionId);
                // Turning off automatic change detection avoids repeated scans while the batch is
                // added; the context is disposed right after, so the setting does not outlast this
                // call.
                context.Configuration.AutoDetectChangesEnabled = false;
                context.tstockinlogs.AddRange(StockinModel);
                // If the container has no pallets, AddRange adds nothing and this still reports
                // success.
                context.SaveChanges();

                return new ReturnMsg
                {
                    res = "success",
                    msg = ""
                };
            }
        }

        ///循环柜的托盘，组装成入库对象，后面插入入库记录
        private List<tstockinlog> GetAllPallets(string Container, int LocationId, long CondictionId)
        {
            // Uses its own context, separate from the caller's, only to read tcontainerpallets;
            // the built logs are not tracked here and are saved by the caller.
            using (whMSModel context = new whMSModel())
            {
                //查询此柜下的所有托盘
                var Pallets = context.tcontainerpallets.Where(a => a.containerno == Container);

                List<tstockinlog> Logs = new List<tstockinlog>();

                // The query runs once when the loop enumerates it. Each pallet yields one log with
                // status 2, the same location and the same condition id. createtime is taken per
                // pallet, so the values can differ slightly.
                foreach (var A in Pallets)
                {
                    var Model = new tstockinlog();

                    Model.palletno = A.palletno;
                    Model.status = 2;
                    Model.storagelocationid = LocationId;
                    Model.storagelocationconditionid = CondictionId;
                    Model.createtime = DateTime.Now;
                    // The creating user comes from the userid cookie of the current HTTP request,
                    // so this method depends on running within a web request.
                    Model.createuser = HttpContext.Current.Request.Cookies["userid"].Value.ToString();

                    Logs.Add(Model);
                }
                return Logs;
            }
        }



        //判断托盘是否被QC抽检
        public object PalletIsQC(string Pallet)
        {
            using (whMSModel context = new whMSModel())
            {
                // The EXISTS clause gates the whole query: with no tqcisenable row marked 'Y' no
                // rows come back and the method returns null. The left join keeps the pallet even
                // without a check record, leaving checkstatus null.
                string sql = "select a.pallet_nbr as pallet,a.check_nbr as checknbr,b.check_status as checkstatus from mes_main.dbo.pack_pallets a left join mes_main.dbo.pallets_check b on  a.check_nbr = b.check_nbr where a.pallet_nbr=@pallet and exists(select * from  wh.dbo.tqcisenable a where a.isenable='Y') ";
                var r = context.DynamicListFromSql(sql, new Dictionary<string, Object>() {
                    {"pallet",Pallet } });

                return r.FirstOrDefault();

            }
        }

        //查询柜是否已经出库可以撤销
        public List<object> judgeContainerStatus(string Containerno)
        {
            using (whMSModel context = new whMSModel())
            {
                // Returns every column of the matching tcontainer rows; an empty list means the
                // container number is unknown.
                var r = "select * from [wh].[dbo].[tcontainer] where containerno = @containerno";
                var data = context.DynamicListFromSql(r, new Dictionary<string, Object>() {
                    {"containerno",Containerno } });
                return data.ToList();
            }
        }

        //验证组件是否在抽检以及抽检结果
        public List<object> judgePalletStatus(string Palletno)
        {
            using (whMSModel context = new whMSModel())
            {
                // isnull turns a missing oba_spot_check into an empty string, so callers compare
                // against '' rather than null.
                var r = "select pallet_nbr,isnull(oba_spot_check,'') oba_spot_check from [mes_main].[dbo].[pack_pallets] where pallet_nbr = @palletno";
                var data = context.DynamicListFromSql(r, new Dictionary<string, Object>() {
                    {"palletno",Palletno } });
                return data.ToList();
            }
        }

        //根据托盘获取tpp串号及等级
        public List<object> serialInfo(string Palletno)
        {
            using (whMSModel context = new whMSModel())
            {
                // Returns one row per serial number assembled onto the pallet, each with its final
                // grade; an unknown pallet yields an empty list.
                var serial = "select serial_nbr,final_grade from [mes_main].[dbo].[assembly_status] where pallet_nbr = @palletno";
                var data = context.DynamicListFromSql(serial, new Dictionary<string, Object>() {
                    {"palletno",Palletno } });
                return data.ToList();
            }
        }

    }
}
