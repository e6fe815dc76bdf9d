/*
 * Ships out all pallets of one container through a POST endpoint that reads a dynamic body holding
 * a container number and a shipmentinfo object. The value of Code.Common.DBType picks one of two
 * data-access paths. Each path loads the container's pallet rows and replies with a fail message
 * at the first pallet whose status blocks shipping. Otherwise it copies the shipment details into
 * a tcontainer record and passes the container, record and rows to the matching ShipmentContainer
 * call. Any outcome other than a successful ship falls through to the generic failure reply at the
 * end.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.Http;
using Warehouse.Models;
using Warehouse.Models.whMS;
using Warehouse.BLL;
using AutoMapper;
using Warehouse.Code;

namespace Warehouse.WebApi
{
    public partial class ShipmentController : ApiController
    {
        [HttpPost, Route("api/Shipment/Shipment")]   
        public IHttpActionResult Shipment(dynamic para)
        {
            string container = Convert.ToString(para.container);
            if (Code.Common.DBType == 0)
            {
                // An empty result here is reported as an incorrect container number, before any
                // pallet is checked.
                List<object> stockList = LCLMSDalobj.QueryPalletinfoAndStockInfo(container);
                if (stockList.Count == 0)
                {
                    return base.Json(new { result = "fail", msg = "柜号不正确" });
                }

                List<Int64> list = new List<Int64>();

                // Pallets are checked in list order, and the reply names only the first blocked
                // pallet. A "doing" status is tested before stockstatus, so such a pallet always
                // gets the combining message whatever its stock status. A stockstatus value not
                // listed below lets the pallet pass.
                foreach (dynamic dy in stockList)
                {
                    list.Add(dy.stockid);
                    if (dy.status.ToString() == "doing")
                    {
                        return base.Json(new { result = "fail", msg = "托盘:" + dy.palletno.ToString() + "正在拼柜" });
                    }
                    else if (dy.stockstatus.ToString() == "3")
                    {
                        return base.Json(new { result = "fail", msg = "托盘:" + dy.palletno.ToString() + "已经出货" });
                    }
                    else if (dy.stockstatus.ToString() == "-1")
                    {
                        return base.Json(new { result = "fail", msg = "托盘:" + dy.palletno.ToString() + "已经退库" });
                    }
                    else if (dy.stockstatus.ToString() == "1")
                    {
                        return base.Json(new { result = "fail", msg = "托盘:" + dy.palletno.ToString() + "是申请入库状态" });
                    }
                    else if (dy.stockstatus.ToString() == "")
                    {
                        return base.Json(new { result = "fail", msg = "托盘:" + dy.palletno.ToString() + "未入库" });
                    }
                    else if (dy.stockstatus.ToString() == "2")
                    {
                        return base.Json(new { result = "fail", msg = "托盘:" + dy.palletno.ToString() + "是入库状态" });
                    }
                }

                // This point is reached only when no pallet was rejected. Each shipment field is
                // read from para.shipmentinfo and converted to a string.
                Models.whMS.tcontainer tcontainer = new Models.whMS.tcontainer();
                tcontainer.customno = Convert.ToString(para.shipmentinfo.CustomerNo);
                tcontainer.driveno = Convert.ToString(para.shipmentinfo.DriveNo);
                tcontainer.driver = Convert.ToString(para.shipmentinfo.Driver);
                tcontainer.driverphone = Convert.ToString(para.shipmentinfo.DriverPhone);
                tcontainer.drivertype = Convert.ToString(para.shipmentinfo.DriveType);
                tcontainer.materialcompany = Convert.ToString(para.shipmentinfo.MaterialCompany);
                tcontainer.shipmentuser = Convert.ToString(para.shipmentinfo.Shipmentuser);
                tcontainer.plateno = Convert.ToString(para.shipmentinfo.PlateNo);
                tcontainer.billlading = Convert.ToString(para.shipmentinfo.BillLading);
                tcontainer.shipmentcarton = Convert.ToString(para.shipmentinfo.ShipmentCarton);

                // When ShipmentContainer returns false, control leaves this branch and ends at the
                // generic failure reply. On success, the same stock rows loaded above are returned
                // as data.
                if (ShipmentMSDalobj.ShipmentContainer(container, tcontainer, stockList))
                {
                    return base.Json(new { result = "success", msg = "出库成功", data = new { stockinfo = stockList } });
                }
            }
            else if (Code.Common.DBType == 1)
            {
                // On this path the container is rejected only when the query returns null, not
                // when the list is empty.
                List<object> stockList = LCLDalobj.QueryPalletStockInfoByContainer(container);

                if (stockList == null)
                {
                    return base.Json(new { result = "fail", msg = "柜号不正确" });
                }

                // The rejected stock statuses differ from the first path: "4" is rejected here
                // instead of "-1", and "2" is not rejected.
                foreach (dynamic dy in stockList)
                {
                    if (dy.status.ToString() == "doing")
                    {
                        return base.Json(new { result = "fail", msg = "托盘:" + dy.palletno.ToString() + "正在拼柜" });
                    }
                    else if (dy.stockstatus.ToString() == "3")
                    {
                        return base.Json(new { result = "fail", msg = "托盘:" + dy.palletno.ToString() + "已经出货" });
                    }
                    else if (dy.stockstatus.ToString() == "1")
                    {
                        return base.Json(new { result = "fail", msg = "托盘:" + dy.palletno.ToString() + "是申请入库状态" });
                    }
                    else if (dy.stockstatus.ToString() == "4")
                    {
                        return base.Json(new { result = "fail", msg = "托盘:" + dy.palletno.ToString() + "已经退库" });
                    }
                    else if (dy.stockstatus.ToString() == "")
                    {
                        return base.Json(new { result = "fail", msg = "托盘:" + dy.palletno.ToString() + "未入库" });
                    }
                }

                // BillLading and ShipmentCarton from the request are not copied into this record,
                // unlike the first path.
                Models.tcontainer tcontainer = new Models.tcontainer();
                tcontainer.CustomerNo = Convert.ToString(para.shipmentinfo.CustomerNo);
                tcontainer.DriveNo = Convert.ToString(para.shipmentinfo.DriveNo);
                tcontainer.Driver = Convert.ToString(para.shipmentinfo.Driver);
                tcontainer.DriverPhone = Convert.ToString(para.shipmentinfo.DriverPhone);
                tcontainer.DriveType = Convert.ToString(para.shipmentinfo.DriveType);
                tcontainer.MaterialCompany = Convert.ToString(para.shipmentinfo.MaterialCompany);
                tcontainer.shipmentuser = Convert.ToString(para.shipmentinfo.Shipmentuser);
                tcontainer.PlateNo = Convert.ToString(para.shipmentinfo.PlateNo);


                // Joins the pallet numbers into one string with a leading comma before each entry.
                // For pallets P1 and P2 the string becomes ",P1,P2", which is passed as-is to
                // QueryPalletAndProduct.
                string strId = "";
                foreach (dynamic dy in stockList)
                {
                    strId += "," + dy.palletno;
                }

                // The goods lookup runs before shipping, but its result is sent back only if the
                // shipment succeeds.
                List<object> goodsInfoList = LCLDalobj.QueryPalletAndProduct(strId);


                if (ShipmentDalobj.ShipmentContainer(container, tcontainer, stockList))
                {
                    return base.Json(new { result = "success", msg = "出库成功", data = new { stockinfo = stockList, goodsinfo = goodsInfoList } });
                }
            }
            // Reached when DBType is neither 0 nor 1, or when either ShipmentContainer call
            // returns false.
            return base.Json(new { result = "fail", msg = "出库失败" });
        }
    }
}
