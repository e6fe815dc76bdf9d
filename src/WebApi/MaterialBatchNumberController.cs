/*
 * Accepts a POST body with a work order, fetches the material batch number report through
 * MaterialBatchNumberDal, and returns it as JSON.
 */
using System.Net.Http;
using System.Web.Http;
using Warehouse.DAL.Report;

namespace Warehouse.WebApi
{
    public class MaterialBatchNumberController : ApiController
    {
        MaterialBatchNumberDal DT= new MaterialBatchNumberDal();
        [Route("api/MaterialBatchNumber/MaterialBatchNumber"), HttpPost]
        //物料批号报表Api
        public IHttpActionResult Repair(dynamic para)
        {
            // Only the workorder key is read from the body.
            string workorder = para.workorder;
            var list = DT.MaterialBatchNumber(workorder);
            return Json(list);
        }


    }
}
