/*
 * Reads and changes warehouse stock records in the whMS database: pallet stock-in rows
 * (tstockinlogs), per-location entry conditions (tlocationconditions), and return, stock-out and
 * move logs. Each method opens and disposes its own whMSModel, so calls share no state. A pallet's
 * current record is taken to be its highest-id stock-in row, and status 2 marks that row as in
 * stock. CheckOldLocationMoveToNewLocation compares a condition with the target location's
 * condition. MovePallet performs a move, and MoveContainer calls it once for each in-stock pallet
 * of a container.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models.whMS;
using System.Web;
using Z.EntityFramework.Plus;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.ReturnStock
{
    public class ReturnStockMSDal
    {
        /// <summary>
        /// Marks only the pallet's newest stock-in row as history (-1) and returns the number of
        /// rows updated.
        /// </summary>
        public int ReturnStockPallet(string Pallet)
        {
            using (whMSModel db = new whMSModel())
            {
                // Max over no rows throws, so the pallet must have at least one stock-in row.
                var MaxId = (from a in db.tstockinlogs where a.palletno == Pallet select a.id).Max();
                // The batch update runs directly in the database without loading the row, so no
                // SaveChanges call is needed.
                return db.tstockinlogs.Where(a => a.palletno == Pallet && a.id == MaxId).Update(x => new tstockinlog() { status = -1 });
            }
        }

        /// <summary>
        /// Sets the status of every condition row of the location, whatever its current status, and
        /// returns how many rows changed; the result is 0 when the location has none.
        /// </summary>
        public int SetStockCondictionStatus(int StockLoaction, string Status)
        {
            using (whMSModel db = new whMSModel())
            {
                return db.tlocationconditions.Where(a => a.storagelocationid == StockLoaction).Update(x => new tlocationcondition() { status = Status });
            }
        }

        public int QueryLocationQty(int StockLocation)
        {
            using (whMSModel db = new whMSModel())
            {
                // Counts only in-stock (status 2) rows, so a location whose pallets were all moved
                // or returned reads 0.
                int LocationQty = db.tstockinlogs.Where(a => a.storagelocationid == StockLocation && a.status == 2).Count();
                return LocationQty;
            }
        }

        public void ReturnStockLog(List<treturnstocklog> ListLog)
        {
            using (whMSModel db = new whMSModel())
            {
                // Change detection is switched off because the rows are only inserted; AddRange
                // still marks each one Added, and SaveChanges writes them all in one call.
                db.Configuration.AutoDetectChangesEnabled = false;
                db.treturnstocklogs.AddRange(ListLog);
                db.SaveChanges();
            }
        }


        /// <summary>
        /// Moves one pallet inside a single transaction: it retires the current stock-in row, logs
        /// a return and a type 3 stock-out from the old location, inserts an in-stock row at the
        /// new location and logs the move. The user id in every log comes from the request's
        /// "userid" cookie, so this needs an HTTP request that carries that cookie.
        /// </summary>
        public void MovePallet(string Pallet, int NewLocation)
        {
            using (var context = new whMSModel())
            using (var tran = context.Database.BeginTransaction())
            {
                // The query for the pallet's newest row is not executed here; every later call
                // re-runs it.
                var tstockinlogQuery = from a in context.tstockinlogs where a.palletno == Pallet && a.id == (from b in context.tstockinlogs where b.palletno == Pallet select b.id).Max() select a;             
                // First throws when the pallet has no stock-in row.
                int OldLocation = tstockinlogQuery.Select(a => a.storagelocationid).First();
                // A condition is copied only when the target holds no in-stock pallet. For
                // example, when a three-pallet container moves to an empty location, the first
                // pallet copies the condition, and the next two find a status 2 row there and skip
                // this block.
                if (context.tstockinlogs.Where(a => a.storagelocationid == NewLocation && a.status == 2).Count() == 0)
                {
                    //克隆原库位入库条件数据，修改为新库位的入库条件
                    var LocationconditionnQueryold = from a in context.tlocationconditions where a.storagelocationid == OldLocation && a.status == "Y" select a;
                    // First throws when the old location has no condition with status Y.
                    tlocationcondition lc = LocationconditionnQueryold.First();
                    lc.storagelocationid = NewLocation;
                    // Adding the tracked entity switches it to Added, so saving inserts a new row
                    // for the new location and leaves the old location's row unchanged.
                    context.tlocationconditions.Add(lc);
                    context.SaveChanges();
                }
                    
                // A Y condition must exist at the target; when the target already had pallets, its
                // existing condition is used and is not compared with the old one here.
                long LocationconditionId = (context.tlocationconditions.Where(a => a.storagelocationid == NewLocation && a.status == "Y").FirstOrDefault()).id;

                //旧库位入库明细自动标记为历史
                tstockinlogQuery.Update(x => new tstockinlog() { status = -1 });

                //整理退库记录的表
                treturnstocklog rstr = new treturnstocklog();
                rstr.pallet = Pallet;
                rstr.storagelocationid = OldLocation;
                rstr.createtime = System.DateTime.Now;
                rstr.createuser = HttpContext.Current.Request.Cookies["userid"].Value;
                // The re-run query still finds the old row, because the batch update changed only
                // its status and the new row is not saved until the end.
                rstr.stockinlogid = tstockinlogQuery.FirstOrDefault().id;
                context.treturnstocklogs.Add(rstr);

                //增加出库记录
                tstockoutlog StockInLogc = new tstockoutlog();
                StockInLogc.palletno = Pallet;
                StockInLogc.createtime = System.DateTime.Now;
                StockInLogc.createuser = HttpContext.Current.Request.Cookies["userid"].Value;
                StockInLogc.stockinlogid = tstockinlogQuery.FirstOrDefault().id;
                StockInLogc.stockouttype = int.Parse("3");
                StockInLogc.storagelocationid = tstockinlogQuery.FirstOrDefault().storagelocationid; //出库库位
                context.tstockoutlogs.Add(StockInLogc);

                //插入库存
                tstockinlog StockInLoga = new tstockinlog();
                StockInLoga.palletno = Pallet;
                StockInLoga.status = 2;
                StockInLoga.storagelocationid = NewLocation;
                StockInLoga.storagelocationconditionid = LocationconditionId;
                StockInLoga.createtime = System.DateTime.Now;
                StockInLoga.createuser = HttpContext.Current.Request.Cookies["userid"].Value.ToString();
                context.tstockinlogs.Add(StockInLoga);


                //如果旧库位没有栈板，要把旧库位库存条件失效
                if (context.tstockinlogs.Where(a => a.storagelocationid == OldLocation && a.status == 2).Count() == 0)
                {
                    // The count above sees the old row already at -1 and the new row still
                    // unsaved, so it counts only other pallets; when none remain, every condition
                    // row of the old location is set to N.
                    context.tlocationconditions.Where(a => a.storagelocationid == OldLocation).Update(x => new tlocationcondition() { status = "N" });
                }
                    
                //插入移库日志
                tmovestocklog ms = new tmovestocklog();
                ms.pallet = Pallet;
                ms.oldstoragelocationid = OldLocation;
                ms.newstoragelocationid = NewLocation;
                ms.createtime = System.DateTime.Now;
                ms.createuser = HttpContext.Current.Request.Cookies["userid"].Value.ToString();
                ms.stockinlogid = tstockinlogQuery.First().id;
                context.tmovestocklogs.Add(ms);

                // Saves the logs and the new stock-in row together; disposing the transaction
                // without Commit rolls them back.
                context.SaveChanges();
                tran.Commit();
            }
        }

        /// <summary>
        /// Returns "success" or a message for the first check that fails. A target with no Y
        /// condition always passes. Otherwise power grade, current grade, color, final grade, cell
        /// count, bar type and module spec must all match, checked in that order, so a pallet that
        /// differs in color and cell count reports only color.
        /// </summary>
        public string CheckOldLocationMoveToNewLocation(int OldLocationCondictionId, int NewLocation)
        {          
            using (whMSModel db = new whMSModel())
            {
                var OldLocationCondictionQuery = db.tlocationconditions.Where(a => a.id == OldLocationCondictionId).FirstOrDefault();
                var NewLocationCondictionQuery = db.tlocationconditions.Where(a => a.storagelocationid == NewLocation && a.status == "Y").FirstOrDefault();
                // A missing old condition is reported even when the target has no condition.
                if (OldLocationCondictionQuery == null)
                {
                    return "旧库位没有入库条件";
                }
                else
                {
                    if(NewLocationCondictionQuery == null)
                    {
                        return "success";
                    }

                    if (OldLocationCondictionQuery.powergrade != NewLocationCondictionQuery.powergrade)
                    {
                        return "旧库位与新库位的功率不一致";
                    }
                    if (OldLocationCondictionQuery.igrade != NewLocationCondictionQuery.igrade)
                    {
                        return "旧库位与新库位的电流不一致";
                    }
                    if (OldLocationCondictionQuery.color != NewLocationCondictionQuery.color)
                    {
                        return "旧库位与新库位的颜色不一致";
                    }
                    if (OldLocationCondictionQuery.finalgrade != NewLocationCondictionQuery.finalgrade)
                    {
                        return "旧库位与新库位的最终等级不一致";
                    }
                    if (OldLocationCondictionQuery.cellqty != NewLocationCondictionQuery.cellqty)
                    {
                        return "旧库位与新库位的电池数量不一致";
                    }
                    if (OldLocationCondictionQuery.bartype != NewLocationCondictionQuery.bartype)
                    {
                        return "旧库位与新库位的晶体类型不一致";
                    }
                    if (OldLocationCondictionQuery.modulespec != NewLocationCondictionQuery.modulespec)
                    {
                        return "旧库位与新库位的组件规格不一致";
                    }
                }
                return "success";
            }
        }

        public void StockOutLog(List<tstockoutlog> ListLog)
        {
            using (whMSModel db = new whMSModel())
            {
                db.Configuration.AutoDetectChangesEnabled = false;
                db.tstockoutlogs.AddRange(ListLog);
                db.SaveChanges();
            }
        }

        //按托盘查询库存: the pallet's latest stock-in record with its location
        public List<dynamic> QueryStockInfoByPallet(string Pallet)
        {
            return new LCL.LCLMSDal().QueryStockInfoByPallet(Pallet);
        }

        //按柜号查询库存: the latest stock-in record of each pallet of the container, with the same
        //columns as QueryStockInfoByPallet plus the container
        public List<dynamic> QueryStockInfoByContainer(string Container)
        {
            using (whMSModel db = new whMSModel())
            {
                // The correlated subquery joins each container pallet to its newest stock-in row
                // whatever that row's status, so pallets with no stock-in row drop out. The left
                // join keeps rows whose location has no tstoragelocation entry, with a null
                // locationname.
                var sql = @"select b.id as stockinlogid,a.palletno,b.storagelocationid,b.createtime,c.locationname,b.status,b.storagelocationconditionid,a.containerno as container
from wh.dbo.tcontainerpallet a
inner join wh.dbo.tstockinlog b on b.id = (select max(id) from wh.dbo.tstockinlog d where d.palletno = a.palletno)
left join wh.dbo.tstoragelocation c on c.id = b.storagelocationid
where a.containerno = @container";
                return db.DynamicListFromSql(sql, new Dictionary<string, object>() {
                    { "container", Container } }).ToList();
            }
        }

        //查询库位上的在库托盘 (status 2), with their container if they are loaded in one
        public List<dynamic> QueryLocationInfo(int StockLocation)
        {
            using (whMSModel db = new whMSModel())
            {
                // A pallet listed in several container rows is returned once per row; a pallet
                // that is in no container has a null container.
                var sql = @"select b.id as stockinlogid,b.palletno,b.storagelocationid,b.createtime,c.locationname,b.status,b.storagelocationconditionid,a.containerno as container
from wh.dbo.tstockinlog b
left join wh.dbo.tcontainerpallet a on a.palletno = b.palletno
left join wh.dbo.tstoragelocation c on c.id = b.storagelocationid
where b.storagelocationid = @location and b.status = 2";
                return db.DynamicListFromSql(sql, new Dictionary<string, object>() {
                    { "location", StockLocation } }).ToList();
            }
        }

        //整柜移库: moves each pallet of the container that is in stock (latest record status 2) as MovePallet does
        public void MoveContainer(string Container, int NewLocation)
        {
            List<string> pallets;
            // The pallet list is read and this context disposed before any move, because each
            // MovePallet call opens its own context and transaction.
            using (whMSModel db = new whMSModel())
            {
                // Keeps container pallets whose newest stock-in row has status 2; a pallet with no
                // stock-in row is skipped.
                pallets = (from a in db.tcontainerpallets
                           where a.containerno == Container
                           && db.tstockinlogs.Where(b => b.palletno == a.palletno).OrderByDescending(b => b.id).Select(b => b.status).FirstOrDefault() == 2
                           select a.palletno).ToList();
            }
            // Each pallet commits separately, so if one move throws, the pallets before it stay
            // moved.
            foreach (string pallet in pallets)
            {
                MovePallet(pallet, NewLocation);
            }
        }
    }
}
