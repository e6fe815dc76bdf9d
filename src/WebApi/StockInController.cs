/*
 * Serves stock-in lookups over HTTP POST: the list of warehouses, the storage locations in a
 * warehouse, and the product conditions set on a location. On every call, each action reads
 * Common.DBType and sends the query to StockInMSdal when it is MSSQL, or to StockIndal otherwise,
 * so both data-access classes must offer matching queries. Actions come in pairs. One returns the
 * raw query result through Json. The other reshapes it into text/value or condition rows wrapped
 * in DataItem and returns it through Success, or returns Failure with a fixed message when
 * anything in its try block throws.
 */
using System;
using System.Collections.Generic;
using Warehouse.DAL;
using Warehouse.Code;
using System.Web.Http;
using Warehouse.DAL.StockIn;
using Warehouse.WebApi.Model;

namespace Warehouse.WebApi
{
    public partial class stockinController : BaseController
    {
        /// <summary>
        /// api/StockIn/QueryStock
        /// </summary>
        /// <returns></returns>
        [Route("api/StockIn/QueryStock")]
        [HttpPost]
        public IHttpActionResult QueryStock()
        {
            // The DAL result is returned unchanged, so the JSON shape depends on which backend
            // answered.
            if (Common.DBType == DBType.MSSQL)
            {
                var model = StockInMSdal.QueryStock();
                return Json(model);
            }
            else
            {
                var model = StockIndal.QueryStock();
                return Json(model);
            }
        }
        /// <summary>
        /// 获取全部仓库
        /// </summary>
        /// <returns></returns>
        [HttpPost]
        [Route("api/StockIn/GetAllStock")]
        public IHttpActionResult GetAllStock()
        {
            try
            {
                List<object> list = new List<object>();
                // The first entry has an empty value, so a dropdown bound to this list starts with
                // no warehouse chosen; for example, two warehouses give a list of three entries.
                list.Add(new { text = "选择仓库", value = "" });
                if (Common.DBType == DBType.MSSQL)
                {
                    var model = StockInMSdal.QueryStock();
                    // The MSSQL result exposes lowercase name/id while the other backend exposes
                    // Name/ID, and both are mapped to the same text/value pair.
                    model.ForEach(x => { list.Add(new { text = x.name, value = x.id }); });
                }
                else
                {
                    var model = StockIndal.QueryStock();
                    model.ForEach(x => { list.Add(new { text = x.Name, value = x.ID }); });
                }
                return Success(new DataItem<List<object>>(list));
            }
            catch (Exception ex)
            {

            }

            // This line is reached only when the query or the mapping threw, because the success
            // path returns inside the try block.
            return Failure("获取仓库失败");
        }
        /// <summary>
        /// 根据仓库获取对应的库位
        /// </summary>
        /// <param name="para">前端传过来的json参数</param>
        /// <returns></returns>
        [Route("api/StockIn/QueryLocationByStock")]
        [HttpPost]
        public IHttpActionResult GetStockLocation(dynamic para)
        {
            // stockid is read by name from the dynamic JSON body and converted to int; this action
            // has no try block, so a conversion error leaves the action as an exception.
            int stockId = Convert.ToInt32(para.stockid);
            if (Common.DBType == DBType.MSSQL)
            {
                var model = StockInMSdal.QueryLocationByStock(stockId);
                return Json(model);
            }
            else
            {
                var model = StockIndal.QueryLocationByStock(stockId);
                return Json(model);
            }
        }
        /// <summary>
        /// 根据仓库获取对应的库位
        /// </summary>
        /// <returns></returns>
        [HttpPost]
        [Route("api/StockIn/GetLocationByStock")]
        public IHttpActionResult GetStockLocation(SearchStockLocationModel model)
        {
            try
            {
                List<object> list = new List<object>();
                // Same leading empty-value entry as the warehouse list, so a location dropdown
                // also starts unselected.
                list.Add(new { text = "选择库位", value = "" });
                if (Common.DBType == DBType.MSSQL)
                {
                    // Both backends expose locationname and id here, so the two branches build
                    // identical entries.
                    var location = StockInMSdal.QueryLocationByStock(model.StockId);
                    location.ForEach(x =>
                    {
                        list.Add(new
                        {
                            text = x.locationname,
                            value = x.id
                        });
                    });
                }
                else
                {
                    var location = StockIndal.QueryLocationByStock(model.StockId);
                    location.ForEach(x =>
                    {
                        list.Add(new
                        {
                            text = x.locationname,
                            value = x.id
                        });
                    });
                }
                return Success(new DataItem<List<object>>(list));
            }
            catch (Exception ex)
            {
            }
            return Failure("库位获取失败");
        }
        /// <summary>
        /// 根据库位，获取对应的产品条件
        /// </summary>
        /// <param name="para">前端传过来的json参数，包含库位</param>
        /// <returns></returns>
        [Route("api/StockIn/QueryLocationCondiction")]
        [HttpPost]
        public IHttpActionResult QueryLocationCondiction(dynamic para)
        {
            // locationid is read from the dynamic body in the same way, with no try block around
            // it.
            int locationId = Convert.ToInt32(para.locationid);
            if (Common.DBType == DBType.MSSQL)
            {
                // The MSSQL path calls QueryLocationCondictionValue while the other path calls
                // QueryLocationCondiction, and the raw result is returned as is.
                var model = StockInMSdal.QueryLocationCondictionValue(locationId);
                return Json(model);
            }
            else
            {
                var model = StockIndal.QueryLocationCondiction(locationId);
                return Json(model);
            }
        }
        /// <summary>
        /// 根据LocationId查询库位产品条件
        /// </summary>
        /// <param name="model"></param>
        /// <returns></returns>
        [HttpPost]
        [Route("api/StockIn/GetLocationCondiction")]
        public IHttpActionResult GetLocationCondiction(SearchConditionModel model)
        {
            try
            {
                List<object> result = new List<object>();
                if (Common.DBType == DBType.MSSQL)
                {
                    // The result is held as dynamic, so member names are resolved at run time; if
                    // the query returns nothing or a field is absent, the access throws and the
                    // catch leads to the failure response.
                    dynamic condition = StockInMSdal.QueryLocationCondictionValue(model.LocationId);
                    // Each field is converted to a string and renamed for the client, for example
                    // powergrade becomes GreenPowerGrade and modulespec becomes SectionalStandard.
                    result.Add(new
                    {
                        GreenPowerGrade = condition.powergrade.ToString(),
                        IndependentGradeNum = condition.igrade.ToString(),
                        ColorGrade = condition.color.ToString(),
                        GreenFinalGrade = condition.finalgrade.ToString(),
                        StringQty = condition.cellqty.ToString(),
                        BarType = condition.bartype.ToString(),
                        SectionalStandard = condition.modulespec.ToString()
                    });
                }
                else
                {
                    // The other backend's result must carry the same lowercase field names for
                    // this mapping to match the MSSQL branch.
                    var condition = StockIndal.QueryLocationCondiction(model.LocationId);
                    result.Add(new
                    {
                        GreenPowerGrade = condition.powergrade.ToString(),
                        IndependentGradeNum = condition.igrade.ToString(),
                        ColorGrade = condition.color.ToString(),
                        GreenFinalGrade = condition.finalgrade.ToString(),
                        StringQty = condition.cellqty.ToString(),
                        BarType = condition.bartype.ToString(),
                        SectionalStandard = condition.modulespec.ToString()
                    });

                }
                // The list always holds exactly one condition object, wrapped in DataItem like the
                // other lookup lists.
                return Success(new DataItem<List<object>>(result));
            }
            catch (Exception ex)
            {
            }
            return Failure("获取数据异常");
        }
    }
}
