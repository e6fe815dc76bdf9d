/*
 * Web API endpoints that return stocked pallets out of storage, look up stock by pallet, container
 * or location, and move pallets or containers to a new location. Returning pallets updates each
 * pallet, its location and its stock-in record through the data-access objects, then writes a
 * return log and a stock-out log for all processed pallets in one batch. Each move endpoint first
 * checks every entry against the target location and moves nothing unless all checks pass. Lookups
 * pass straight through to the data layer and are returned as JSON.
 */
using Newtonsoft.Json.Linq;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Net.Http;
using System.Web.Http;
using Warehouse.Code;
using Warehouse.DAL.LCL;
using Warehouse.DAL.ReturnStock;
using Warehouse.DAL.StockIn;
using Warehouse.Models.whMS;
using Newtonsoft.Json;
using System.Web;

namespace Warehouse.WebApi.Warehouse
{
    public class ReturnStockController : ApiController
    {
        private ReturnStockMSDal ReturnStockMSDalobj = new ReturnStockMSDal();
        private LCLMSDal LCLMSDalObj = new LCLMSDal();
        private StockInMSDal StockInMSDalobj = new StockInMSDal();

        [Route("api/ReturnStock/ReturnStockPallet")]
        [HttpPost]
        public IHttpActionResult ReturnStockPallet(dynamic para)
        {
            try
            {
                string palletno = "";
                // The request must carry "pallets" as a JSON array of pallet number strings.
                string[] pallets = para.pallets.ToObject<string[]>();
                //添加退库日志
                List<treturnstocklog> itemList = new List<treturnstocklog>();
                List<tstockoutlog> outLogList = new List<tstockoutlog>();
                // The inner try exists so that the finally block writes logs for pallets already
                // processed, even when a later pallet causes an early return or an exception.
                try
                {
                for (int i = 0; i <= pallets.Length - 1; i++)
                {
                    //托盘号
                    palletno = pallets[i];
                    //获取托盘入库状态
                    if (Code.Common.DBType == 0) { 
                    List<dynamic> palletQuery = LCLMSDalObj.QueryStockInfoByPallet(palletno);
                    // Only status 2 counts as in stock. A pallet with status 3, for example, stops
                    // the loop with a fail message that shows code 3. Earlier pallets stay
                    // returned and logged.
                    if (palletQuery.FirstOrDefault().status != 2)
                    {
                        return Json(new { type = "fail", msg = "托盘" + palletno + "不是入库状态不能退库，目前状态码为" + palletQuery.FirstOrDefault().status.ToString() });
                    }
                    long stockinlogid = palletQuery.FirstOrDefault().stockinlogid; //入库日志ID
                    // Convert.ToInt16 accepts only -32768 to 32767. A larger location id throws
                    // OverflowException, which the outer catch turns into a fail response.
                    int locationid = Convert.ToInt16(palletQuery.FirstOrDefault().storagelocationid); //库位ID
                    // 更新托盘状态
                    ReturnStockMSDalobj.ReturnStockPallet(palletno);
                    // This check runs after the pallet update. When the location's quantity is 0,
                    // its condition is set to "N".
                    if (ReturnStockMSDalobj.QueryLocationQty(locationid) == 0)
                    {
                        ReturnStockMSDalobj.SetStockCondictionStatus(locationid, "N");
                    }
                    //更新入库单
                    StockInMSDalobj.UpdatePalletStatus(1, palletno);
                    // Both log entries carry the same stockinlogid and location. This links the
                    // return record to the stock-out record.
                    itemList.Add(new treturnstocklog()
                    {
                        pallet = palletno,
                        storagelocationid = locationid,
                        createtime = DateTime.Now,
                        createuser = HttpContext.Current.Request.Cookies["userid"].Value,
                        stockinlogid = stockinlogid
                    });
                    outLogList.Add(new tstockoutlog()
                    {
                        palletno = palletno,
                        createtime = DateTime.Now,
                        createuser = HttpContext.Current.Request.Cookies["userid"].Value,
                        stockinlogid = stockinlogid,
                        stockouttype = 2,
                        storagelocationid = palletQuery.FirstOrDefault().storagelocationid
                    });
                    }else
                    {
                        return null;
                    }
                }
                }
                finally
                {
                    //记录退库日志和出库日志
                    if (itemList.Count > 0)
                    {
                        // The logs are written as one batch here rather than per pallet. If
                        // pallets A, B and C are sent and B fails, A's updates and logs persist
                        // while B and C are untouched.
                        ReturnStockMSDalobj.ReturnStockLog(itemList);
                        ReturnStockMSDalobj.StockOutLog(outLogList);
                    }
                }
                return Json(new { type = "success", msg = "" });
            }
            catch (Exception e)
            {
                // The full exception text, including the stack trace, is sent back in msg.
                return Json(new { type = "fail", msg = e.ToString() });
            }
        }

        [Route("api/ReturnStock/QueryPallet")]
        [HttpPost]
        public IHttpActionResult QueryPallet(dynamic para)
        {
            string lot = Convert.ToString(para.lot);
            string type = Convert.ToString(para.lottype);
            // Only lottype "pallet" selects the pallet lookup. Any other value queries by
            // container.
            IEnumerable<object> query =type == "pallet" ? ReturnStockMSDalobj.QueryStockInfoByPallet(lot) : ReturnStockMSDalobj.QueryStockInfoByContainer(lot);
            return Json(query);
        }

        [Route("api/ReturnStock/QueryLocationInfo")]
        [HttpPost]
        public IHttpActionResult QueryLocationInfo(dynamic para)
        {
            int stocklocation = Convert.ToInt16(para.stocklocation);
            IEnumerable<object> query = ReturnStockMSDalobj.QueryLocationInfo(stocklocation);
            return Json(query);
        }

        [Route("api/ReturnStock/MoveStockPallet")]
        [HttpPost]
        public IHttpActionResult MoveStockPallet(dynamic para)
        {
            int newl = Convert.ToInt16(para.newlocation);
            // "oldcondictions" is expected to be a JSON array of objects. Each object needs
            // "storagelocationconditionid" as an integer and "palletno".
            IEnumerable<object> oldL = para.oldcondictions;
            // First pass: validate every entry against the new location. Nothing moves if any
            // entry fails, and the message is prefixed with that pallet number.
            foreach (JObject i in oldL)
            {
                JToken olds = i.GetValue("storagelocationconditionid");
                JToken palletno = i.GetValue("palletno");
                string res = ReturnStockMSDalobj.CheckOldLocationMoveToNewLocation((int)olds, newl);
                if (res != "success")
                {
                    return Json(new { type = "fail", msg = palletno + ":" + res });
                }
            }
            // Second pass: runs only after all checks returned "success".
            foreach (JObject i in oldL)
            {
                JToken olds = i.GetValue("storagelocationconditionid");
                JToken palletno = i.GetValue("palletno");
                ReturnStockMSDalobj.MovePallet(palletno.ToString(), newl);
            }
            return Json(new { type = "success", msg = "" });
        }

        [Route("api/ReturnStock/MoveStockContainer")]
        [HttpPost]
        public IHttpActionResult MoveContainer(dynamic para)
        {
            int newl = Convert.ToInt16(para.newlocation);
            IEnumerable<object> oldL = para.oldcondictions;
            // Same two-pass scheme as MoveStockPallet, keyed by "container" instead of pallet
            // number.
            foreach (JObject i in oldL)
            {
                JToken olds = i.GetValue("storagelocationconditionid");
                string container = i.GetValue("container").ToString();
                string res = ReturnStockMSDalobj.CheckOldLocationMoveToNewLocation((int)olds, newl);
                if (res != "success")
                {
                    return Json(new { type = "fail", msg = container + ":" + res });
                }
            }
            // Containers are moved only after every entry has passed the location check.
            foreach (JObject i in oldL)
            {
                JToken olds = i.GetValue("storagelocationconditionid");
                string container = i.GetValue("container").ToString();
                ReturnStockMSDalobj.MoveContainer(container, newl);
            }
            return Json(new { type = "success", msg = "" });
        }
    }
}
