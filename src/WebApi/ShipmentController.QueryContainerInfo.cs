/*
 * Checks, on a MySQL configuration only, whether every pallet loaded into a container is ready for
 * the next step. It reads the container number from the dynamic request body and loads pallet and
 * stock rows for it through LCLMSDalobj. It returns a JSON fail object for the first row whose
 * pallet status or stock status blocks the container. If no row blocks, it returns success with
 * the whole list under data.list.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Net.Http;
using System.Web.Http;
using System.Data.SqlClient;
using System.Data.OleDb;
using MySql.Data.MySqlClient;
using Newtonsoft.Json;
using Dapper;
using Warehouse.Code;




namespace Warehouse.WebApi
{
    public partial class ShipmentController : System.Web.Http.ApiController
    {
        [Route("api/Shipment/QueryContainerInfo")]
        public System.Web.Http.IHttpActionResult QueryContainerInfo(dynamic para)
        {
            string container = Convert.ToString(para.container);
            // Only the MySQL branch does any work, and every other DBType falls through to the
            // final return.
            if (Code.Common.DBType == Code.DBOption.CommonDBType.MYSQL)
            {
                var list = LCLMSDalobj.QueryPalletinfoAndStockInfo(container);
                // An empty result is reported as a wrong container number rather than as an empty
                // container.
                if (list.Count == 0)
                {
                    return Json(new Dictionary<string, string>()
                    {
                        {"status","fail"},
                        {"message","柜号不正确"}
                    });
                }
                // Rows are checked in the order the query returns them, and the first blocking row
                // ends the request, so only one pallet is named even if several would fail.
                foreach (var obj in list)
                {
                    // The "doing" status is tested before any stock status, so a pallet that is in
                    // progress is reported that way whatever its stock status is.
                    if (obj.status.ToString() == "doing")
                    {
                        string palletno = obj.palletno.ToString();
                        return Json(new Dictionary<string, string>()
                        {
                            {"status","fail"},
                            {"message","托盘:"+palletno+"正在拼柜"}
                        });
                    }

                    // stockstatus is compared as text against "3", "1", "-1", an empty value and
                    // "2", each with its own message. A row with stockstatus "2" returns fail
                    // naming its palletno, and a row with any other value passes.
                    if (obj.stockstatus.ToString() == "3")
                    {
                        string palletno = obj.palletno.ToString();
                        return Json(new Dictionary<string, string>()
                        {
                            {"status","fail"},
                            {"message","托盘:"+palletno+"已经出货"}
                        });
                    }
                    if (obj.stockstatus.ToString() == "1")
                    {
                        string palletno = obj.palletno.ToString();
                        return Json(new Dictionary<string, string>()
                        {
                            {"status","fail"},
                            {"message","托盘:"+palletno+"是申请入库状态"}
                        });
                    }
                    if (obj.stockstatus.ToString() == "-1")
                    {
                        string palletno = obj.palletno.ToString();
                        return Json(new Dictionary<string, string>()
                        {
                            {"status","fail"},
                            {"message","托盘:"+palletno+"已经退库"}
                        });
                    }
                    if (obj.stockstatus.ToString() == "")
                    {
                        string palletno = obj.palletno.ToString();
                        return Json(new Dictionary<string, string>()
                        {
                            {"status","fail"},
                            {"message","托盘:"+palletno+"未入库"}
                        });
                    }
                    if (obj.stockstatus.ToString() == "2")
                    {
                        string palletno = obj.palletno.ToString();
                        return Json(new Dictionary<string, string>()
                        {
                            {"status","fail"},
                            {"message","托盘:"+palletno+"是入库状态"}
                        });
                    }
                }
                // The success payload carries the same list that was checked, unchanged.
                return Json(new
                {
                    status = "success",
                    message = "",
                    data = new
                    {
                        list = list
                    }
                });
            }


            // Returned for every database type other than MySQL.
            return null;
        }


    }
}
