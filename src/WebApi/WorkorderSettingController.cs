/*
 * Web API endpoints under api/WorkorderSetting that save and read grade settings through one
 * WorkorderSettingDal instance per controller. Saving replaces a work order's rows inside a
 * TransactionScope: it deletes the existing rows, then inserts each submitted item stamped with
 * the userid cookie value and one shared timestamp. The two query endpoints look up rows by power
 * group or by work order and return the DAL lists as JSON. Every action catches exceptions and
 * answers with StateCode fail and the exception text instead of an HTTP error status.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.Http;
using System.Linq.Expressions;
using System.Transactions;
using Newtonsoft.Json;
using Warehouse.DAL.WorkorderSetting;

namespace Warehouse.WebApi
{
    [RoutePrefix("api/WorkorderSetting")]
    public class WorkorderSettingController : ApiController
    {
        private WorkorderSettingDal DT = new WorkorderSettingDal();

        [Route("InsertGradePower")]
        [HttpPost]
        public IHttpActionResult InsertGradePower(dynamic para)
        {
            try
            {
                var dataInfo = para.dataInfo;
                string workorder = para.workorder;
                string originator = HttpContext.Current.Request.Cookies["userid"].Value;
                // The time is taken once, so every row written in this save has the same
                // createtime.
                DateTime createtime = System.DateTime.Now;
                // The delete and the inserts commit together only when Complete runs; an exception
                // leaves the scope without Complete, which rolls both back and keeps the old rows.
                using (var scope = new TransactionScope())
                {
                    DT.DeleteWorkSet(workorder);
                    foreach (var item in dataInfo)
                    {
                        // The item with the grade 其他 is stored with an empty finalgrade.
                        if (item.finalgrade == "其他")
                        {
                            item.finalgrade = "";
                        }
                        item.originator = originator;
                        item.createtime = createtime;
                        DT.InsertGradePower(item);
                    }
                    scope.Complete();
                }
                return Json(new { StateCode = "success" });
            }
            catch (Exception ex)
            {
                return Json(new { StateCode = "fail", Message = ex.ToString() });
            }
        }

        [Route("QueryPowerGroup")]
        [HttpPost]
        public IHttpActionResult QueryPowerGroup(dynamic para)
        {
            try
            {
                string powergroup = para.powerGroup;
                List<object> powerInfo = DT.QueryPowerGrade(powergroup);
                List<object> currentInfo = DT.QueryCurrentGrade(powergroup);

                // A successful response has no StateCode, while a failure returns StateCode and
                // Message, so callers must tell the two shapes apart.
                return Json(new { powerInfo = powerInfo, currentInfo = currentInfo });
            }
            catch (Exception ex)
            {
                return Json(new { StateCode = "fail", Message = ex.ToString() });
            }
        }
        [Route("WorkSetInfo")]
        [HttpPost]
        public IHttpActionResult QueryWorkSetInfo(dynamic para)
        {
            try
            {
                string workorder = para.workorder;
                List<object> currentInfo = DT.QueryWorkSetInfo(workorder);

                return Json(new { currentInfo = currentInfo });
            }
            catch (Exception ex)
            {
                return Json(new { StateCode = "fail", Message = ex.ToString() });
            }
        }
    }
}
