/*
 * Ships a container in the whMS database. It copies the shipment fields onto the container and
 * adds one stock-out log row per shipped stock item. It sets the matching stock-in log rows to
 * status 3 and saves. If no stock-in rows at that location are left in status 2 or 4, it marks the
 * location condition 'N'.
 */
using Dapper;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Web;
using Warehouse.Models.whMS;
using Z.EntityFramework.Plus;

namespace Warehouse.DAL.Shipment
{
    public class ShipmentMSDal
    {
        public bool ShipmentContainer(string Container, tcontainer Shipmentinfo, List<Object> StockInfo)
        {
            using (whMSModel _whModel = new whMSModel())
            {
                var container = _whModel.tcontainers.Where(a => a.containerno == Container);
                if (container == null)
                {
                    return false;
                }
                var ContainerInfo = container.FirstOrDefault();
                if (ContainerInfo == null)
                {
                    return false;
                }

                ContainerInfo.customno = Shipmentinfo.customno;
                ContainerInfo.driver = Shipmentinfo.driver;
                ContainerInfo.driverphone = Shipmentinfo.driverphone;
                ContainerInfo.drivertype = Shipmentinfo.drivertype;
                ContainerInfo.materialcompany = Shipmentinfo.materialcompany;
                ContainerInfo.plateno = Shipmentinfo.plateno;
                ContainerInfo.shipmentuser = Shipmentinfo.shipmentuser;
                ContainerInfo.driveno = Shipmentinfo.driveno;
                // Shipment time comes from the server clock, not from Shipmentinfo.
                ContainerInfo.shipmenttime = DateTime.Now;
                ContainerInfo.billlading = Shipmentinfo.billlading;
                ContainerInfo.shipmentcarton = Shipmentinfo.shipmentcarton;
                string StockIdStr = "";
                string stockinsql = "";
                // The "userid" cookie must be present. If it is missing, Cookies returns null and
                // reading Value throws.
                string UserId = HttpContext.Current.Request.Cookies["userid"].Value.ToString();
                List<tstockoutlog> tstockoutlog = new List<tstockoutlog>();

                foreach (dynamic item in StockInfo)
                {
                    StockIdStr += Convert.ToInt64(item.stockid) + ",";
                    // Each stock item becomes one stock-out log of type 1, with its pallet,
                    // stock-in id and storage location.
                    tstockoutlog.Add(new tstockoutlog()
                    {
                        palletno = item.palletno,
                        createtime = DateTime.Now,
                        createuser = HttpContext.Current.Request.Cookies["userid"].Value,
                        stockinlogid = item.stockid,
                        stockouttype = 1,
                        storagelocationid=item.storagelocationid
                    });
                }
                // DetectChanges records the container edits before automatic detection is switched
                // off. The edits are still saved, and AddRange and SaveChanges skip their own
                // scans.
                _whModel.ChangeTracker.DetectChanges();
                _whModel.Configuration.AutoDetectChangesEnabled = false;
                _whModel.tstockoutlogs.AddRange(tstockoutlog);
                // An empty StockInfo makes this Remove throw. For "5,12," it leaves "5,12".
                StockIdStr = StockIdStr.Remove(StockIdStr.Length - 1, 1);
                string stockinsql2 = "update wh.dbo.tstockinlog set status =3 where id in(" + StockIdStr + ");";
                // stockinsql stays empty, so only the status update is sent.
                string sql = stockinsql + stockinsql2;
                _whModel.Database.ExecuteSqlCommand(sql);
                _whModel.SaveChanges();

                // The location is taken from the first stock item only. The check below is applied
                // to that one location.
                int? LocationId = tstockoutlog.FirstOrDefault().storagelocationid;

                // Status 2 and 4 count as stock still held. Update from Z.EntityFramework.Plus
                // runs as a batch statement in the database, outside SaveChanges.
                if (_whModel.tstockinlogs.Where(a => a.storagelocationid == LocationId &&( a.status == 2 || a.status == 4)).Count()==0)
                {
                    _whModel.tlocationconditions.Where(a => a.storagelocationid == LocationId).Update(x => new tlocationcondition() { status = "N" });
                }

                return true;
            }
        }
    }
}
