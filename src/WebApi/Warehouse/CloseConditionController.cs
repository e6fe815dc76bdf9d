/*
 * Exposes HTTP POST endpoints that read and write two condition records, LCL and PUT, through one
 * shared data-layer object. Update endpoints stamp each submitted record with the current time and
 * the caller's userid cookie before handing it to the data layer. SearchInfo returns both records
 * side by side. SearchConsolidationInfo and SearchStorageInfo flatten each record into key/flag
 * pairs telling whether a field is filled, and UpdateLCLInfoNew goes the other way, turning a list
 * of selected keys into an LCL record whose chosen fields hold fixed control names.
 */
using NPOI.HSSF.Util;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web.Http;
using System.Web.Mvc.Filters;
using Warehouse.DAL.CloseCondition;
using Warehouse.WebApi.Model;

namespace Warehouse.WebApi.Warehouse
{
    /// <summary>
    /// 关态设定设置保存确认状态控制层
    /// </summary>
    [RoutePrefix("api/CloseCondition")]
    public class CloseConditionController : BaseController
    {
        /// <summary>
        /// Created with each controller instance; every action sends its reads and writes through
        /// this one object.
        /// </summary>
        CloseConditionDal DT = new CloseConditionDal();

        /// <summary>
        /// 更新条件
        /// </summary>
        /// <param name="para"></param>
        /// <returns></returns>
        [Route("UpdateCondition")]
        [HttpPost]
        public IHttpActionResult UpdateCondition(dynamic para)

        {
            //参数
            DateTime t = DateTime.Now;
            // LCLcondition and PUTcondition are bound as dynamic members, so a body without them
            // fails only at runtime.
            dynamic model1 = para.LCLcondition;
            // Both records get the same timestamp t, so one call's LCL and PUT rows carry
            // identical times.
            model1.createtime = t;
            // The request must carry a userid cookie, since its Value is read directly and stored
            // as the operator.
            model1.operatorr = System.Web.HttpContext.Current.Request.Cookies["userid"].Value;
            // LCL is written before PUT, so if the PUT update throws, the LCL change has already
            // been passed on.
            DT.UpdateLCLCondition(model1);
            dynamic model2 = para.PUTcondition;
            model2.createtime = t;
            model2.operatorr = System.Web.HttpContext.Current.Request.Cookies["userid"].Value;
            DT.UpdatePUTCondition(model2);
            return Json(new
            {
                data = "success"
            });
        }

        /// <summary>
        /// 查询条件
        /// </summary>
        /// <param name="para"></param>
        /// <returns></returns>
        [Route("SearchInfo")]
        [HttpPost]
        public IHttpActionResult SearchInfo(dynamic para)

        {
            // Both records are fetched in one call and returned as dataL and dataP for a single
            // screen load.
            var resultL = DT.SearchLCLInfo();
            var resultP = DT.SearchPUTInfo();

            return Json(new
            {
                msg = "success",
                dataL = resultL,
                dataP = resultP
            });
        }


        /// <summary>
        /// KG查询LCL信息
        /// </summary>
        /// <returns></returns>
        [HttpPost]
        [Route("SearchConsolidationInfo")]
        public IHttpActionResult SearchConsolidationInfo()
        {
            try
            {
                var oldList = DT.SearchLCLInfo();
                var keyList = new List<object>();

                // Each record adds seven entries in fixed order, so one record gives seven pairs
                // and an empty result gives an empty data list.
                oldList.ForEach(x =>
                {
                    // value is true only when the field is neither null nor an empty string.
                    keyList.Add(new { key = "功率", value = !string.IsNullOrEmpty(x.power_grade) });
                    keyList.Add(new { key = "电流", value = !string.IsNullOrEmpty(x.current_grade) });
                    keyList.Add(new { key = "颜色", value = !string.IsNullOrEmpty(x.color) });
                    keyList.Add(new { key = "最终等级", value = !string.IsNullOrEmpty(x.final_grade) });
                    keyList.Add(new { key = "电池数量", value = !string.IsNullOrEmpty(x.cellqty) });
                    keyList.Add(new { key = "晶体类型", value = !string.IsNullOrEmpty(x.bartype) });
                    keyList.Add(new { key = "组件规格", value = !string.IsNullOrEmpty(x.module_spec) });

                });
                return Success(new
                {
                    data = keyList,
                });
            }
            catch (Exception ex)
            {

            }
            // Reached only when the try block throws; the exception is dropped and a fixed failure
            // message is returned.
            return Failure("获取失败");
        }


        /// <summary>
        /// KG查询PUT信息
        /// </summary>
        /// <returns></returns>
        [HttpPost]
        [Route("SearchStorageInfo")]
        public IHttpActionResult SearchStorageInfo()
        {
            try
            {
                var oldList = DT.SearchPUTInfo();
                var keyList = new List<object>();

                // Same flattening as SearchConsolidationInfo, applied to the PUT records.
                oldList.ForEach(x =>
                {
                    keyList.Add(new { key = "功率", value = !string.IsNullOrEmpty(x.power_grade) });
                    keyList.Add(new { key = "电流", value = !string.IsNullOrEmpty(x.current_grade) });
                    keyList.Add(new { key = "颜色", value = !string.IsNullOrEmpty(x.color) });
                    keyList.Add(new { key = "最终等级", value = !string.IsNullOrEmpty(x.final_grade) });
                    keyList.Add(new { key = "电池数量", value = !string.IsNullOrEmpty(x.cellqty) });
                    keyList.Add(new { key = "晶体类型", value = !string.IsNullOrEmpty(x.bartype) });
                    keyList.Add(new { key = "组件规格", value = !string.IsNullOrEmpty(x.module_spec) });

                });
                return Success(new
                {
                    data = keyList,
                });
            }
            catch (Exception ex)
            {

            }
            // Reached only when the try block throws.
            return Failure("获取失败");
        }

        /// <summary>
        /// 设置LCL界面KG更新
        /// </summary>
        /// <param name="para"></param>
        /// <returns></returns>
        [Route("UpdateLCLInfo")]
        [HttpPost]
        public IHttpActionResult UpdateLCLInfo(dynamic para)

        {
            //参数
            DateTime t = DateTime.Now;
            dynamic model1 = para.LCLcondition;
            model1.createtime = t;
            model1.operatorr = System.Web.HttpContext.Current.Request.Cookies["userid"].Value;
            DT.UpdateLCLCondition(model1);
            return Json(new
            {
                data = "success"
            });
        }

        /// <summary>
        /// Builds the LCL record from a list of selected labels instead of taking field values from
        /// the request body.
        /// </summary>
        [HttpPost]
        [Route("UpdateLCLInfoNew")]
        public IHttpActionResult UpdateLCLInfoNew(UpdateKgModel model)
        {

            try
            {
                dynamic cdi = new System.Dynamic.ExpandoObject();
                // The chained assignment starts all seven fields as "", so any label not selected
                // is saved empty and later reported as false by the search endpoints.
                cdi.powerGrade = cdi.currentGrade = cdi.color = cdi.cellQty = cdi.barType = cdi.moduleSpec = cdi.finalGrade = "";
                // A null SelectKg makes ToList throw, which the catch turns into a failure
                // response.
                var list = model.SelectKg.ToList();
                // Matching is exact string equality; for example, SelectKg ["功率","颜色"] sets
                // powerGrade to "cbxPowerL" and color to "cbxColorL" and leaves the other five
                // fields "".
                if (list.Contains("功率")){
                    cdi.powerGrade = "cbxPowerL";
                }

                if (list.Contains("电流"))
                {
                    cdi.currentGrade = "cbxIpmL";
                }


                if (list.Contains("颜色"))
                {
                    cdi.color = "cbxColorL";
                }

                if (list.Contains("电池片数量"))
                {
                    cdi.cellQty = "cbxCellQtyL";
                }

                if (list.Contains("晶体类型"))
                {
                    cdi.barType = "cbxBarTypeL";
                }

                if (list.Contains("组件类型"))
                {
                    cdi.moduleSpec = "cbxModuleSpecL";
                }

                if (list.Contains("最终等级"))
                {
                    cdi.finalGrade = "cbxFinalGradeL";
                }

               
                cdi.createtime = DateTime.Now;
                cdi.operatorr = System.Web.HttpContext.Current.Request.Cookies["userid"].Value;
                // The finished record goes through the same data-layer call that UpdateCondition
                // and UpdateLCLInfo use.
                DT.UpdateLCLCondition(cdi);
                return Success("更新成功");
            }
            catch (Exception ex)
            {

            }
            // Any exception in the try block, including a missing userid cookie, ends here.
            return Failure("更新失败");
        }


        /// <summary>
        /// 设置PUT界面KG更新
        /// </summary>
        /// <param name="para"></param>
        /// <returns></returns>
        [Route("UpdatePUTInfo")]
        [HttpPost]
        public IHttpActionResult UpdatePUTInfo(dynamic para)

        {
            //参数
            DateTime t = DateTime.Now;
            // Only the PUT record is written; the LCL record is left unchanged.
            dynamic model1 = para.PUTcondition;
            model1.createtime = t;
            model1.operatorr = System.Web.HttpContext.Current.Request.Cookies["userid"].Value;
            DT.UpdatePUTCondition(model1);

            return Json(new
            {
                data = "success"
            });
        }
    }
}
