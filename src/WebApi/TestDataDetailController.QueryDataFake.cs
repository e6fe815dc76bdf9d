/*
 * Receives a POST at the QueryDataFake route, reads nine named fields from the body, runs the data
 * layer's QueryDataFake with them and returns the result as JSON.
 */
using Dapper;
using System.Web.Http;
using Warehouse.DAL.TestDataDetail;

namespace Warehouse.WebApi
{
    public partial class TestDataDetailController : BaseController
    {

        [Route("QueryDataFake")]
        [HttpPost]
        public IHttpActionResult QueryDataFake(dynamic para)
        {
            string warehousecode = para.workshop;
            string saleorder = para.workorder;
            string serialno = para.serialno;
            string palletno = para.pallet_nbr;
            string startime = para.begintime;
            string endtime = para.endtime;
            string ordernumber = para.sale_order;
            string containerno = para.containerno;
            string checkno = para.check_nbr;

            // Arguments are positional, so this order, not the reading order above, must match the
            // data layer's parameters.
            var obj = db.QueryDataFake(serialno, saleorder, startime, endtime, warehousecode, palletno, ordernumber, containerno, checkno);
            return Json(obj);
        }
    }
}
