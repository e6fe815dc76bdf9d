/*
 * Serves pop-out detail and production queries. Each method opens its own mesModel context, gets
 * SQL text and parameters, runs them through DynamicListFromSql and returns the rows as a list.
 * Popoutdata is the only method that picks between two query sources, a stored procedure or
 * ReportDal. The four Produinc methods differ only in which ReportDal builder they call and
 * whether they pass wksid and worktime.
 */
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Web.UI;
using Dapper;
using Warehouse.Models.mesModel;
using SelvaNor.DAL;
using System.Web.Http;

namespace Warehouse.DAL.Report
{
    public class PopoutdataDal : ApiController
    {
        /// <summary>
        /// When field is "bz", a stored procedure call is built by hand. Any other field value,
        /// including null, goes to ReportDal.PopoutDataSql together with workshop and work order.
        /// </summary>
        public List<object> Popoutdata(string workshop, string workorder, string field)
        {
            using (var mm = new mesModel())
            {
                string sql = string.Empty;
                Dictionary<string, object> param = null;
                ReportDal rd = new ReportDal();
                if (field == "bz")
                {
                    // The exec text binds the procedure's @v_workorder and @v_area_code arguments
                    // to @workorder and @workshop, so the dictionary keys below must keep those
                    // two names. Null inputs are sent as empty strings.
                    sql = "exec [wh].[dbo].[sp_wo_BatchRate_zx] ";
                    sql += " @v_workorder=@workorder";
                    sql += " ,@v_area_code=@workshop";
                    param = new Dictionary<string, object>
                    {
                        {"workorder", workorder ?? string.Empty},
                        {"workshop", workshop ?? string.Empty}
                    };
                }
                else
                {
                    // In this branch both the SQL text and the parameters come from the same
                    // ReportDal instance, with Param read after the builder call.
                    sql = rd.PopoutDataSql(workshop, workorder, field);
                    param = rd.Param;
                }

                var results = mm.DynamicListFromSql(sql, param);
                return results.ToList();
            }
        }


        /// <summary>
        /// Produinc and Produinc2 pass worktime to their builders, while the variants ending in new
        /// take the same inputs without it.
        /// </summary>
        public List<object> Produinc(string workshop, string workorder,string saleorder,string station, string bt, string et, string field, string worktime)
        {
            using (var mm = new mesModel())
            {
                string sql = string.Empty;
                ReportDal rd = new ReportDal();
                sql = rd.ProduincSql(workshop, workorder,   saleorder, station, bt, et, field , worktime);

                var results = mm.DynamicListFromSql(sql, rd.Param);
                return results.ToList();
            }
        }
        public List<object> Produincnew(string workshop, string workorder, string saleorder, string station, string bt, string et, string field)
        {
            using (var mm = new mesModel())
            {
                string sql = string.Empty;
                ReportDal rd = new ReportDal();
                sql = rd.ProduincSqlnew(workshop, workorder, saleorder, station, bt, et, field);

                var results = mm.DynamicListFromSql(sql, rd.Param);
                return results.ToList();
            }
        }

        /// <summary>
        /// Adds wksid to the Produinc inputs and calls ProduincSql2 instead of ProduincSql.
        /// </summary>
        public List<object> Produinc2(string workshop, string workorder, string saleorder, string station, string wksid, string bt, string et, string field, string worktime)
        {
            using (var mm = new mesModel())
            {
                string sql = string.Empty;
                ReportDal rd = new ReportDal();
                sql = rd.ProduincSql2(workshop, workorder, saleorder, station, wksid, bt, et, field, worktime);

                var results = mm.DynamicListFromSql(sql, rd.Param);
                return results.ToList();
            }
        }

        public List<object> Produinc2new(string workshop, string workorder, string saleorder, string station, string wksid, string bt, string et, string field)
        {
            using (var mm = new mesModel())
            {
                string sql = string.Empty;
                ReportDal rd = new ReportDal();
                sql = rd.ProduincSql2new(workshop, workorder, saleorder, station, wksid, bt, et, field);

                var results = mm.DynamicListFromSql(sql, rd.Param);
                return results.ToList();
            }
        }

    }


}
