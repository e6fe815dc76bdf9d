/*
 * Exposes a POST endpoint that reads a date range, a workshop and a work order from a dynamic
 * request body. It passes them to a report data-access query and returns the resulting rows
 * serialized as JSON.
 */
using System.Web.Http;
using Warehouse.DAL.Report;
using Warehouse.Models;
using System.Collections.Generic;

namespace Warehouse.WebApi.QCReport
{
    public class FinalTestRoomDataController : ApiController
    {
        private FinalTestRoomDataDal DT = new FinalTestRoomDataDal();

        /// <summary>
        /// 成品出货质量日报
        /// </summary>
        /// <param name="para"></param>
        /// <returns></returns>
        [Route("api/FinalTestRoomDatas/FinalTestRoomDatas"), HttpPost]
        public IHttpActionResult FinalTestRoomData(dynamic para)
        {
            // The body keys are bt, et, workshop and lowercase workorder. A null body makes these
            // dynamic reads throw.
            string timeBt = para.bt;
            string timeEt = para.et;
            string workshop = para.workshop;
            string workOrder = para.workorder;

            List<object> b = DT.FinalTestRoomData(timeBt, timeEt, workshop, workOrder);
            return Json(b);
        }
    }
}
