/*
 * Accepts a POST body with salesorder and lot, queries order information through Order.QueryInfo,
 * and returns the result serialized as JSON.
 */
using System;
using System.Net.Http;
using System.Web.Http;
using Warehouse.DAL.JKBB;

namespace Warehouse.WebApi
{
    [RoutePrefix("api/JK")]
    public class JKController : ApiController
    {
        Order od = new Order();

        //获取下单信息
        [Route("QueryInfo"), HttpPost]
        public IHttpActionResult QueryInfo(dynamic para)
        {
            // Convert.ToString turns both dynamic body values into strings before the query.
            var result = od.QueryInfo(Convert.ToString(para.salesorder), Convert.ToString(para.lot));
            return Json(result);
        }
    }                                            
}
