/*
 * Exposes a POST endpoint that reads a date range, a sale order and a work order from a dynamic
 * request body. It passes them to the repair query and returns the rows as JSON.
 */
using System.Web.Http;
using Warehouse.DAL.Report;
using Warehouse.Models;
using System.Collections.Generic;

namespace Warehouse.WebApi.QCReport
{
    public class RepairController : ApiController
    {
        private RepairDal DT = new RepairDal();

        /// <summary>
        /// 返修查询
        /// </summary>
        /// <param name="para"></param>
        /// <returns></returns>
        [Route("api/Repair/Repair"), HttpPost]
        public IHttpActionResult Repair(dynamic para)
        {
            string timeBt = para.bt;
            string timeEt = para.et;
            string sale_order = para.sale_order;
            // The body key is lowercase workorder, and sale_order keeps its underscore.
            string workOrder = para.workorder;
            List<object> b = DT.Repair(timeBt, timeEt, sale_order, workOrder);
            return Json(b);
        }
    }
}
