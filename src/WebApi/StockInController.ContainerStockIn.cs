/*
 * Two POST endpoints read fields from a dynamic JSON body and answer with JSON. Container stock-in
 * hands the container and location to the data layer, which returns its results through ref
 * arguments; the pallet query turns any exception into an error object.
 */
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Web.Http;
using Warehouse.Models;
using Warehouse.DAL;
using Warehouse.DAL.StockIn;
using System.Web;
using Warehouse.Models.whMS;
using Dapper;

namespace Warehouse.WebApi
{
    public partial class stockinController : BaseController
    {

        #region 托盤上架

        [Route("api/StockIn/ContainerStockIn")]
        [HttpPost]
        public IHttpActionResult ContainerStockIn(dynamic para)
        {
            string container = para.container.ToString();
            int location = para.location;
            Models.whMS.tlocationcondition normalloc = new Models.whMS.tlocationcondition();
            List<dynamic> inJsonArray = new List<dynamic>();
            // Both ref targets start empty, so the reply still carries them if the data layer
            // leaves them untouched.
            ReturnMsg rm = StockInMSdal.ContainerStockIn(container,location,ref normalloc,ref inJsonArray);

            return Json(new { res = rm.res, msg = rm.msg, normalloc = normalloc, inJsonArray = inJsonArray });
        }

        #endregion

        #region 查詢貨架空托盘

        [Route("api/StockIn/QueryLocationPalletCanUsed")]
        [HttpPost]
        public IHttpActionResult QueryLocationPalletCanUsed(dynamic para)
        {
            try
            {
                string palletfullno = para.palletno.ToString();
                return Json(LocationPalletCanUsed(palletfullno));
            }
            catch (Exception ex)
            {
                // Failures still come back as a normal JSON reply, so callers must check res
                // rather than the HTTP status.
                return Json(new { res = "error", msg = ex.Message });
            }
        }
        #endregion
    }
}
