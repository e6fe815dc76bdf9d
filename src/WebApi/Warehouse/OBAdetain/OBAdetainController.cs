/*
 * Places and releases holds on pallets and containers through HTTP POST actions. Each action reads
 * a dynamic JSON body, calls the shared DAL field, and answers with JSON. The answer is either a
 * status of "success" or "fail" with a message, or, for the batch checks, lists of pallet numbers
 * sorted by outcome plus table rows. Pallet numbers are wrapped in single quotes and joined with
 * "','" before they reach the DAL, which therefore receives a quoted, comma-separated list. The
 * check actions validate input and return rows. DetainPallet and ReleasePallet then loop over the
 * chosen pallets, updating each pallet's state and appending a numbered history row.
 */
using AutoMapper;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.Http;
using Warehouse.DAL.OBAdetain;

namespace Warehouse.WebApi.Warehouse.OBAdetain
{
    [RoutePrefix("api/OBAspotCheck")]
    public class OBAdetainController : ApiController
    {
        /// <summary>
        /// Every action in the controller goes through this one DAL instance; it holds no
        /// per-request values set by the controller.
        /// </summary>
        private OBAdetainDal DT = new OBAdetainDal();

        //等待出货
        [Route("WaitPallet")]
        [HttpPost]
        public IHttpActionResult WaitPallet()
        {
            var data = DT.WaitPallet();
            // An empty result is reported as "fail" with a message, not as "success" with an empty
            // list, so clients must check status before reading data.
            if (data.Count == 0)
            {
                return Json(new { status = "fail", msg = "未查询到Wait托盘号" });
            }
            return Json(new { status = "success", data = data });
        }

        //已扣留托盘号
        [Route("HoldPallet")]
        [HttpPost]
        public IHttpActionResult HoldPallet()
        {
            var data = DT.HoldPallet();
            if (data.Count == 0)
            {
                return Json(new { status = "fail", msg = "未查询到Hold托盘号" });
            }
            return Json(new { status = "success", data = data });
        }

        //扣留（OBA）
        [Route("PallerDetain")]
        [HttpPost]
        public IHttpActionResult PallerDetain(dynamic para) {
            string palletNo = para.palletLot;
            // The number is quoted before the DAL call, for example P001 becomes 'P001'. An empty
            // input becomes '', which is why the next check tests the raw para value instead of
            // this string.
            palletNo = "'" + palletNo + "'";
            string container = para.container;
            if (para.palletLot != "") // 托盘 == 托盘号
            {
                // The empty third argument selects a plain lookup by pallet list; the container
                // branch below passes "G" instead.
                dynamic data0 = DT.PallerDetain(palletNo, container, "");
                if (data0.Count == 0)
                {
                    return Json(new { status = "fail", msg = "托盘号 " + palletNo + " 不存在或已被删除" });
                }

                // Only the first returned row is inspected, so the shipped and detained checks
                // judge the pallet by that row alone.
                if (data0[0].status == "出货")
                {
                    return Json(new { status = "fail", msg = "托盘号 " + palletNo + " 已经出货" });
                }

                if (data0[0].obaSpotCheck == "扣留")
                {
                    return Json(new { status = "fail", msg = "托盘号 " + palletNo + " 已经被扣留" });
                }
                
                return Json(new { status = "success", data = data0 });
            }
            else
            {
                // With no pallet number the request is treated as a whole-container hold. The
                // container must exist and must not have shipped before its pallets are listed.
                var data0 = DT.IfContainer(palletNo, container);
                if (data0.Count == 0)
                {
                    return Json(new { status = "fail", msg = "柜号 " + container + " 不存在或已执行删柜" });
                }
                var data = DT.IfShipment(palletNo, container);
                if (data.Count > 0)
                {
                    return Json(new { status = "fail", msg = "柜号 " + container + " 已经出货" });
                }

                // With "G", an empty result is reported as every pallet in the container already
                // being held, so the rows returned are the ones still open to a hold.
                var data1 = DT.PallerDetain(palletNo, container, "G");
                if (data1.Count == 0)
                {
                    return Json(new { status = "fail", msg = "柜号 " + container + " 里的所有托盘都已扣留" });
                }
                return Json(new { status = "success", data = data1 });
            }
        }
        
        //批量扣留
        [Route("palletBatchDetain")]
        [HttpPost]
        public IHttpActionResult palletBatchDetain(dynamic para)
        {
            // Converts the JSON array of pallet numbers; each one is then checked separately
            // against the DAL in the loop below.
            string[] palletnos = para.palletLots.ToObject<string[]>();// 批量扣留 托盘号
            string container = para.container;
            List<string> notExists = new List<string>();
            List<string> hadShipments = new List<string>();
            List<string> hadDetains = new List<string>();
            List<string> hadOtherDetains = new List<string>();
            List<string> normalPallets = new List<string>();
            if (palletnos.Length != 0)
            {
                // Any exception during the per-pallet checks ends the request with "fail" and the
                // exception text, discarding the lists built so far.
                try
                {
                    foreach (string palletno in palletnos)
                    {
                        string pallet = "'" + palletno + "'";
                        // Each pallet is looked up alone, so one number yields exactly one sorting
                        // decision.
                        dynamic data0 = DT.PallerDetain(pallet, container, "");
                        if (data0.Count == 0)
                        {
                            notExists.Add(palletno); // 不存在的托盘号 notExists = [naaaa1,naaaa2,naaaa3]
                            continue; // 那么还有需要遍历下一个托盘号，那么不执行之后的代码，就执行下一个pallet，那就要continue
                        }

                        if (data0[0].status == "出货")
                        {
                            hadShipments.Add(palletno); // 已出货托盘
                            continue;
                        }
                        if (data0[0].obaSpotCheck == "扣留")
                        {
                            hadDetains.Add(palletno); // 已扣留托盘
                            continue;
                        }
                        else
                        {
                            // Only released or normal pallets count as eligible. A pallet whose
                            // check value is anything else falls into none of the lists and is
                            // silently left out of the response.
                            if (data0[0].obaSpotCheck == "释放" || data0[0].obaSpotCheck == "正常托盘" )
                            {
                                normalPallets.Add(palletno);
                            }
                        }
                    }
                }
                catch (Exception e)
                {
                    return Json(new { status = "fail", msg = e.ToString() });
                }
            }

           

            // When no pallet is eligible the response still carries the sorted lists, but data is
            // an empty string instead of rows.
            if (normalPallets.Count != 0)
            {
                string str = String.Join(",", normalPallets);// 托盘号用,连接起来
                string newStr = Regex.Replace(str, @"\s", " "); // 用空格替换换行符
                // Worked example: eligible A1 and B2 join to "A1,B2", and then each comma becomes
                // "','" inside outer quotes, giving 'A1','B2'.
                string pallet = "'" + newStr.Replace(",", "','") + "'"; // 按空格分割，重新组合，加单引号
                // A second query over all eligible pallets at once returns the rows the client
                // shows as its table.
                var data = DT.PallerDetain(pallet, container, "");
                return Json(new
                {
                    hadDetainsPallet = hadDetains,
                    hadOtherDetainsPallet = hadOtherDetains,
                    notExistsPallet = notExists, // 托盘不存在返回消息提示
                    hadShipmentsPallet = hadShipments,
                    data = data // 存在正常托盘返回的表格data数据
                });
            }
            return Json(new
            {
                hadDetainsPallet = hadDetains,
                hadOtherDetainsPallet = hadOtherDetains,
                notExistsPallet = notExists,
                hadShipmentsPallet = hadShipments,
                data = ""
            });
        }

        //扣留释放
        [Route("PallerRelease")]
        [HttpPost]
        public IHttpActionResult PallerRelease(dynamic para)
        {
            string palletNo = para.palletLot;
            string palletNos = Regex.Replace(palletNo, @"\s", " "); // 用空格替换换行符
            // Unlike the single hold, this accepts several numbers separated by whitespace:
            // "A1\nB2" becomes "A1 B2" and then 'A1','B2'.
            palletNos = "'" + palletNos.Replace(" ", "','") + "'"; // 按空格分割，重新组合，加单引号
            string container = para.container;
            string beginTime = para.beginTime;
            string endTime = para.endTime;
            // The raw input is tested because the quoted string is never empty; a non-empty value
            // selects release by pallet number.
            if (para.palletLot != "") // 托盘不为空 == 托盘扣留释放
            {
                dynamic data0 = DT.PallerDetain(palletNos, container, "");
                if (data0.Count == 0)
                {
                    return Json(new { status = "fail", msg = "托盘号 " + palletNos + " 不存在或已被删除" });
                }
                // As in the hold check, only the first row's state decides whether the pallets are
                // already released.
                if (data0[0].obaSpotCheck == "释放")
                {
                    return Json(new { status = "fail", msg = "托盘号 " + palletNos + " 当前为释放状态" });
                }
                // The begin and end times limit the result to holds placed in that window; no rows
                // means no hold for these pallets in the range.
                var data = DT.PallerRelease(palletNos, container, beginTime, endTime);
                if (data.Count == 0)
                {
                    return Json(new { status = "fail", msg = "托盘号 " + palletNos + " 在该时间段内没有被扣留" });
                }
                return Json(new { status = "success", data = data });
            }
            else // 托盘号为空：
            {
                if (container != "") // 柜号不为空 == 柜子的所有托盘扣留释放
                {
                    // Container release mirrors the container hold. The container must exist and
                    // must not have shipped, and "H" then returns its pallets still held.
                    var data0 = DT.IfContainer(palletNos, container);
                    if (data0.Count == 0)
                    {
                        return Json(new { status = "fail", msg = "柜号 " + container + " 不存在或已执行删柜" });
                    }
                    var data = DT.IfShipment(palletNos, container);
                    if (data.Count > 0)
                    {
                        return Json(new { status = "fail", msg = "柜号 " + container + " 已经出货" });
                    }
                    var data1 = DT.PallerDetain(palletNos, container, "H");
                    if (data1.Count == 0)
                    {
                        return Json(new { status = "fail", msg = "柜号 " + container + " 里的所有托盘均为释放状态" });
                    }
                    return Json(new { status = "success", data = data1 });
                }
                else // 两个都为空的情况 = 根据时间段释放托盘
                {
                    // With neither pallet nor container given, the time range alone picks the
                    // holds to look at.
                    dynamic data = DT.SearchTime(beginTime, endTime);
                    if (data.Count == 0)
                    {
                        return Json(new { status = "fail", msg = beginTime + "～" + endTime + "时间段内未进行托盘扣留" });
                    }
                    List<string> releasePallets = new List<string>();
                    List<string> notReleasePallets = new List<string>();
                    foreach (var pallet in data){
                        // A row whose oba_spot_check is "H" is still held and is collected for
                        // release; every other row is set aside.
                        if (pallet.oba_spot_check == "H"){
                            releasePallets.Add(pallet.palletno);
                        }
                        else{
                            notReleasePallets.Add(pallet.palletno);
                        }
                    }
                    if (releasePallets.Count == 0)
                    {
                        return Json(new { status = "fail", msg = beginTime + "～" + endTime + "时间段内扣留的托盘已经全部释放" });
                    }
                    string str = String.Join(",", releasePallets);// 托盘号用,连接起来
                    string newStr = Regex.Replace(str, @"\s", " "); // 用空格替换换行符
                    // Same join as in the batch hold: H1 and H2 become 'H1','H2'.
                    string pallet2 = "'" + newStr.Replace(",", "','") + "'"; // 按空格分割，重新组合，加单引号
                    // Empty container and times pass the collected list to the release query with
                    // no further filter.
                    var data2 = DT.PallerRelease(pallet2, "", "", "");
                    return Json(new { status = "success", data = data2 });
                }
            }
        }

        //批量扣留释放
        [Route("palletBatchRelease")]
        [HttpPost]
        public IHttpActionResult palletBatchRelease(dynamic para)
        {
            // Mirrors the batch hold, except that released pallets are set aside and held or
            // normal ones are eligible.
            string[] palletnos = para.palletLots.ToObject<string[]>();
            string container = para.container;
            List<string> notExists = new List<string>();
            List<string> hadShipments = new List<string>();
            List<string> hadReleases = new List<string>();
            List<string> normalPallets = new List<string>();
            if (palletnos.Length != 0)
            {
                try
                {
                    foreach (string palletno in palletnos)
                    {
                        string pallet = "'" + palletno + "'";
                        dynamic data0 = DT.PallerDetain(pallet, container, "");
                        if (data0.Count == 0)
                        {
                            notExists.Add(palletno); // 托盘不存在
                            continue;
                        }
                        if (data0[0].status == "出货")
                        {
                            hadShipments.Add(palletno); // 托盘已出货
                            continue;
                        }
                        // A pallet already in the released state is reported back, not listed as
                        // releasable.
                        if (data0[0].obaSpotCheck == "释放")
                        {
                            hadReleases.Add(palletno); // 托盘已释放
                            continue;
                        }
                        else
                        {
                            if (data0[0].obaSpotCheck == "扣留" || data0[0].obaSpotCheck == "正常托盘")
                            {
                                normalPallets.Add(palletno);
                                continue;
                            }
                        }
                    }
                }
                    catch (Exception e)
                {
                    return Json(new { status = "fail", msg = e.ToString() });
                }
            }
          
            // As in the batch hold, the eligible pallets are queried together for the table, and
            // data is an empty string when none qualify.
            if (normalPallets.Count != 0)
            {
                string pallet2 = String.Join(",", normalPallets);// 托盘号用,连接起来
                string newPallet2 = Regex.Replace(pallet2, @"\s", " "); // 用空格替换换行符
                string pallet3 = "'" + newPallet2.Replace(",", "','") + "'"; // 按空格分割，重新组合，加单引号
                var data = DT.PallerDetain(pallet3, container, "");

                return Json(new
                {
                    hadReleasesPallet = hadReleases,
                    notExistsPallet = notExists, // 托盘不存在返回消息提示
                    hadShipmentsPallet = hadShipments,
                    data = data // 存在正常托盘返回的表格data数据
                });
            }
            return Json(new
            {
                hadReleasesPallet = hadReleases,
                notExistsPallet = notExists,
                hadShipmentsPallet = hadShipments,
                data = ""
            });
        }

        //扣留原因 -- 新
        [Route("DetainPallet")]
        [HttpPost]
        public IHttpActionResult DelPallet(dynamic para)
        {
            try
            {
                string[] palletLots = para.palletLots.ToObject<string[]>(); // 获取托盘号
                string detainReason = para.detainReason; // 获取扣留原因
                string detainer = para.detainer;
                // One timestamp is taken before the loop, so every pallet detained in a single
                // request records the same time.
                DateTime det_time = DateTime.Now;

                foreach (string pallet in palletLots)
                {
                    
                    // The state is updated first, then the pallet's info row and hold count are
                    // read and a history row is inserted. Each pallet is a separate set of calls,
                    // so pallets handled before a failing one keep their changes.
                    DT.DetainPallet(pallet); // 修改托盘状态（托盘扣留）
                    dynamic data = DT.searchInfo(pallet); // 安托盘获取信息
                    dynamic data2 = DT.searchAmount(pallet); // 按托盘查询数量
                    // The detainer recorded is the userid cookie of the current request. If that
                    // cookie is absent, reading Value throws and the catch returns "fail".
                    data[0].detainer = HttpContext.Current.Request.Cookies["userid"].Value;
                    data[0].detaintime = det_time;
                    // The order number is one past the existing count; a pallet held twice before
                    // gets detain_order 3.
                    data[0].detain_order = data2[0].counts + 1;
                    data[0].detain_reason = detainReason;
                    
                    DT.InsertIntoPallet(data);
                }
                
                return Json(new { status = "success"});
            }
            catch(Exception err){
                return Json(new { status = "fail",msg = err.ToString()});
            }
        }


        //返场释放柜子
        [Route("ReleasePallet")]
        [HttpPost]
        public IHttpActionResult ReleasePallet(dynamic para) {
            try
            {
                // Each item is an object with a pallet field and a container field, read
                // separately below.
                object[] palletLots = para.palletLots.ToObject<object[]>();
                DateTime release_time = DateTime.Now;

                foreach(dynamic tmppallet in palletLots){
                    var pallet = tmppallet.pallet.ToString();
                    
                    DT.ReleasePallet(pallet); //  修改托盘状态（托盘释放）
                    
                    var data = DT.searchInfo(pallet); // 按托盘查询信息
                    var data2 = DT.searchAmountRel(pallet); // 按托盘查询数量
                    // The releaser is a fixed literal, not taken from the request; release_order
                    // is numbered like detain_order, as count plus one.
                    data[0].releaser = "0000000";
                    data[0].releasetime = release_time;
                    data[0].release_order = data2[0].counts + 1;

                    DT.InsertIntoPalletRel(data);

                    var container = tmppallet.container.ToString(); // 获取柜子
                    // After each pallet is released, the container is searched for pallets still
                    // held ("H" with no pallet list). Only when none remain is the container
                    // itself released, so a container with several pallets is released on its last
                    // pallet.
                    if (DT.PallerDetain("", container, "H").Count == 0)
                    {
                        DT.ContainerRel(container); //  传修改Container表释放
                    }
                }

                return Json(new { status = "success"}); 
            }
            catch (Exception err)
            {
                return Json(new { status = "fail",msg = err.ToString()});            
            }
        }


        //柜子的释放扣留
        [Route("DetainContainerno")]
        [HttpPost]
        public IHttpActionResult DetainContainerno(dynamic para) {
            try
            {
                 string containerno = para.containerno;
                 // The DAL result is not sent back; the client learns only whether the call threw.
                 var data = DT.DetainContainerno(containerno);
                 return Json(new { status = "success"  });
             }
             catch (Exception err)
             {
                 return Json(new { status = "fail",msg = err.ToString()});            
             }

        }


    }
}
