/*
 * Stocks a scanned pallet into a shelf location by validating the pallet, checking or creating the
 * shelf's condition record, writing a stock-in log row and updating the pallet status.
 * Code.Common.DBType picks one of two paths. Value 0 uses StockInMSdal and LCLMSDalObj and rejects
 * on existing stock rows, the QC record and a container binding. Any other value uses StockIndal
 * and only requires pallet_status 1. In both paths, a shelf with no condition row gets one built
 * from this pallet and the request's selectcondiction flags, so the first pallet stocked there
 * sets the values that later pallets must match.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Web.Http;
using Warehouse.Models.mesModel;
using Warehouse.Models.whMS;
using MySql.Data.MySqlClient;
using System.Data.SqlClient;
using Warehouse.Code;
using System.Web;
using Dapper;

namespace Warehouse.WebApi
{
    public partial class stockinController : BaseController
    {

        /// <summary>
        /// 扫描托盘入库
        /// </summary>
        /// <param name="para"></param>
        /// <returns></returns>
        [Route("api/StockIn/StockIn")]
        [HttpPost]
        public IHttpActionResult StockIn(dynamic para)
        {
            // Business rejections return status "fail" with a message. Anything that throws inside
            // this block ends in the catch at the bottom as status "error".
            try
            {
                pack_pallets pallet = null;
                config_products product = null;

                // A missing palletno field makes ToString throw, so the request ends as "error"
                // before any lookup.
                string palletno = para.palletno.ToString();

                // Convert.ToInt32 accepts a JSON number or a numeric string, so both 12 and "12"
                // select shelf 12.
                int shelfid = Convert.ToInt32(para.locationid);

                // Both paths overwrite this with the id of the found or newly created condition
                // before the log row is built.
                long? locationConditionId = 0;

                if (Code.Common.DBType == 0)
                {
                    tlocationcondition locationcondition = null;
                    // Only the first stock row's status is examined. Statuses 2, 3 and 4 each
                    // return their own fail message. Any other status, or no row at all, lets the
                    // scan continue.
                    List<dynamic> pls = LCLMSDalObj.QueryStockInfoByPallet(palletno);
                    //判断托盘状态
                    if (pls.Count() > 0)
                    {
                        if (pls.FirstOrDefault().status == 2)
                        {
                            return Json(new { status = "fail", message = "托盘号" + palletno + "在" + (pls.FirstOrDefault().createtime) + "已经入库" });
                        }
                        else if (pls.FirstOrDefault().status == 3)
                        {
                            return Json(new { status = "fail", message = "托盘号已经出货" });
                        }
                        else if (pls.FirstOrDefault().status == 4)
                        {
                            return Json(new { status = "fail", message = "托盘号已经监装出货" });
                        }
                    }



                    //查询MES的托盘状态 报检qc项
                    pack_pallets mespallet = StockInMSdal.QueryPallet(palletno);
                    // Without a pallet record here the request fails before anything is written.
                    if (mespallet != null)
                    {
                        pallet = mespallet;
                    }
                    else
                    {
                        return Json(new { status = "fail", message = "托盘号不存在" });
                    }

                    //报检不合格
                    dynamic qcrecord = StockInMSdal.PalletIsQC(palletno);
                    // A pallet with no QC record passes this step. A record fails it if its
                    // checknbr is DBNull or its checkstatus is anything other than "G".
                    if (qcrecord != null)
                    {
                        if (Convert.IsDBNull(qcrecord.checknbr))
                        {
                            return Json(new { status = "fail", message = "托盘未完成OQC报检" });
                        }
                        if (qcrecord.checkstatus != "G")
                        {
                            return Json(new { status = "fail", message = "托盘OQC报检不合格，报检单号为" + qcrecord.checknbr });
                        }
                    }


                    // Any container binding row for the pallet blocks a single-pallet stock-in.
                    tcontainerpallet container = LCLMSDalObj.QueryContainerBindPallet(palletno);
                    if (container != null)
                    {
                        return Json(new { status = "fail", message = "托盘已经拼柜未入库不能单独入库,需要整个柜号的托盘入库" });
                    }





                    //查询WMS的产品条件、record

                    product = StockInMSdal.QueryProduct(pallet.product_code);



                    //查询WMS的库位的条件
                    locationcondition = StockInMSdal.QueryLocationCondiction(shelfid);
                    // No condition exists for this shelf yet, so one is built from the flags in
                    // para.selectcondiction. Each flag is cast to bool, so all seven must be sent
                    // or the cast throws. A false flag leaves that column null, which means
                    // unrestricted. For example, with only powergrade true and a pallet
                    // power_grade of 5, the new condition requires powergrade "5".
                    if (locationcondition == null)
                    {
                        tlocationcondition newlocationcondition = new tlocationcondition();

                        if ((bool)para.selectcondiction.powergrade)
                        {
                            newlocationcondition.powergrade = pallet.power_grade.ToString();
                        }
                        if ((bool)para.selectcondiction.igrade)
                        {
                            newlocationcondition.igrade = pallet.current_grade.ToString();
                        }
                        if ((bool)para.selectcondiction.color)
                        {
                            newlocationcondition.color = pallet.mod_color.ToString();
                        }
                        if ((bool)para.selectcondiction.cellqty)
                        {
                            // Cell count, crystal type and module spec come from the product
                            // record; the other four values come from the pallet. A null product
                            // makes these reads throw into the catch.
                            newlocationcondition.cellqty = product.cell_qty.ToString();
                        }
                        if ((bool)para.selectcondiction.bartype)
                        {
                            newlocationcondition.bartype = product.crys_type_id.ToString();
                        }
                        if ((bool)para.selectcondiction.modulespec)
                        {
                            newlocationcondition.modulespec = product.mod_spec_id.ToString();
                        }
                        if ((bool)para.selectcondiction.finalgrade)
                        {
                            newlocationcondition.finalgrade = pallet.final_grade;
                        }
                        newlocationcondition.storagelocationid = shelfid;

                        // Status "Y" marks the condition as active, which is the state
                        // LocationPalletCanUsed checks before comparing attributes.
                        newlocationcondition.status = "Y";
                        newlocationcondition.createtime = DateTime.Now;
                        // The id is read from the object that AddLocationCondiction returns, not
                        // from newlocationcondition.
                        locationcondition = StockInMSdal.AddLocationCondiction(newlocationcondition);

                        locationConditionId = locationcondition.id;
                    }
                    else if (locationcondition != null)
                    {
                        // Each non-null column of an existing condition must equal the pallet's or
                        // product's value. The first mismatch returns its own fail message and
                        // nothing is written. Cell count, crystal type and module spec are stored
                        // as strings and parsed with Convert.ToInt32, so a non-numeric stored
                        // value throws into the catch.
                        locationConditionId = locationcondition.id;
                        if (locationcondition.powergrade != null && pallet.power_grade.ToString() != locationcondition.powergrade)
                        {
                            return Json(new { status = "fail", message = "托盘电压和库位条件不一致" });
                        }
                        if (locationcondition.igrade != null && pallet.current_grade != locationcondition.igrade)
                        {
                            return Json(new { status = "fail", message = "托盘电流和库位条件不一致" });
                        }
                        if (locationcondition.finalgrade != null && pallet.final_grade != locationcondition.finalgrade)
                        {
                            return Json(new { status = "fail", message = "托盘最终等级和库位条件不一致" });
                        }
                        if (locationcondition.color != null && pallet.mod_color != locationcondition.color)
                        {
                            return Json(new { status = "fail", message = "托盘颜色和库位条件不一致" });
                        }
                        if (locationcondition.cellqty != null && product.cell_qty != Convert.ToInt32(locationcondition.cellqty))
                        {
                            return Json(new { status = "fail", message = "托盘电池片数量和库位条件不一致" });
                        }
                        if (locationcondition.bartype != null && product.crys_type_id != Convert.ToInt32(locationcondition.bartype))
                        {
                            return Json(new { status = "fail", message = "托盘晶体类型和库位条件不一致" });
                        }
                        if (locationcondition.modulespec != null && product.mod_spec_id != Convert.ToInt32(locationcondition.modulespec))
                        {
                            return Json(new { status = "fail", message = "托盘组件类型和库位条件不一致" });
                        }
                    }

                    //存入记录
                    tstockinlog stockin = new tstockinlog();
                    stockin.palletno = palletno;
                    stockin.status = 2;//已入库
                    stockin.storagelocationid = shelfid;
                    // This path takes .Value, whereas the other path assigns the nullable id as
                    // is.
                    stockin.storagelocationconditionid = locationConditionId.Value;
                    stockin.createtime = DateTime.Now;
                    // The user id is taken from the "userid" cookie. If the cookie is absent, the
                    // indexer yields null, .Value throws and the request ends as "error" without
                    // writing the log row.
                    stockin.createuser = System.Web.HttpContext.Current.Request.Cookies["userid"].Value.ToString();

                    // The log row is written first and the status update second, as two separate
                    // calls. A failure in the second call still leaves the log row in place.
                    StockInMSdal.StockIn(stockin);
                    StockInMSdal.UpdatePalletStatus(3, palletno);
                    // The response carries the condition that was used, whether it already existed
                    // or was just created.
                    return Json(new { status = "success", message = "入库成功", results = new { pallet, product, locationcondition } });
                }
                else
                {
                    // Here the Warehouse.Models types and StockIndal are used, and the stock-row,
                    // QC and container checks of the first path are skipped.
                    global::Warehouse.Models.tlocationcondition locationcondition = null;

                    pack_pallets wmspallet = StockIndal.QueryPallet(palletno);//直接读取wms托盘信息
                    if (wmspallet != null)
                    {
                        pallet = wmspallet;
                        // Only a pallet whose pallet_status is 1 may be stocked. Every other value
                        // is rejected before the product or condition lookup.
                        if (pallet.pallet_status != 1)
                        {
                            return Json(new { status = "fail", message = "托盘号不是待入库状态" });
                        }
                    }
                    else
                    {
                        return Json(new { status = "fail", message = "托盘号不存在" });
                    }
                    //查询WMS的产品条件、record

                    product = StockIndal.QueryProduct(pallet.product_code);

                    //查询WMS的库位的条件
                    locationcondition = StockIndal.QueryLocationCondiction(shelfid);
                    // Builds the new condition from the same seven flags and sources as the first
                    // path, with the same null-means-unrestricted rule.
                    if (locationcondition == null)
                    {
                        global::Warehouse.Models.tlocationcondition newlocationcondition = new global::Warehouse.Models.tlocationcondition();

                        if ((bool)para.selectcondiction.powergrade)
                        {
                            newlocationcondition.powergrade = pallet.power_grade.ToString();
                        }
                        if ((bool)para.selectcondiction.igrade)
                        {
                            newlocationcondition.igrade = pallet.current_grade.ToString();
                        }
                        if ((bool)para.selectcondiction.color)
                        {
                            newlocationcondition.color = pallet.mod_color.ToString();
                        }
                        if ((bool)para.selectcondiction.cellqty)
                        {
                            newlocationcondition.cellqty = product.cell_qty.ToString();
                        }
                        if ((bool)para.selectcondiction.bartype)
                        {
                            newlocationcondition.bartype = product.crys_type_id.ToString();
                        }
                        if ((bool)para.selectcondiction.modulespec)
                        {
                            newlocationcondition.modulespec = product.mod_spec_id.ToString();
                        }
                        if ((bool)para.selectcondiction.finalgrade)
                        {
                            newlocationcondition.finalgrade = pallet.final_grade;
                        }
                        newlocationcondition.storagelocationid = shelfid;

                        newlocationcondition.status = "Y";
                        newlocationcondition.createtime = DateTime.Now;
                        // The condition is persisted through StockIndal, and its returned id is
                        // what the log row references.
                        locationcondition = StockIndal.AddLocationCondiction(newlocationcondition);

                        locationConditionId = locationcondition.id;
                    }
                    else if (locationcondition != null)
                    {
                        // These are the same seven checks in the same order as the first path, so
                        // a pallet failing several of them gets the power-grade message first.
                        locationConditionId = locationcondition.id;
                        if (locationcondition.powergrade != null && pallet.power_grade.ToString() != locationcondition.powergrade)
                        {
                            return Json(new { status = "fail", message = "托盘电压和库位条件不一致" });
                        }
                        if (locationcondition.igrade != null && pallet.current_grade != locationcondition.igrade)
                        {
                            return Json(new { status = "fail", message = "托盘电流和库位条件不一致" });
                        }
                        if (locationcondition.finalgrade != null && pallet.final_grade != locationcondition.finalgrade)
                        {
                            return Json(new { status = "fail", message = "托盘最终等级和库位条件不一致" });
                        }
                        if (locationcondition.color != null && pallet.mod_color != locationcondition.color)
                        {
                            return Json(new { status = "fail", message = "托盘颜色和库位条件不一致" });
                        }
                        if (locationcondition.cellqty != null && product.cell_qty != Convert.ToInt32(locationcondition.cellqty))
                        {
                            return Json(new { status = "fail", message = "托盘电池片数量和库位条件不一致" });
                        }
                        if (locationcondition.bartype != null && product.crys_type_id != Convert.ToInt32(locationcondition.bartype))
                        {
                            return Json(new { status = "fail", message = "托盘晶体类型和库位条件不一致" });
                        }
                        if (locationcondition.modulespec != null && product.mod_spec_id != Convert.ToInt32(locationcondition.modulespec))
                        {
                            return Json(new { status = "fail", message = "托盘组件类型和库位条件不一致" });
                        }
                    }

                    //存入记录
                    global::Warehouse.Models.tstockinlog stockin = new global::Warehouse.Models.tstockinlog();
                    stockin.palletno = palletno;
                    stockin.status = 2;//已入库
                    stockin.storagelocationid = shelfid; ;
                    // The nullable id is assigned directly, without .Value.
                    stockin.storagelocationconditionid = locationConditionId;
                    stockin.createtime = DateTime.Now;
                    // Same cookie rule as in the first path: a missing "userid" cookie throws
                    // before StockIn is called.
                    stockin.createuser = System.Web.HttpContext.Current.Request.Cookies["userid"].Value;

                    StockIndal.StockIn(stockin);
                    // The log row is written before the status is set to 3, matching the order of
                    // the first path.
                    StockIndal.UpdatePalletStatus(3, palletno);
                    return Json(new { status = "success", message = "入库成功", results = new { pallet, product, locationcondition } });
                }

            }
            catch (Exception ex)
            {
                // Only the exception message reaches the client. A partially completed path, such
                // as a condition added before a later throw, is not rolled back here.
                return Json(new { status = "error", message = ex.Message });
            }
        }
    }
}
