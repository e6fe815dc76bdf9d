/*
 * Consolidates a batch of pallets into one shipping container and returns a result message for
 * each pallet. The action validates the request and splits the pasted pallet list into unique
 * numbers. Each pallet then goes through a chain of checks before LCLMSDal binds it to the
 * container: detention, OQC inspection, pallet and container state, the selected matching
 * criteria, and stock location. The first pallet bound to an unknown container number creates that
 * container and fixes its criteria values, and later pallets are compared against them. Successful
 * pallets add a display row through GetShowList, and all messages are joined into one string
 * returned with those rows.
 */
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using Warehouse.Code;
using Warehouse.DAL.LCL;
using Warehouse.DAL.ReturnStock;
using Warehouse.DAL.StockIn;
using Warehouse.Models.whMS;
using Warehouse.WebApi.Model;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Net.Http;
using System.Web.Http;

namespace Warehouse.WebApi
{
    public partial class LCLController:BaseController
    {
        /// <summary>
        /// These data-access objects are created with each controller instance. LCLMSDal serves
        /// pallet and container lookups and bindings, StockInMSDal serves QC and stock-in, and
        /// ReturnStockMSDal serves location moves.
        /// </summary>
        private LCLMSDal LCLMSDalObj = new LCLMSDal();
        private StockInMSDal StockInMSDalObj = new StockInMSDal();
        private ReturnStockMSDal ReturnStockMSDalObj = new ReturnStockMSDal();

        //LCL拼柜拼接
        [HttpPost]
        [Route("api/LCL/GetData")]
        public IHttpActionResult GetLCLData(ConsolidationSearchModel model)
        {
            try
            {
                // Holds one display row for each pallet that gets bound, and is returned even when
                // every pallet fails.
                var datalist = new List<dynamic>();
                if (string.IsNullOrEmpty(model.PalletNum))
                {
                    return Failure("托盘不可为空");
                }
                // Zero and negative values are rejected because FullNum becomes the container
                // capacity that is later compared with the bound pallet count.
                if (model.FullNum <= 0)
                {
                    return Failure("满柜数不可以小于0");
                }
                // SelectKg holds the chosen matching criteria as text labels. A null value throws
                // here, and the outer catch turns that into the generic failure.
                var list = model.SelectKg.ToList();
                if (!list.Any())
                {
                    return Failure("请选择卡柜条件");
                }

                // The same container number is used for every pallet in the request, and it is not
                // checked for empty here.
                var containerNum = model.ContainerNum;
                // Example: "P1\r\n P1 \n\nP2" splits into "P1", " P1 " and "P2". Trimming and
                // Distinct leave "P1" and "P2", and the Where drops lines that held only spaces.
                List<string> pallets = model.PalletNum.Split(new[] { "\r\n", "\n" }, StringSplitOptions.RemoveEmptyEntries).ToList();
                var arrays = pallets.Select(x => x.Trim()).Distinct().Where(s => !string.IsNullOrEmpty(s)).ToList();

                var ifList = new List<string>();
                var errejection = string.Empty;
                // Pallets are handled in input order, and each one ends with exactly one message,
                // either through continue or the fall-through. Because the container is re-read
                // for each pallet, an earlier pallet can fill it and make later ones fail as full.
                foreach (var item in arrays)
                {
                    // A failure for one pallet is caught below, so the rest of the batch still
                    // runs.
                    try
                    {
                        var lclPallet = LCLMSDalObj.QueryPallet(item);
                        if (lclPallet == null)
                        {
                            ifList.Add(item + "  托盘号不正确");
                            continue;
                        }
                        // A pallet whose obaspotcheck is "H" is reported as detained and skipped.
                        if (lclPallet.obaspotcheck == "H")
                        {
                            ifList.Add("托盘:" + item + "  因被扣留禁止拼柜");
                            continue;
                        }

                        // The OQC gate applies only when PalletIsQC returns a record. A DBNull
                        // checknbr means no inspection was filed, and any checkstatus other than
                        // "G" means the inspection did not pass.
                        dynamic QCLocationNo = StockInMSDalObj.PalletIsQC(item);

                        if (QCLocationNo != null)
                        {
                            if (Convert.IsDBNull(QCLocationNo.checknbr))
                            {
                                ifList.Add("托盘:" + item + "  未完成OQC报检");
                                continue;
                            }
                            if (QCLocationNo.checkstatus != "G")
                            {
                                ifList.Add(string.Format("托盘:{0}  OQC报检不合格，报检单号为{1}", item, QCLocationNo.checknbr));
                                continue;
                            }
                        }

                        // Only DBType 0 runs the consolidation. Under any other value, every
                        // pallet that passed the checks above falls through to the generic failure
                        // message below.
                        if (global::Warehouse.Code.Common.DBType == 0)
                        {

                        var row = new tcontainerpallet();
                        var rs1 = new tcontainer();
                        #region 判断托盘状态是否查询
                        // A pallet status of "doing" (being consolidated) or "complete" (already
                        // consolidated) stops the pallet before the container is read.
                        if (lclPallet.status== "doing")
                        {
                            var containerno = LCLMSDalObj.QueryPalletinfoAndStockInfo(lclPallet.container);
                            ifList.Add("托盘:" + item + "  正在拼柜");
                            continue;
                        }
                        #endregion
                        #region 托盘状态已经拼柜
                        if (lclPallet.status == "complete")
                        {
                            ifList.Add("托盘:" + item + "  已经拼柜");
                            continue;
                        }
                        #endregion
                        #region 检查柜子状态是否为扣留或满柜
                        // The container is queried afresh for every pallet, so its state and
                        // maxsubid can reflect bindings made earlier in the same request.
                        var containerInfo = LCLMSDalObj.QueryContainer(containerNum);
                        if (containerInfo != null)
                        {
                            var id = containerNum;
                            // The result is indexed at [0], so an empty result throws and the
                            // pallet is reported through the per-pallet catch.
                            var ifContainerDetain = LCLMSDalObj.ifContainerDetain(id);
                            if (ifContainerDetain[0].oba_status == "H")
                            {
                                ifList.Add("托盘:" + item + "  拼柜失败, 柜号:" + id + "为扣留状态");
                                continue;
                            }
                            if (containerInfo.state == "complete")
                            {
                                ifList.Add("托盘:" + item + "  拼柜失败, 柜号:" + id + "已经满柜");
                                continue;
                            }
                        }
                        #endregion

                        // Only a pallet with an empty container value can be bound. A pallet that
                        // already names a container, or has null there, falls through to the
                        // generic failure.
                        if (lclPallet.container == "")
                        {
                            #region 柜子不存在，新建柜拼柜
                            // For a new container, each selected criterion is copied from this
                            // first pallet. These become the values later pallets must match,
                            // while unselected criteria stay unset.
                            if (containerInfo == null)
                            {
                                    #region 按卡柜条件记录柜子属性
                                    if (list.Contains("功率"))
                                    {
                                        rs1.powergrade = lclPallet.power_grade.ToString();
                                    }
                                    if (list.Contains("电流"))
                                    {
                                        rs1.igrade = lclPallet.igrade.ToString();
                                    }
                                    if (list.Contains("颜色"))
                                    {
                                        rs1.color = lclPallet.mod_color.ToString();
                                    }
                                    if (list.Contains("电池片数量"))
                                    {
                                        rs1.cellqty = lclPallet.cellqty.ToString();
                                    }
                                    if (list.Contains("晶体类型"))
                                    {
                                        rs1.bartype = lclPallet.bartype.ToString();
                                    }
                                    if (list.Contains("组件类型"))
                                    {
                                        rs1.modulespec = lclPallet.modulespec.ToString();
                                    }
                                    if (list.Contains("最终等级"))
                                    {
                                        rs1.finalgrade = lclPallet.final_grade;
                                    }
                                    #endregion

                                    rs1.containerno = containerNum;
                                    // FullNum becomes the capacity. For example, FullNum 1 makes
                                    // this first pallet fill the container at once.
                                    rs1.count = model.FullNum;
                                    rs1.state = "doing";
                                    rs1.createtime = DateTime.Now;
                                    rs1.createuser = "admin";
                                    // The container is passed to CreateContainer before the
                                    // binding row is built. A missing userid cookie below
                                    // therefore throws after the container has been created, and
                                    // this method does not undo it.
                                    LCLMSDalObj.CreateContainer(rs1);

                                    row.containerno = containerNum;
                                    row.palletno = item;
                                    row.createtime = DateTime.Now;
                                    row.createuser = System.Web.HttpContext.Current.Request.Cookies["userid"].Value;
                                    row.status = "doing";
                                    // The first pallet gets subid 1, and later pallets get the
                                    // container's maxsubid plus one.
                                    row.subid = 1;
                                    LCLMSDalObj.CreateContainerBindPallet(row);

                                    // These fields are set on the in-memory pallet so that
                                    // GetShowList shows the new container, time and subid.
                                    lclPallet.lcltime = DateTime.Now;
                                    lclPallet.container = containerNum;
                                    lclPallet.subid = row.subid;

                                    if (row !=null)
                                {
                                    // Counts the container's pallets after this binding. If the
                                    // count equals FullNum, the container is marked "complete" and
                                    // the message says it is full.
                                    var containerPallets = LCLMSDalObj.QueryAllPalletOfConatiner(containerNum);
                                    var containerPalletQty = containerPallets.Count();
                                    if (model.FullNum == containerPalletQty)
                                    {
                                        LCLMSDalObj.UpdateContainerStatus(containerNum, "complete");
                                        GetShowList(datalist, lclPallet);
                                        ifList.Add("托盘:" + item + "  拼柜成功, 柜号:" + containerNum + "已经满柜");
                                        continue;
                                    }
                                    GetShowList(datalist, lclPallet);
                                    ifList.Add("托盘:" + item + "  拼柜成功, 柜号:" + containerNum);
                                    continue;
                                }
                            }
                            #endregion
                            #region 柜子已存在，指定柜拼柜
                            if (containerInfo != null)
                            {
                                if (containerInfo.state == "doing")
                                {
                                #region 检验对应托盘与柜的属性是否一致，若不一致报错退出

                                // Each selected criterion must equal the value stored on the
                                // container when its first pallet was bound. Power, cell count,
                                // crystal type and module type are compared as strings, while
                                // current, color and final grade are compared directly.
                                if (list.Contains("功率") && containerInfo.powergrade != lclPallet.power_grade.ToString())
                                {
                                    ifList.Add("托盘:" + item + "  拼柜失败, 柜号:" + containerNum + "  托盘的功率和柜号不一致");
                                    continue;
                                }
                                if (list.Contains("电流") && containerInfo.igrade != lclPallet.igrade)
                                {
                                    ifList.Add("托盘:" + item + "  拼柜失败, 柜号:" + containerNum + "  托盘的电流和柜号不一致");
                                    continue;
                                }
                                if (list.Contains("颜色") && containerInfo.color != lclPallet.mod_color)
                                {
                                    ifList.Add("托盘:" + item + "  拼柜失败, 柜号:" + containerNum + "  托盘的颜色和柜号不一致");
                                    continue;
                                }
                                if (list.Contains("电池片数量") && containerInfo.cellqty != lclPallet.cellqty.ToString())
                                {
                                    ifList.Add("托盘:" + item + "  拼柜失败, 柜号:" + containerNum + "  托盘的电池片数量和柜号不一致");
                                    continue;
                                }
                                if (list.Contains("晶体类型") && containerInfo.bartype != lclPallet.bartype.ToString())
                                {
                                    ifList.Add("托盘:" + item + "  拼柜失败, 柜号:" + containerNum + "  托盘的晶体类型和柜号不一致");
                                    continue;
                                }
                                if (list.Contains("组件类型") && containerInfo.modulespec != lclPallet.modulespec.ToString())
                                {
                                    ifList.Add("托盘:" + item + "  拼柜失败, 柜号:" + containerNum + "  托盘的组件类型和柜号不一致");
                                    continue;
                                }
                                if (list.Contains("最终等级") && containerInfo.finalgrade != lclPallet.final_grade)
                                {
                                    ifList.Add("托盘:" + item + "  拼柜失败, 柜号:" + containerNum + "  托盘的最终等级和柜号不一致");
                                    continue;
                                }
                                #endregion

                                #region 触发出入库校验
                                // The container's first listed pallet serves as the stock
                                // reference. If the container has no bound pallets, reading
                                // .palletno on null throws and the pallet lands in the per-pallet
                                // catch.
                                string palletno = LCLMSDalObj.QueryAllPalletOfConatiner(containerNum).FirstOrDefault().palletno;
                                var pallet = LCLMSDalObj.QueryStockInfoByPallet(palletno).FirstOrDefault();

                                // Status 2 marks a stocked pallet, as the messages below show. If
                                // the reference pallet is stocked, a stocked new pallet is moved
                                // to the reference location when it sits elsewhere. An unstocked
                                // new pallet is stocked in there once its product matches the
                                // location's conditions.
                                if (pallet != null && pallet.status == 2)
                                {
                                    if (!Convert.IsDBNull(lclPallet.stockstatus) && lclPallet.stockstatus == 2)
                                    {
                                        if (lclPallet.storagelocationid != pallet.storagelocationid)
                                        {
                                            // The move goes ahead only if the check returns
                                            // exactly "success"; any other text becomes the
                                            // pallet's error message.
                                            string mesg = ReturnStockMSDalObj.CheckOldLocationMoveToNewLocation((int)lclPallet.storagelocationconditionid, pallet.storagelocationid);
                                            if (mesg != "success")
                                            {
                                                ifList.Add("托盘:" + item + "  移库失败, " + mesg);
                                                continue;
                                            }
                                            ReturnStockMSDalObj.MovePallet(item, pallet.storagelocationid);
                                        }
                                    }
                                    else
                                    {
                                        tlocationcondition location1 = StockInMSDalObj.QueryLocationCondiction(pallet.storagelocationid);
                                        var palletProduct = LCLMSDalObj.QueryPalletAndProduct(item).FirstOrDefault();

                                        // A null condition on the location leaves that attribute
                                        // unrestricted, and a non-null condition must equal the
                                        // pallet product's value.
                                        if (location1.powergrade != null && location1.powergrade != palletProduct.powergrade.ToString())
                                        {
                                            ifList.Add("托盘:" + item + "  入库失败, 托盘的功率和库位不一致");
                                            continue;
                                        }
                                        if (location1.igrade != null && location1.igrade != palletProduct.igrade)
                                        {
                                            ifList.Add("托盘:" + item + "  入库失败, 托盘的电流和库位不一致");
                                            continue;
                                        }
                                        if (location1.color != null && location1.color != palletProduct.color)
                                        {
                                            ifList.Add("托盘:" + item + "  入库失败, 托盘的颜色和库位不一致");
                                            continue;
                                        }
                                        if (location1.cellqty != null & location1.cellqty != palletProduct.cellqty.ToString())
                                        {
                                            ifList.Add("托盘:" + item + "  入库失败, 托盘的电池片数量和库位不一致");
                                            continue;
                                        }
                                        if (location1.bartype != null & location1.bartype != palletProduct.bartype.ToString())
                                        {
                                            ifList.Add("托盘:" + item + "  入库失败, 托盘的晶体类型和库位不一致");
                                            continue;
                                        }
                                        if (location1.modulespec != null & location1.modulespec != palletProduct.modulespec.ToString())
                                        {
                                            ifList.Add("托盘:" + item + "  入库失败, 托盘的组件类型和库位不一致");
                                            continue;
                                        }
                                        if (location1.finalgrade != null & location1.finalgrade != palletProduct.finalgrade)
                                        {
                                            ifList.Add("托盘:" + item + "  入库失败, 托盘的最终等级和库位不一致");
                                            continue;
                                        }

                                        #region 标准品入库
                                        // The stock-in record places the pallet at the reference
                                        // pallet's location with status 2. The location name is
                                        // also copied so the display row shows it.
                                        tstockinlog srow = new tstockinlog();
                                        srow.palletno = item;
                                        srow.status = 2;
                                        srow.storagelocationid = pallet.storagelocationid;
                                        srow.storagelocationconditionid = (long)pallet.storagelocationconditionid;
                                        srow.createtime = DateTime.Now;
                                        srow.createuser = System.Web.HttpContext.Current.Request.Cookies["userid"].Value.ToString();
                                        StockInMSDalObj.StockIn(srow);
                                        lclPallet.locationname = pallet.locationname;
                                        #endregion
                                    }
                                }
                                else
                                {
                                    // This branch is reached when the reference pallet has no
                                    // stock row or a status other than 2. In that case a new
                                    // pallet that is already stocked is refused.
                                    if (lclPallet.stockstatus == 2)
                                    {
                                        ifList.Add("托盘:" + item + "  已经入库,不能拼柜, 柜号:" + containerNum + "里的托盘未入库");
                                        continue;
                                    }
                                }
                                #endregion

                                    row.containerno = containerNum;
                                    row.palletno = item;
                                    row.createtime = DateTime.Now;
                                    row.createuser = System.Web.HttpContext.Current.Request.Cookies["userid"].Value;
                                    row.status = "doing";
                                    // Example: with a maxsubid of 3 read at the top of this
                                    // pallet's pass, the new binding gets subid 4.
                                    row.subid = containerInfo.maxsubid + 1;
                                    LCLMSDalObj.CreateContainerBindPallet(row);
                                }

                                lclPallet.lcltime = DateTime.Now;
                                lclPallet.container = containerNum;
                                lclPallet.subid = containerInfo.maxsubid + 1;

                                // count is the capacity saved when the container was created,
                                // converted with Convert.ToInt32. It is compared with the pallet
                                // count re-read after the binding; for example, count 20 and 20
                                // bound pallets mark the container "complete".
                                if (Convert.ToInt32(containerInfo.count) == LCLMSDalObj.QueryAllPalletOfConatiner(containerNum).Count())
                                {
                                    LCLMSDalObj.UpdateContainerStatus(containerNum, "complete");
                                    GetShowList(datalist, lclPallet);
                                    ifList.Add("托盘:" + item + "  拼柜完成, 柜号:" + containerNum + "满柜");
                                    continue;
                                }
                                GetShowList(datalist, lclPallet);
                                ifList.Add("托盘:" + item + "  拼柜完成, 柜号:" + containerNum);
                                continue;
                            }
                            #endregion
                        }

                    }
                     
                        // Reached when DBType is not 0, or when the pallet's container value is
                        // not empty.
                        ifList.Add("托盘:" + item + "  拼柜失败");
                    }
                    catch (Exception)
                    {
                        // This message becomes the pallet's only outcome. Database calls already
                        // made for the pallet are not reversed here.
                        ifList.Add("托盘:" + item + "  托盘检测异常");
                    }
                }

                // Messages are joined with "|" in pallet order. If no pallets remain after
                // cleanup, both the row list and the string are empty.
                errejection = string.Join("|", ifList);
                return Success(new bi<List<dynamic>, string>(datalist, errejection));
            }
            catch (Exception)
            {
            }
            // Reached only after an exception outside the per-pallet handling, such as a null
            // model or a null SelectKg.
            return Failure("获取失败");
        }
    }
}
