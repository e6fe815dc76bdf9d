/*
 * Records shipment details on a container and marks the shipped stock-in log rows with status 3.
 * It finds the container by number, copies the shipment fields onto it, updates the stock rows by
 * raw SQL, then saves the container.
 */
using Dapper;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using Warehouse.Models;

namespace Warehouse.DAL.Shipment
{
    public class ShipmentDal
    {
        public bool ShipmentContainer(string Container, tcontainer Shipmentinfo, List<Object> StockInfo)
        {
            using (whModel _whModel = new whModel())
            {
                var container = _whModel.tcontainers.Where(a => a.ContainerNo == Container);

                if (container == null)
                {
                    return false;
                }

                var ContainerInfo = container.FirstOrDefault();
                if (ContainerInfo == null)
                {
                    return false;
                }

                ContainerInfo.CustomerNo = Shipmentinfo.CustomerNo;
                ContainerInfo.Driver = Shipmentinfo.Driver;
                ContainerInfo.DriverPhone = Shipmentinfo.DriverPhone;
                ContainerInfo.DriveType = Shipmentinfo.DriveType;
                ContainerInfo.MaterialCompany = Shipmentinfo.MaterialCompany;
                ContainerInfo.PlateNo = Shipmentinfo.PlateNo;
                ContainerInfo.shipmentuser = Shipmentinfo.shipmentuser;
                ContainerInfo.DriveNo = Shipmentinfo.DriveNo;

                string StockIdStr = "";

                // Convert.ToInt64 makes each id a number in the SQL text. For example, stock ids 5
                // and 12 build "5,12,".
                foreach (dynamic item in StockInfo)
                {
                    StockIdStr += Convert.ToInt64(item.stockid) + ",";
                }

                // Drops the trailing comma, so "5,12," becomes "5,12". An empty StockInfo leaves
                // the string empty, and Remove then throws ArgumentOutOfRangeException before any
                // update.
                StockIdStr = StockIdStr.Remove(StockIdStr.Length - 1, 1);

                string stockinsql = "update wh.tstockinlog set status =3 where id in(" + StockIdStr + ")";

                // The raw update runs at once. The container field changes are written only by the
                // SaveChanges that follows.
                _whModel.Database.ExecuteSqlCommand(stockinsql);

                _whModel.SaveChanges();

                return true;
            }
        }
    }
}
