/*
 * Handles one POST endpoint that reads shipment filters from the JSON body, turns the
 * space-separated container number text into a quoted, comma-separated list, and passes everything
 * to ShipmentsReportDal.ShipmentsReport, returning its result as JSON.
 */
using Newtonsoft.Json;
using System;
using System.Text.RegularExpressions;
using System.Web.Http;
using Warehouse.DAL.ShipmentsReportDal;

namespace Warehouse.WebApi
{
    /// <summary>
    /// 出货报告控制器
    /// </summary>
    public class ShipmentsReportController : ApiController
    {
        ShipmentsReportDal DT = new ShipmentsReportDal();

        /// <summary>
        /// 表格查询
        /// </summary>
        /// <param name="para"></param>
        /// <returns></returns>
        [Route("api/ShipmentsReport/ShipmentsReports")]
        [HttpPost]
        public IHttpActionResult QueryInfo(dynamic para)
        {
            string workorder = para.workorder;    //工单
            string workshop = para.workshop;    //车间
            string product_code = para.product_code;    //产品型号
            string behintime = para.behintime;    //开始时间
            string endtime = para.endtime;    //结束时间
            string power_grade = para.power_grade;    //功率等级
            string containerno = para.containerno;    //柜号
            string containernoRegex = string.Empty;    //正则替换后的柜号
            if (containerno != null)
            {
                // Every whitespace character becomes a single space, so tabs or newlines also
                // separate container numbers.
                containernoRegex = Regex.Replace(containerno, @"\s", " ");
                containernoRegex = containernoRegex.Replace("\\", "\\\\").Replace("'", "''");
            }
            // Each space becomes a separator: "A1 B2" gives 'A1','B2', two spaces in a row give an
            // empty '' item, and a null containerno gives ''.
            string containernos = "'" + containernoRegex.Replace(" ", "','") + "'";
            var data = DT.ShipmentsReport(behintime, endtime, workshop, product_code, power_grade, containernos, workorder);
            return Json(data);
        }
    }
}
