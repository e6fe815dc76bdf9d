/*
 * Serves a POST route that passes five string fields from the request body to StoreIssue and
 * returns its rows as JSON.
 */
using System.Collections.Generic;
using System.Web;
using Warehouse.DAL.Report;
using System.Web.Http;

namespace Warehouse.WebApi
{
    public class StoreIssueController : System.Web.Http.ApiController
    {
        /// <summary>
        /// Web API builds a new controller per request, so this DAL object is not shared across
        /// calls.
        /// </summary>
        StoreIssueDAL DT = new StoreIssueDAL();

        [System.Web.Http.Route("api/StoreIssue/StoreIssue")]
        [System.Web.Http.HttpPost]

        public System.Web.Http.IHttpActionResult Repair(dynamic para)
        {
            string bt = para.bt;
            string et = para.et;
            string part_nbr = para.part_nbr;
            string workorder = para.workorder;
            string lot_nbr = para.lot_nbr;


            List<object> data = DT.StoreIssue(bt, et, part_nbr, workorder, lot_nbr);

            return Json(data);
        }
    }
}
