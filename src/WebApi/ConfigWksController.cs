/*
 * Exposes one POST endpoint that passes the body's area_code to ConfigWksDal.ConfigWks and returns
 * the resulting list as JSON.
 */
using Warehouse.DAL;
using Warehouse.DAL.Report;
using System.Collections.Generic;
using System.Web.Http;


namespace Warehouse.WebApi
{
    //FWH
   public class ConfigWksController : ApiController
    {
        ConfigWksDal  DT = new ConfigWksDal();
        [Route("api/ConfigWks/ConfigWks")]
        [HttpPost]
        /// <summary>
        /// FWH上传参数查询
        /// </summary>
        /// <param name="para"></param>
        /// <returns></returns>
        public IHttpActionResult QueryInfo(dynamic para)
        {
            // area_code is forwarded as read, with no checks in this controller.
            string area_code = para.area_code;
            List<dynamic> lst = DT.ConfigWks(area_code);

            return Json(lst);
        }

   
    }
}
