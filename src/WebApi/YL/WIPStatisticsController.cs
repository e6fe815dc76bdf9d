/*
 * Exposes two POST endpoints that read string fields from a JSON body bound as dynamic, pass them
 * to one shared WIPStatisticsDal instance and return the resulting object list serialized as JSON,
 * with no checks or changes to the values.
 */
using System.Collections.Generic;
using System.Net.Http;
using System.Web.Http;
using Warehouse.DAL.YL;

namespace Warehouse.WebApi.YL
{
    /// <summary>
    ///锣印WIP统计
    /// </summary>
    public class WIPStatisticsController : ApiController
    {
        /// <summary>
        /// Created along with each controller instance and used by both actions.
        /// </summary>
        WIPStatisticsDal DT = new WIPStatisticsDal();

        /// <summary>
        /// 数据查询
        /// </summary>
        /// <param name="para"></param>
        /// <returns></returns>
        [Route("api/WIPStatistics/StationNbrAndGoing")]
        [HttpPost]
        public IHttpActionResult QueryInfo([FromBody] dynamic para)
        {
            //工单类型
            string workorder = para.workorder;
            //工序车间
            string workshop = para.workshop;
            //是否逾期
            string behintime = para.behintime;
            //下单日期-止
            string endtime = para.endtime;
            //销售单号
            string saleorder = para.saleorder;
            // The arguments are positional and their order differs from the order the body fields
            // are read, so keep this order if the method's signature changes.
            List<object> info = DT.StationNbrAndGoing(behintime, endtime, workshop, workorder, saleorder);
            return Json(info);
        }

        /// <summary>
        /// 展开
        /// </summary>
        /// <param name="para"></param>
        /// <returns></returns>
        [Route("api/WIPStatistics/Produinc")]
        [HttpPost]
        public IHttpActionResult Produinc([FromBody] dynamic para)
        {
            //工单类型
            string workorder = para.workorder;
            //工序车间
            string workshop = para.workshop;
            //销售单号
            string saleorder = para.saleorder;
            //下单日期-始
            string bt = para.bt;
            //下单日期-止
            string et = para.et;
            //字段
            string field = para.field;
            // Here the workshop comes first and the requested field last.
            List<object> info = DT.Produinc(workshop, workorder, saleorder, bt, et, field);
            // Each list item is serialized as JSON as it stands.
            return Json(info);
        }
    }
}
