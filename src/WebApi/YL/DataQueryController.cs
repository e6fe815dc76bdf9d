/*
 * Accepts a posted body with wo, bt, et and text fields, turns text into a quoted, comma-separated
 * list and returns the rows DataQueryDal.Query yields for them as JSON.
 */
using Warehouse.DAL.YL;
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Dynamic;
using System.Net.Http;
using System.Web.Http;

namespace Warehouse.WebApi.YL
{
    public class DataQueryController : ApiController
    {
        private DataQueryDal DT = new DataQueryDal();


        [Route("api/DataQuery/DataQuery")]
        [HttpPost]
        public IHttpActionResult Dataquery(dynamic para)
        {

            string wo = para.wo;
            string bt = para.bt;
            string et = para.et;
            string text = para.text;
            var rc = "";
            if (text=="")
            {
                rc = "";
            }
            else
            {
                string s = System.Text.RegularExpressions.Regex.Replace(text.Replace("'", "''"), @"\s", " ");
                // Each space becomes a quote-comma-quote break, so text "A1 B2" yields 'A1','B2',
                // and the doubled single quotes keep O'K inside its own quotes as 'O''K'.
                rc = "'" + s.Replace(" ", "','") + "'";
            }
            List<object> list = this.DT.Query(wo, bt, et,rc);
            return this.Json(list);

        }
    }
}
