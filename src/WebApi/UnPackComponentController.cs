/*
 * Serves the disassembly report: a POST body supplies sale order, work order and workshop filters,
 * which go to the data layer, and the resulting rows are returned as JSON.
 */
using Newtonsoft.Json;
using System.Collections.Generic;
using System.Web;
using System.Web.Http;
using System.Web.Http.Description;
using Warehouse.DAL.Report;

namespace Warehouse.WebApi
{
    /// <summary>
    /// 拆卸报表
    /// </summary>
    public class UnPackComponentController : ApiController
    {
        private UnPackComponentDal DT = new UnPackComponentDal();

        /// <summary>
        /// 拆卸报表
        /// </summary>
        /// <param name="para">查询条件：saleorder、workorder、workshop</param>
        /// <returns></returns>
        [Route("api/UnPackComponent/UnPackComponent")]
        [HttpPost]
        public IHttpActionResult Repair(object para)
        {
            string order = ((dynamic)para).saleorder;
            string workorder = ((dynamic)para).workorder;
            string workshop = ((dynamic)para).workshop;
            // The data layer takes workshop first and sale order last, the reverse of the order
            // the fields are read.
            List<object> list = DT.UnPackComponent(workshop, workorder, order);

            return Json(list);
        }
    }
}
