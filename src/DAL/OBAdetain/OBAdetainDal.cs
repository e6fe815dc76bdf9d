/*
 * Runs pallet and container detain queries against the mesModel database and returns their rows to
 * callers. Each public method follows the same path: it opens its own mesModel context, asks an
 * OBAspotCheckDal instance for the SQL text matching the request, passes that text to
 * DynamicListFromSql with a null second argument, and copies the result into a List<Object> before
 * the context is disposed. The class keeps no state between calls, so methods can be called in any
 * order and each call is independent of the others. All query wording lives in OBAspotCheckDal,
 * and this class only executes it.
 */
using Warehouse.Models.mesModel;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;

namespace Warehouse.DAL.OBAdetain
{
    /// <summary>
    /// Has no fields, so a single instance can serve any number of calls, and creating a new one
    /// per request costs nothing beyond the object itself.
    /// </summary>
    public class OBAdetainDal
    {
        /// <summary>
        /// 未整托未封柜
        /// </summary>
        /// <returns></returns>
        public List<Object> WaitPallet()
        {
            // The context is scoped to this call and disposed when the using block ends, so no
            // connection or tracking state outlives the method.
            using (mesModel db = new mesModel())
            {
                // A fresh OBAspotCheckDal is built per call and used only to produce SQL text; the
                // query itself runs on this method's own context, not on anything the builder
                // holds.
                OBAspotCheckDal oba = new OBAspotCheckDal();
                string sql = oba.WaitPalletSql();
                // The null second argument means no separate parameter set is supplied, so every
                // value the query needs must already be inside the SQL string returned by the
                // builder.
                var list = db.DynamicListFromSql(sql, null);
                // Calling ToList inside the using block enumerates whatever DynamicListFromSql
                // returned while the context is still open, so the caller receives a complete list
                // that no longer depends on the disposed context.
                return list.ToList();
            }
        }
        /// <summary>
        /// 整托未封柜
        /// </summary>
        /// <returns></returns>
        public List<Object> HoldPallet()
        {
            using (mesModel db = new mesModel())
            {
                OBAspotCheckDal oba = new OBAspotCheckDal();
                string sql = oba.HoldPalletSql();
                var list = db.DynamicListFromSql(sql, null);
                return list.ToList();
            }
        }
        /// <summary>
        /// Pallet扣停
        /// </summary>
        /// <returns></returns>
        public List<Object> PallerDetain(string PalletLOT, string ContainerLOT, string Status)
        {
            using (mesModel db = new mesModel())
            {
                OBAspotCheckDal oba = new OBAspotCheckDal();
                // PalletLOT, ContainerLOT and Status are forwarded unchanged; this method neither
                // checks them for null or empty nor alters them, leaving that to the builder.
                string sql = oba.PalletDetainSql(PalletLOT, ContainerLOT, Status);
                var list = db.DynamicListFromSql(sql, null);
                return list.ToList();
            }
        }
        /// <summary>
        /// 拆柜
        /// </summary>
        /// <param name="PalletLOT"></param>
        /// <param name="ContainerLOT"></param>
        /// <returns></returns>
        public List<Object> IfContainer(string PalletLOT, string ContainerLOT)
        {
            using (mesModel db = new mesModel())
            {
                OBAspotCheckDal oba = new OBAspotCheckDal();
                // Works exactly like PallerDetain but without a status value; only the two lot
                // identifiers reach the SQL builder.
                string sql = oba.IfContainerSql(PalletLOT, ContainerLOT);
                var list = db.DynamicListFromSql(sql, null);
                return list.ToList();
            }
        }
        /// <summary>
        /// 打印TColvic
        /// </summary>
        /// <param name="PalletLOT"></param>
        /// <param name="ContainerLOT"></param>
        /// <returns></returns>
        public List<Object> IfShipment(string PalletLOT, string ContainerLOT)
        {
            using (mesModel db = new mesModel())
            {
                OBAspotCheckDal oba = new OBAspotCheckDal();
                // Shares the IfContainer signature, but gets its text from IfShipmentSql, so the
                // two return different queries for the same pair of lots.
                string sql = oba.IfShipmentSql(PalletLOT, ContainerLOT);
                var list = db.DynamicListFromSql(sql, null);
                return list.ToList();
            }
        }
        /// <summary>
        /// Pallet解扣
        /// </summary>
        /// <param name="PalletLOT"></param>
        /// <param name="ContainerLOT"></param>
        /// <param name="BeginTime"></param>
        /// <param name="EndTime"></param>
        /// <returns></returns>
        public List<Object> PallerRelease(string PalletLOT, string ContainerLOT, string BeginTime, string EndTime)
        {
            using (mesModel db = new mesModel())
            {
                OBAspotCheckDal oba = new OBAspotCheckDal();
                // BeginTime and EndTime stay strings here and are not parsed or range-checked, so
                // their format must already be one that PalletReleaseSql and the database accept.
                string sql = oba.PalletReleaseSql(PalletLOT, ContainerLOT, BeginTime, EndTime);
                var list = db.DynamicListFromSql(sql, null);
                return list.ToList();
            }
        }
        /// <summary>
        /// 扣停清单查询解扣
        /// </summary>
        /// <param name="BeginTime"></param>
        /// <param name="EndTime"></param>
        /// <returns></returns>
        public List<Object> SearchTime(string BeginTime, string EndTime)
        {
            using (mesModel db = new mesModel())
            {
                OBAspotCheckDal oba = new OBAspotCheckDal();
                // Uses only the time window, with no pallet or container filter, so the width of
                // that window alone decides how many rows come back.
                string sql = oba.SearchTimeSql(BeginTime, EndTime);
                var list = db.DynamicListFromSql(sql, null);
                return list.ToList();
            }
        }
        /// <summary>
        /// 简单查询整托扣停
        /// </summary>
        /// <param name="item"></param>
        /// <returns></returns>
        public List<Object> DetainPallet(string item)
        {
            using (mesModel db = new mesModel())
            {
                OBAspotCheckDal oba = new OBAspotCheckDal();
                string sql = oba.DetainPalletSql(item);
                var list = db.DynamicListFromSql(sql, null);
                return list.ToList();
            }
        }
        /// <summary>
        /// 单个解扣
        /// </summary>
        /// <param name="pallet"></param>
        /// <returns></returns>
        public List<Object> ReleasePallet(string pallet)
        {
            using (mesModel db = new mesModel())
            {
                OBAspotCheckDal oba = new OBAspotCheckDal();
                // Takes one pallet identifier, in contrast to PallerRelease, which takes lots and
                // a time range.
                string sql = oba.ReleasePalletSql(pallet);
                var list = db.DynamicListFromSql(sql, null);
                return list.ToList();
            }
        }
        /// <summary>
        /// 查询扣停信息
        /// </summary>
        /// <param name="item"></param>
        /// <returns></returns>
        public List<Object> searchInfo(string item)
        {
            using (mesModel db = new mesModel())
            {
                OBAspotCheckDal oba = new OBAspotCheckDal();
                string sql = oba.searchInfoSql(item);
                var list = db.DynamicListFromSql(sql, null);
                return list.ToList();
            }
        }
        /// <summary>
        /// 查询detain计数
        /// </summary>
        /// <param name="item"></param>
        /// <returns></returns>
        public List<Object> searchAmount(string item)
        {
            using (mesModel db = new mesModel())
            {
                OBAspotCheckDal oba = new OBAspotCheckDal();
                // The count comes back in the same List<Object> row shape as every other query
                // here; no number is extracted, so the caller must read it from the returned rows.
                string sql = oba.searchAmountSql(item);
                var list = db.DynamicListFromSql(sql, null);
                return list.ToList();
            }
        }
        /// <summary>
        /// rel模式查询计数
        /// </summary>
        /// <param name="item"></param>
        /// <returns></returns>
        public List<Object> searchAmountRel(string item)
        {
            using (mesModel db = new mesModel())
            {
                OBAspotCheckDal oba = new OBAspotCheckDal();
                // Same flow as searchAmount, but the text comes from searchAmountRelSql, so the
                // two can count different data for the same item.
                string sql = oba.searchAmountRelSql(item);
                var list = db.DynamicListFromSql(sql, null);
                return list.ToList();
            }
        }
        /// <summary>
        /// 插入扣停信息
        /// </summary>
        /// <param name="info"></param>
        /// <returns></returns>
        public List<Object> InsertIntoPallet(List<Object> info)
        {
            using (mesModel db = new mesModel())
            {
                OBAspotCheckDal oba = new OBAspotCheckDal();
                // The whole info list goes to the builder, which folds it into one SQL string;
                // whatever rows that statement yields are returned, so a result with no rows is
                // possible.
                string sql = oba.InsertIntoPalletSql(info);
                var list = db.DynamicListFromSql(sql, null);
                return list.ToList();
            }
        }
        /// <summary>
        /// rel模式插入
        /// </summary>
        /// <param name="info"></param>
        /// <returns></returns>
        public List<Object> InsertIntoPalletRel(List<Object> info)
        {
            using (mesModel db = new mesModel())
            {
                OBAspotCheckDal oba = new OBAspotCheckDal();
                // The rel counterpart of InsertIntoPallet, with the same input shape but a
                // different builder method and so a different target statement.
                string sql = oba.InsertIntoPalletRelSql(info);
                var list = db.DynamicListFromSql(sql, null);
                return list.ToList();
            }
        }
        /// <summary>
        /// 查询相关表单
        /// </summary>
        /// <param name="ContainerLot"></param>
        /// <returns></returns>
        public List<Object> ContainerRel(string ContainerLot)
        {
            using (mesModel db = new mesModel())
            {
                OBAspotCheckDal oba = new OBAspotCheckDal();
                // Looks up by container lot through ContainerRelSql, returning the rows as untyped
                // objects for the caller to interpret.
                string sql = oba.ContainerRelSql(ContainerLot);
                var list = db.DynamicListFromSql(sql, null);
                return list.ToList();
            }
        }
        /// <summary>
        /// 查询相关表单
        /// </summary>
        /// <param name="Containerno"></param>
        /// <returns></returns>
        public List<Object> DetainContainerno(string Containerno)
        {
            using (mesModel db = new mesModel())
            {
                OBAspotCheckDal oba = new OBAspotCheckDal();
                // Shares the summary of ContainerRel but takes a container number instead of a lot
                // and uses DetainContainernoSql, so the two methods are not interchangeable.
                string sql = oba.DetainContainernoSql(Containerno);
                var list = db.DynamicListFromSql(sql, null);
                return list.ToList();
            }
        }
    }
}
