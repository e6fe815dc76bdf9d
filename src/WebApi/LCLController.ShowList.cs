/*
 * Flattens one dynamic pallet row into an anonymous record whose fields are all strings, appends
 * it to the caller's list and hands that same list back.
 */
using System;
using System.Collections.Generic;
using System.Web.Http;
using System.Dynamic;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using Dapper;
using System.Transactions;
using System.Data.SqlClient;
using Warehouse.BLL;
using System.Net.Http;
using System.IO.Compression;
using System.Net.Http.Headers;
using System.Linq.Expressions;

namespace Warehouse.WebApi
{
    public partial class LCLController : BaseController
    {

        #region 组织ShowList
        /// <summary>
        /// The list passed in is modified in place and is also the return value, so callers can
        /// reuse the returned reference to build up rows across repeated calls.
        /// </summary>
        public static List<dynamic> GetShowList(List<dynamic> list, dynamic data)
        {

            try
            {
                // The object is built completely before Add runs, so if any member read or
                // ToString throws, the catch swallows it and no partial entry is added.
                list.Add(new
                {
                    container = data.container.ToString(),
                    palletno = data.pallet_nbr.ToString(),
                    powergrade = data.power_grade.ToString(),
                    igrade = data.igrade.ToString(),
                    cellqty = data.cellqty.ToString(),
                    bartype = data.bartype.ToString(),
                    modulespec = data.modulespec.ToString(),
                    finalgrade = data.final_grade.ToString(),
                    color = data.mod_color.ToString(),
                    color1 = data.mod_color.ToString(),
                    lcltime = data.lcltime.ToString()
                });
            }
            catch (Exception)
            {

            }
            return list;
        }
        #endregion
    }
}
