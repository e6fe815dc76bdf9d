/*
 * Reads the date range, name, location and sales order from the posted JSON body and returns the
 * matching received-and-deposit rows as JSON.
 */
using System.Collections.Generic;
using System.Net.Http;
using System.Web.Http;
using Warehouse.DAL.Report;

namespace Warehouse.WebApi
{
    public class ReceivedAndDepositController :ApiController
    {
        ReceivedAndDepositDAL DT = new ReceivedAndDepositDAL();

        [Route("api/ReceivedAndDeposit/ReceivedAndDeposit")]
        [HttpPost]
        public IHttpActionResult QueryInfo(dynamic para)
        {
            string et = para.et;
            string bt = para.bt;
            string name = para.name;
            string locationName = para.locationname;
            string sale_order = para.sale_order;

            // Note the argument order: bt is passed before et, the reverse of the order in which
            // they are read above.
            List<object> ReceivedAndDeposits = DT.ReceivedAndDeposit( bt,et,name, locationName,sale_order);

            return Json(ReceivedAndDeposits);
        }
    }
}
