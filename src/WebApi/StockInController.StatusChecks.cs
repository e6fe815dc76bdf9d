/*
 * Exposes three POST endpoints that each read one string from a dynamic JSON body, pass it to a
 * matching StockInMSDal query, and return the resulting list as JSON.
 */
using System.Net.Http;
using System.Web.Http;
using System.Collections.Generic;
using Warehouse.DAL.StockIn;
using Warehouse.DAL.LCL;
using Warehouse.Models;
using System.Data.Entity.Infrastructure;
using System.Data.Entity.Validation;

namespace Warehouse.WebApi
{
    public partial class stockinController : BaseController
    {
        private whModel db = new whModel();
        /// <summary>
        /// Each controller instance creates its own data-access object, and all three actions below
        /// query through it.
        /// </summary>
        private StockInMSDal StockInMSdal = new StockInMSDal();
        private StockInDal StockIndal = new StockInDal();
        private LCLMSDal LCLMSDalObj = new LCLMSDal();

        /// <summary>
        /// Clients call the route path, not the method name DetainContainerno.
        /// </summary>
        [Route("api/StockIn/judgeContainerStatus")]
        [HttpPost]
        public IHttpActionResult DetainContainerno(dynamic para)
        {
            string container = para.container;
            List<object> list = StockInMSdal.judgeContainerStatus(container);
            return Json<List<object>>(list);
        }

        [Route("api/StockIn/judgePalletStatus")]
        [HttpPost]
        public IHttpActionResult DetainPallet(dynamic para)
        {
            string palletno = para.palletno;
            List<object> list = StockInMSdal.judgePalletStatus(palletno);
            return Json<List<object>>(list);
        }

        [Route("api/StockIn/serialInfo")]
        [HttpPost]
        public IHttpActionResult serialInfo(dynamic para)
        {
            // Reads the same palletno key as judgePalletStatus, but runs a different query.
            string palletno = para.palletno;
            List<object> list = StockInMSdal.serialInfo(palletno);
            return Json<List<object>>(list);
        }
    }
}
