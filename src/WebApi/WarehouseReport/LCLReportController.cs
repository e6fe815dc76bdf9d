/*
 * Serves warehouse LCL report queries as POST endpoints that each return a JSON list of rows.
 * Every action reads named string fields from the dynamic request body and passes them to one
 * method on the shared `DT` field. Most fields go through as-is. Multi-value fields for work
 * orders and pallet numbers are first turned into a quoted, comma-separated list. These fields are
 * workorder and pallet_nbr in Tospellark, and pallet in the other three.
 */
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Web.Http;

using Warehouse.DAL.WarehouseReport;
using Warehouse.WebApi;
using MySql.Data.MySqlClient;
using Dapper;

namespace Warehouse.WebApi.WarehouseReport
{
    public class LCLReportController : ApiController
    {
        /// <summary>
        /// Each controller instance builds its own `LCLreportDal`, and every action in this class
        /// calls into it.
        /// </summary>
        private LCLreportDal DT = new LCLreportDal();
        #region Lcl入库报表
        /// <summary>
        /// Lcl入库报表
        /// </summary>
        /// <returns></returns
        [Route("api/LCLreport/LCLReport")]
        [HttpPost]
        public IHttpActionResult LCLReport(dynamic para)
        {
            string StartDateTime = (string)para.StartDateTime;
            string EndDateTime = (string)para.EndDateTime;
            string powergrade = (string)para.powergrade;

            string palletno = (string)para.palletno;
            string state = (string)para.state;
            string containerno = (string)para.containerno;
            // All six filters go through as raw strings, none quoted or escaped here. The argument
            // order must match the `DT.LCL` signature.
            List<dynamic> ds = DT.LCL(StartDateTime, EndDateTime, powergrade, palletno, state, containerno);
            return this.Json(ds);
        }
        #endregion

        #region Lcl收货报表
        /// <summary>
        /// Lcl收货报表
        /// </summary>
        /// <returns></returns
        [Route("api/LCLreport/Tobeputinstorage")]
        [HttpPost]
        public IHttpActionResult Tobeputinstorage(dynamic para)
        {
            string StartDateTime = (string)para.StartDateTime;
            string EndDateTime = (string)para.EndDateTime;
            string locationname = (string)para.locationname;

            // `type` is passed through unchanged, like the other filters in this action.
            string type = (string)para.type;

            string pallet = (string)para.pallet;
            string name = (string)para.name;
            string containerno = (string)para.containerno;
            List<dynamic> ds = DT.Tobeputinstorage(StartDateTime, EndDateTime, locationname, type, pallet, name, containerno);
            return this.Json(ds);
        }
        #endregion

        #region Lcl库存报表
        /// <summary>
        /// Lcl库存报表
        /// </summary>
        /// <returns></returns
        [Route("api/LCLreport/Tospellark")]
        [HttpPost]
        public IHttpActionResult Tospellark(dynamic para)
        {
            string StartDateTime = (string)para.StartDateTime;
            string EndDateTime = (string)para.EndDateTime;
            string workorder = (string)para.workorder;

            // Every whitespace character, newlines and tabs included, becomes a plain space, so
            // values can be split on spaces below. `Regex.Replace` throws on a null input, so the
            // request must supply `workorder`.
            workorder = System.Text.RegularExpressions.Regex.Replace(workorder, @"\s", " ");
            // Escaping runs after whitespace folding and before the quotes are added, so the
            // wrapping quotes added next are not themselves escaped.
            workorder = MySqlHelper.EscapeString(workorder);
            // Example: "W1\nW2 W3" becomes "W1 W2 W3", then "'W1','W2','W3'". Two spaces in a row
            // give an empty entry, as in "'W1','','W2'". An empty input gives "''".
            workorder = "'" + workorder.Replace(" ", "','") + "'";

            string power_grade = (string)para.power_grade;

            string pallet_nbr = (string)para.pallet_nbr;

            // Same list building as `workorder`: whitespace folded to spaces, escaped, then split
            // on spaces into quoted items.
            pallet_nbr = System.Text.RegularExpressions.Regex.Replace(pallet_nbr, @"\s", " ");
            pallet_nbr = MySqlHelper.EscapeString(pallet_nbr);
            pallet_nbr = "'" + pallet_nbr.Replace(" ", "','") + "'";

            string product_code = (string)para.product_code;

            string final_grade = (string)para.final_grade;

            string current_grade = (string)para.current_grade;
            // `workorder` and `pallet_nbr` arrive pre-quoted as lists. The grade, code and date
            // fields are still raw strings.
            List<dynamic> ds = DT.Tospellark(StartDateTime, EndDateTime, workorder, power_grade, pallet_nbr, product_code, final_grade, current_grade);
            return this.Json(ds);
        }
        #endregion

        #region 托盘仓位移动记录表（调整记录：调整库位、容器、等跨仓库）

        /// <summary>
        /// 托盘仓位移动表
        /// </summary>
        /// <returns></returns
        [Route("api/LCLreport/tmovestocklog")]
        [HttpPost]
        public IHttpActionResult tmovestocklog(dynamic para)
        {
            string StartDateTime = (string)para.StartDateTime;
            string EndDateTime = (string)para.EndDateTime;
            string workorder = (string)para.workorder;

            // The old and new location IDs go through unmodified. `workorder` is read above but
            // not passed to `DT.tmovestocklog`.
            string oldstoragelocationid = (string)para.oldstoragelocationid;

            string newstoragelocationid = (string)para.newstoragelocationid;

            string pallet = (string)para.pallet;

            // `pallet` must be present, because a null value makes `Regex.Replace` throw before
            // the query is reached.
            pallet = System.Text.RegularExpressions.Regex.Replace(pallet, @"\s", " ");
            pallet = MySqlHelper.EscapeString(pallet);
            pallet = "'" + pallet.Replace(" ", "','") + "'";
            List<dynamic> ds = DT.tmovestocklog(StartDateTime, EndDateTime, oldstoragelocationid, newstoragelocationid, pallet);
            return this.Json(ds);
        }

        /// <summary>
        /// 删除容器日志
        /// </summary>
        /// <returns></returns
        [Route("api/LCLreport/delcontainerlog")]
        [HttpPost]
        public IHttpActionResult delcontainerlog(dynamic para)
        {
            string StartDateTime = (string)para.StartDateTime;
            string EndDateTime = (string)para.EndDateTime;

            // The body field is named `container`, not `containerno` as in the other actions.
            string containerno = (string)para.container;

            string pallet = (string)para.pallet;

            pallet = System.Text.RegularExpressions.Regex.Replace(pallet, @"\s", " ");
            pallet = MySqlHelper.EscapeString(pallet);
            pallet = "'" + pallet.Replace(" ", "','") + "'";
            // Only `pallet` is converted to a quoted list. The container value and dates stay raw.
            List<dynamic> ds = DT.delcontainerlog(StartDateTime, EndDateTime, containerno, pallet);
            return this.Json(ds);
        }

        #endregion

        #region 托盘退货入库仓位移动记录表

        /// <summary>
        /// 托盘退货入库仓位移动表
        /// </summary>
        /// <returns></returns
        [Route("api/LCLreport/returnstocklog")]
        [HttpPost]
        public IHttpActionResult returnstocklog(dynamic para)
        {
            string StartDateTime = (string)para.StartDateTime;
            string EndDateTime = (string)para.EndDateTime;

            string pallet = (string)para.pallet;

            pallet = System.Text.RegularExpressions.Regex.Replace(pallet, @"\s", " ");
            pallet = MySqlHelper.EscapeString(pallet);
            // Example: "P1 P2" becomes "'P1','P2'". A single pallet "P1" becomes "'P1'".
            pallet = "'" + pallet.Replace(" ", "','") + "'";
            List<dynamic> ds = DT.returnstocklog(StartDateTime, EndDateTime, pallet);
            return this.Json(ds);
        }
        #endregion
    }
}
