/*
 * Exposes HTTP POST endpoints that read fields from a dynamic JSON body, pass them to one shared
 * data-access object, and return its results as JSON. The hold endpoint stamps fixed status, visit
 * type, operator, workstation and the current time onto the submitted hold info before saving it.
 * The hold and add-defect endpoints reply with a success wrapper whatever the data layer returns.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.Http;
using Newtonsoft.Json;
using Warehouse.DAL.AppDal;
namespace Warehouse.WebApi.appapi
{
    public class ModuleInfoController : ApiController
    {
        /// <summary>
        /// Each controller instance creates one data-access object, and every action uses it.
        /// </summary>
        private ModuleInfoDal DT = new ModuleInfoDal();
        //根据模组号查询信息
        [Route("api/ModuleInfo/ModuleInfo")]
        [HttpPost]
        public IHttpActionResult ModuleInfo(dynamic para)
        {
            string moduleId = para.module;
            List<Object> result = DT.ModuleInfo(moduleId);
            return Json(result);
        }
        [Route("api/ModuleInfoTwo/ModuleInfoTwo")]
        [HttpPost]
        public IHttpActionResult ModuleInfoTwo(dynamic para)
        {
            string module_no = para.module;
            List<Object> result = DT.ModuleInfoTwo(module_no);
            return Json(result);
        }
        //扣板操作
        [Route("api/holds/holds")]
        [HttpPost]
        public IHttpActionResult holds(dynamic para)
        {
            string module_no = para.holdInfo.module;
            //获取工序信息
            var res = para.holdInfo;
            //将阻焊信息存储起来
            res.serial_status = "H";
            // Server local time is used, so the client cannot set the hold time.
            res.create_time = DateTime.Now;
            res.visit_type = "H";
            res.operators = "";
            res.wks_id = "QC";//QC
            // The returned object is ignored, so "success" is sent unless this call throws.
            object result = DT.holds(module_no, res);
            return Json(new aj<String>("success"));
        }
        //大不良 查询
        [Route("api/searchBigBad/searchBigBad")]
        [HttpPost]
        public IHttpActionResult searchBigBad()
        {
            List<object> result = DT.searchBigBad();
            return Json(result);
        }
        //小不良 查询
        [Route("api/searchSmallBad/searchSmallBad")]
        [HttpPost]
        public IHttpActionResult searchSmallBad(dynamic para)
        {
            string BigBad = para.BigBad;

            // The BigBad value from the body is the only filter passed to the query.
            List<object> result = DT.searchSmallBad(BigBad);
            return Json(result);
        }
        //新增不良
        [Route("api/addBadnesss/addBadnesss")]
        [HttpPost]
        public IHttpActionResult addBadnesss(dynamic para)
        {

            //不良项信息
            var defectCodes = para.defectInfo;
            //将不良项存储起来
            object result = DT.addBadnesss(defectCodes);
            return Json(new aj<String>("success"));
        }
    }
}
