/*
 * Removes a pallet from a container and reverses its stock-in, and reads the current stock state
 * of a container or a pallet. DelPallet runs bulk deletes and updates that take effect in the
 * database at once, and it calls the return-stock and stock-in DALs along the way. Its own log row
 * is written only at the final SaveChanges. Both query methods share one SQL prefix and append
 * their own where clause.
 */
using Warehouse.Models.whMS;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using Z.EntityFramework.Plus;
using Dapper;
using Warehouse.DAL.ReturnStock;
using Warehouse.DAL.StockIn;
using System;
using System.Net.Http;

namespace Warehouse.DAL.DelContainer
{
    public class DelContainerMSDal
    {

        /// <summary>
        /// 从柜子上删除某个栈板
        /// </summary>
        /// <param name="pallet"></param>
        public void DelPallet(string Pallet)
        {
            using (whMSModel context =new whMSModel())
            {
                // Throws a NullReferenceException when the pallet is not bound to any container,
                // and the next line does the same when the userid cookie is absent.
                string Container = context.tcontainerpallets.Where(a => a.palletno== Pallet).FirstOrDefault().containerno;
                string user = HttpContext.Current.Request.Cookies["userid"].Value;
           // These Z.EntityFramework.Plus Delete and Update calls execute immediately. The pallet
           // link is therefore already gone before the emptiness check below, and the container
           // and its remaining pallets are reset to doing.
           context.tcontainerpallets.Where(a => a.palletno== Pallet).Delete();
           context.tcontainers.Where(a => a.containerno == Container).Update(x => new tcontainer() { state = "doing" });
          context.tcontainerpallets.Where(a => a.containerno == Container).Update(x => new tcontainerpallet() { status = "doing" });
          //柜子上已没有栈板时删除柜子
          context.tcontainers.Where(a => !context.tcontainerpallets.Any(b => b.containerno == Container) && a.containerno == Container).Delete();
          // Takes the pallet's latest stock-in log and keeps it only if its status is 2, so a
          // pallet whose last record is in any other state is not returned to stock.
          var stock = context.tstockinlogs.Where(a => a.status == 2 && a.id == context.tstockinlogs.Where(b => b.palletno == Pallet).Max(c => c.id));
          if (stock.FirstOrDefault() != null)
          {
              int LocationId = stock.FirstOrDefault().storagelocationid;
              // Setting the log to -1 before the location check means this pallet no longer counts
              // as stocked at LocationId. The location is then freed when this was its last
              // in-stock pallet.
              stock.Update(x => new tstockinlog() { status = -1 });
              List<treturnstocklog> returnlogs = new List<treturnstocklog>();
              returnlogs.Add(new treturnstocklog() { pallet = Pallet, storagelocationid = LocationId, createtime = DateTime.Now, createuser = user });
              new ReturnStockMSDal().ReturnStockLog(returnlogs);
              new StockInMSDal().UpdatePalletStatus(1, Pallet);
              //库位上已没有在库栈板时释放库位
              context.tlocationconditions.Where(a => !context.tstockinlogs.Where(b => b.status == 2 && b.storagelocationid == LocationId).Any() && a.storagelocationid == LocationId).Update(x => new tlocationcondition() { status = "N" });
          }
          // This insert is the only change that waits for SaveChanges; every delete and update
          // above has already run.
          context.tdelcontainerlogs.Add(new tdelcontainerlog() { container = Container, pallet = Pallet, createtime = DateTime.Now, createuser = user });
              context.SaveChanges();
            }
        }

        //托盘在柜及库存信息: container, pallet and the pallet's latest stock-in record; a pallet never
        //stocked in reads stockinstatus 0 and location ''
        private const string StockInfoSql = @"select a.containerno as container,a.palletno,b.id as stockinlogid,isnull(b.status,0) as stockinstatus
      ,b.storagelocationid,isnull(c.locationname,'') as location,b.storagelocationconditionid,a.createtime
from wh.dbo.tcontainerpallet a
left join wh.dbo.tstockinlog b on b.id = (select max(id) from wh.dbo.tstockinlog d where d.palletno = a.palletno)
left join wh.dbo.tstoragelocation c on c.id = b.storagelocationid
";

        /// <summary>
        /// 根据柜号查询托盘及库存信息; null when the container holds no pallet.
        /// </summary>
        public List<dynamic> QueryStockInfoByContainer(string Container)
        {
            using (whMSModel context = new whMSModel())
            {
                // StockInfoSql ends with a line break, so the appended where clause starts on its
                // own line. The container number is passed as a parameter, not spliced into the
                // text.
                var result = context.DynamicListFromSql(StockInfoSql + "where a.containerno = @container order by a.createtime desc",
                    new Dictionary<string, object>() { { "container", Container } }).ToList();
                return result.Count != 0 ? result : null;
            }
        }

        /// <summary>
        /// 根据托盘查询所在柜及库存信息
        /// </summary>
        public List<dynamic> QueryStockInfoByPallet(string Pallet)
        {
            using (whMSModel context = new whMSModel())
            {
                // Unlike the container query, an unknown pallet yields an empty list rather than
                // null.
                return context.DynamicListFromSql(StockInfoSql + "where a.palletno = @pallet order by a.createtime desc",
                    new Dictionary<string, object>() { { "pallet", Pallet } }).ToList();
            }
        }


    }
}
