/*
 * Records shipment details on a container and marks the chosen stock-in logs as shipped, status 4.
 * Returns false when the container number is unknown and true otherwise.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models.whMS;
using Dapper;

namespace Warehouse.DAL.InspectionShipment
{
    public class InspectionShipmentMSDal
    {
       //出货
        public bool InspectionShipment(string Container, Models.whMS.tcontainer Shipmentinfo, List<int> StockId)
        {
            using (whMSModel context = new whMSModel())
            {
                var container = context.tcontainers.Where(a => a.containerno == Container);
                if (!container.Any())
                {
                    return false;
                }
                tcontainer ct = container.FirstOrDefault();
                ct.customno = Shipmentinfo.customno;
                ct.driver = Shipmentinfo.driver;
                ct.driverphone = Shipmentinfo.driverphone;
                ct.drivertype = Shipmentinfo.drivertype;
                ct.materialcompany = Shipmentinfo.materialcompany;
                ct.plateno = Shipmentinfo.plateno;
                ct.shipmentuser =Shipmentinfo.shipmentuser;
                ct.driveno = Shipmentinfo.driveno;
                ct.shipmenttime = DateTime.Now;
                ct.billlading = Shipmentinfo.billlading;
                ct.shipmentcarton = Shipmentinfo.shipmentcarton;
                // Builds a comma-separated id list: [3, 7] gives "3,7," and Remove then drops the
                // trailing comma to give "3,7". An empty StockId makes Remove(-1, 1) throw an
                // ArgumentOutOfRangeException.
                string ids = "";
                foreach(var id in StockId)
                {
                    ids = ids + id.ToString()+",";
                }

                ids=ids.Remove(ids.Length-1,1);
                //更新库位状态为已完出
                string sql = @"update wh.dbo.tstockinlog set status =4 where id in(" + ids+")";
                // The status update runs in the database at once, while the container fields set
                // above are written only by the SaveChanges that follows.
                context.Database.ExecuteSqlCommand(sql);
                context.SaveChanges();
                return true;
            }
        }
    }
}
