/*
 * Exposes two POST endpoints that read locationname and name from the JSON body and pass them to
 * the same InventoryJYDal instance, returning its result as JSON; QueryInfo calls InventoryJY and
 * Detailed calls InventoryDetailedJY.
 */
using System.Net.Http;
using System.Web;
using System.Web.Http;
using Warehouse.DAL.Report;

namespace Warehouse.WebApi
{
    public class InventoryJYController : ApiController
    {
        /// <summary>
        /// Shared by both actions; each one passes locationname first and name second.
        /// </summary>
        InventoryJYDal DT = new InventoryJYDal();
        [Route("api/InventoryJYReport/InventoryJYReports")]
        [HttpPost]
        public IHttpActionResult QueryInfo(dynamic para)
        {
            string locationname = para.locationname;
            string name = para.name;
            var data = DT.InventoryJY(locationname, name);

            return Json(data);
        }

        /// <summary>
        /// 查询库存详细明细
        /// </summary>
        /// <param name="para"></param>
        /// <returns></returns>
        [Route("api/InventoryJYReport/InventoryDetailed")]
        [HttpPost]
        public IHttpActionResult Detailed(dynamic para)
        {
            string locationname = para.locationname;
            string name = para.name;
            var data = DT.InventoryDetailedJY(locationname, name);

            return Json(data);
        }
    }
}
