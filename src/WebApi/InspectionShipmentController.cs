/*
 * Two PDA endpoints ship a container after inspection, and both start from the container number in
 * the request. Both read the container's pallet and stock rows through QueryPalletinfoAndStockInfo
 * and check them in the same order, stopping at the first pallet that blocks shipping.
 * QueryContainerInfo only returns the rows when every pallet passes. InspectionShipment repeats
 * the checks and collects each pallet's stock id. It then builds a container record from the
 * request's shipmentinfo fields and hands both to the inspection-shipment DAL. InspectionShipment
 * runs its own checks, so it does not depend on QueryContainerInfo having been called first.
 */
using Warehouse.DAL.InspectionShipment;
using Warehouse.DAL.LCL;
using Warehouse.DAL.Shipment;
using Warehouse.Models.whMS;
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.Http;
using Warehouse.Models;
using Warehouse.Code;
/**
 * 名称：pda箱号检验出货。
 * 功能说明：完成箱号检验出货的功能。
 */
namespace Warehouse.WebApi
{
    /// <summary>
    /// pda箱号检验出货
    /// </summary>
    public class InspectionShipmentController : ApiController
    {
        //箱号-出货对象
        whModel db = new whModel();
        LCLDal LCLDalobj = new LCLDal();
        /// <summary>
        /// Supplies the pallet and stock rows that both actions validate.
        /// </summary>
        LCLMSDal LCLMSDalobj = new LCLMSDal();
        ShipmentDal ShipmentDalobj = new ShipmentDal();
        /// <summary>
        /// Performs the shipment write once InspectionShipment has validated every pallet.
        /// </summary>
        InspectionShipmentMSDal InspectionShipmentMSDalobj = new InspectionShipmentMSDal();
        /// <summary>
        /// 根据柜号查询托盘信息(检验出货)
        /// </summary>
        /// <param name="para"></param>
        /// <returns></returns>
        [Route("api/InspectionShipment/QueryContainerInfo")]
        [HttpPost]
        public System.Web.Http.IHttpActionResult QueryContainerInfo(dynamic para)
        {
            //柜号
            string container = Convert.ToString(para.container);

            // The query runs only when Code.Common.DBType is 0. Any other value skips to the null
            // return at the end of the method.
            if (Code.Common.DBType == 0)
            {

                var data = LCLMSDalobj.QueryPalletinfoAndStockInfo(container);
                // A null result is reported as a wrong container number. An empty, non-null list
                // passes the loop untouched and returns success with no pallets.
                if (data == null)
                {
                    return Json(new
                    {
                        status = "fail",
                        info = "柜号不正确"
                    });
                }
                else
                {
                    // The first pallet in a blocking state ends the request, so the message names
                    // only that pallet. The order below matters: status "doing" is tested before
                    // stockstatus, so a pallet that is both merging and shipped reports merging.
                    // Only stockstatus values "3", "1", "-1", "" and "4" block shipping; any other
                    // value lets the pallet pass.
                    foreach (var info in data)
                    {
                        if (info.status.ToString() == "doing")
                        {
                            string palletno = info.palletno.ToString();
                            return Json(new
                            {
                                status = "fail",
                                info = "托盘:" + palletno + "正在拼柜"
                            });
                        }
                        else if (info.stockstatus.ToString() == "3")
                        {
                            string palletno = info.palletno.ToString();

                            return Json(new
                            {
                                status = "fail",
                                info = "托盘:" + palletno + "已经出货"
                            });
                        }
                        else if (info.stockstatus.ToString() == "1")
                        {
                            string palletno = info.palletno.ToString();
                            return Json(new
                            {
                                status = "fail",
                                info = "托盘:" + palletno + "是申请入库状态"
                            });
                        }
                        else if (info.stockstatus.ToString() == "-1")
                        {
                            string palletno = info.palletno.ToString();

                            return Json(new
                            {
                                status = "fail",
                                info = "托盘:" + palletno + "已经退库"
                            });

                        }
                        else if (info.stockstatus.ToString() == "")
                        {
                            string palletno = info.palletno.ToString();

                            return Json(new
                            {
                                status = "fail",
                                info = "托盘:" + palletno + "未入库"
                            });
                        }
                        else if (info.stockstatus.ToString() == "4")
                        {
                            string palletno = info.palletno.ToString();

                            return Json(new
                            {
                                status = "fail",
                                info = "托盘:" + palletno + "已经监装"
                            });
                        }
                    }

                    // The rows are wrapped in an anonymous object, so the JSON nests them as
                    // data.data and the client must read them there.
                    return Json(new {
                        status = "success",
                        info = "",
                        data = new { data }
                    });
                }

            }

            return null;
            
        }

        //监装出货
        /// <summary>
        /// 箱号检验出货
        /// </summary>
        /// <param name="para"></param>
        /// <returns></returns>
        [Route("api/InspectionShipment/InspectionShipment")]
        [HttpPost]
        public System.Web.Http.IHttpActionResult InspectionShipment(dynamic para)
        {
            //柜号
            string container = Convert.ToString(para.container);
            //从柜到批次记录
            var info = LCLMSDalobj.QueryPalletinfoAndStockInfo(container);
            // Uses the same null-means-wrong-container rule as QueryContainerInfo. Unlike that
            // action, this one does not check DBType.
            if (info == null)
            {
                return Json(new
                {
                    status = "fail",
                    info = "柜号不正确"
                });
            }
            //托盘ID
            List<int> stockid = new List<int>();
            // The stock id is added before the pallet's status is checked. A blocked pallet ends
            // the request with a return, so the list reaches the DAL only when every pallet has
            // passed.
            foreach (var val in info)
            {
                // The dynamic stockid is cast to int; a value that cannot be converted throws here
                // rather than producing a fail response.
                stockid.Add((int)val.stockid);

                // These checks and their order repeat those in QueryContainerInfo. A change to the
                // shipping rules has to be made in both places to keep the query and the shipment
                // in agreement.
                if (val.status.ToString() == "doing")
                {
                    string palletno1 = val.palletno.ToString();
                    return Json(new
                    {
                        status = "fail",
                        info = "托盘:" + palletno1 + "正在拼柜"
                    });
                }
                else if (val.stockstatus.ToString() == "3")
                {
                    string palletno1 = val.palletno.ToString();

                    return Json(new
                    {
                        status = "fail",
                        info = "托盘:" + palletno1 + "已经出货"
                    });
                }
                else if (val.stockstatus.ToString() == "1")
                {
                    string palletno1 = val.palletno.ToString();
                    return Json(new
                    {
                        status = "fail",
                        info = "托盘:" + palletno1 + "是申请入库状态"
                    });
                }
                else if (val.stockstatus.ToString() == "-1")
                {
                    string palletno1 = val.palletno.ToString();

                    return Json(new
                    {
                        status = "fail",
                        info = "托盘:" + palletno1 + "已经退库"
                    });

                }
                else if (val.stockstatus.ToString() == "")
                {
                    string palletno1 = val.palletno.ToString();

                    return Json(new
                    {
                        status = "fail",
                        info = "托盘:" + palletno1 + "未入库"
                    });
                }
                else if (val.stockstatus.ToString() == "4")
                {
                    string palletno1 = val.palletno.ToString();

                    return Json(new
                    {
                        status = "fail",
                        info = "托盘:" + palletno1 + "已经监装"
                    });
                }
            }


            //出货单的集装箱
            Models.whMS.tcontainer container1 = new Models.whMS.tcontainer();
            // Each field of the new container record is copied as a string from the request's
            // shipmentinfo object. The request must therefore carry a shipmentinfo member with
            // these property names.
            container1.customno = Convert.ToString(para.shipmentinfo.CustomerNo);
            container1.driveno = Convert.ToString(para.shipmentinfo.DriveNo);
            container1.driver = Convert.ToString(para.shipmentinfo.Driver);
            container1.driverphone = Convert.ToString(para.shipmentinfo.DriverPhone);
            container1.drivertype = Convert.ToString(para.shipmentinfo.DriveType);
            container1.materialcompany = Convert.ToString(para.shipmentinfo.MaterialCompany);
            container1.shipmentuser = Convert.ToString(para.shipmentinfo.Shipmentuser);
            container1.plateno = Convert.ToString(para.shipmentinfo.PlateNo);
            container1.billlading = Convert.ToString(para.shipmentinfo.BillLading);
            container1.shipmentcarton = Convert.ToString(para.shipmentinfo.ShipmentCarton);




            
            // The DAL gets the container number, the filled container record and every collected
            // stock id. Only its boolean result reaches the client, so no failure detail is passed
            // back.
            if (InspectionShipmentMSDalobj.InspectionShipment(container, container1, stockid))
            {
                return Json(new
                {
                    status = "success",
                    info = "监装成功"
                });
            }

            else
            {

                // A false result from the DAL is reported only as a general inspection-loading
                // failure.
                return Json(new
                {
                    status = "fail",
                    info = "监装失败"
                });
            }

        }
    }
}
