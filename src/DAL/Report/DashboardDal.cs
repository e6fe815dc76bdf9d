/*
 * Builds dashboard data from MySQL queries. Three methods count today's records in two-hour bands
 * of the day for a workshop, and a fourth lists the configured workshops. Each method opens its
 * own mymesModel context and runs named-parameter SQL through DynamicListFromSql. The context is
 * disposed on return, so calls share no state. The counting methods differ only in source table,
 * time column and filters, and each returns null, not an empty list, when nothing matches.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Net.Http;
using System.Web.UI;
using Dapper;
using Warehouse.Models.mesModel;
using System.Web.Http;
using Warehouse.Models.mesMysqlModel;

namespace Warehouse.DAL.Report
{
    public class DashboardDal
    {

        /// <summary>
        /// Counts modules per two-hour band from rt_modulepelresults joined to lotbasis for one
        /// workshop. For example, an ELTIME of 13:45 has HOUR 13, falls in 12&lt;=h&lt;14 and is
        /// counted under '12'.
        /// </summary>
        public List<object> QueryDataEL(string workshop)
        {
            using (var mm = new mymesModel())
            {
                // The WHERE test on SM.Workshop_ID drops result rows with no matching lotbasis
                // row, so the left join acts as an inner join here. A band with no rows yields no
                // row at all, not a zero count.
                var sql = @"     SELECT
CASE WHEN HOUR(EL.ELTIME)>=0 AND HOUR(EL.ELTIME)<2 THEN '00'
     WHEN HOUR(EL.ELTIME)>=2 AND HOUR(EL.ELTIME)<4 THEN '02'
     WHEN HOUR(EL.ELTIME)>=4 AND HOUR(EL.ELTIME)<6 THEN '04'
     WHEN HOUR(EL.ELTIME)>=6 AND HOUR(EL.ELTIME)<8 THEN '06'
     WHEN HOUR(EL.ELTIME)>=8 AND HOUR(EL.ELTIME)<10 THEN '08'
     WHEN HOUR(EL.ELTIME)>=10 AND HOUR(EL.ELTIME)<12 THEN '10'
     WHEN HOUR(EL.ELTIME)>=12 AND HOUR(EL.ELTIME)<14 THEN '12'
     WHEN HOUR(EL.ELTIME)>=14 AND HOUR(EL.ELTIME)<16 THEN '14'
     WHEN HOUR(EL.ELTIME)>=16 AND HOUR(EL.ELTIME)<18 THEN '16'
     WHEN HOUR(EL.ELTIME)>=18 AND HOUR(EL.ELTIME)<20 THEN '18'
     WHEN HOUR(EL.ELTIME)>=20 AND HOUR(EL.ELTIME)<22 THEN '20'
     WHEN HOUR(EL.ELTIME)>=22 AND HOUR(EL.ELTIME)<24 THEN '22'
END times ,
COUNT(el.MODULEID) AS qty
FROM js_mes.rt_modulepelresults EL
 left join js_mes.lotbasis SM
 ON SM.Module_ID = el.MODULEID
WHERE str_to_date(ELTIME, '%Y-%m-%d')=date_format(NOW(), '%Y-%c-%d')
 AND SM.Workshop_ID = @workshop
GROUP BY times;";
                var param = new Dictionary<string, object>
                {{"workshop", workshop}
                };
                var results = mm.DynamicListFromSql(sql, param);
                // Callers must handle null: an empty result becomes null, while a non-empty one is
                // materialized before the context is disposed.
                return results.Count() > 0 ? results.ToList() : null;
            }
        }

        /// <summary>
        /// Uses the same two-hour banding as QueryDataEL, but over TEST_DATETIME in rt_mid_flash,
        /// counting Module_ID per band for the workshop.
        /// </summary>
        public List<object> QueryDataIV(string workshop)
        {
            using (var mm = new mymesModel())
            {
                // The text after -- on the WHERE line is an SQL comment, so the active condition
                // starts on the next line. It compares TEST_DATETIME with the date string that
                // date_format builds from NOW().
                var sql = @"SELECT
CASE WHEN HOUR(IV.TEST_DATETIME) >= 0 AND HOUR(IV.TEST_DATETIME)< 2 THEN '00'
     WHEN HOUR(IV.TEST_DATETIME)>= 2 AND HOUR(IV.TEST_DATETIME)< 4 THEN '02'
     WHEN HOUR(IV.TEST_DATETIME)>= 4 AND HOUR(IV.TEST_DATETIME)< 6 THEN '04'
     WHEN HOUR(IV.TEST_DATETIME)>= 6 AND HOUR(IV.TEST_DATETIME)< 8 THEN '06'
     WHEN HOUR(IV.TEST_DATETIME)>= 8 AND HOUR(IV.TEST_DATETIME)< 10 THEN '08'
     WHEN HOUR(IV.TEST_DATETIME)>= 10 AND HOUR(IV.TEST_DATETIME)< 12 THEN '10'
     WHEN HOUR(IV.TEST_DATETIME)>= 12 AND HOUR(IV.TEST_DATETIME)< 14 THEN '12'
     WHEN HOUR(IV.TEST_DATETIME)>= 14 AND HOUR(IV.TEST_DATETIME)< 16 THEN '14'
     WHEN HOUR(IV.TEST_DATETIME)>= 16 AND HOUR(IV.TEST_DATETIME)< 18 THEN '16'
     WHEN HOUR(IV.TEST_DATETIME)>= 18 AND HOUR(IV.TEST_DATETIME)< 20 THEN '18'
     WHEN HOUR(IV.TEST_DATETIME)>= 20 AND HOUR(IV.TEST_DATETIME)< 22 THEN '20'
     WHEN HOUR(IV.TEST_DATETIME)>= 22 AND HOUR(IV.TEST_DATETIME)< 24 THEN '22'
END times,
COUNT(IV.Module_ID) AS qty
FROM js_mes.rt_mid_flash IV
left join js_mes.lotbasis SM
ON SM.Module_ID = IV.Module_ID
WHERE-- DAY(IV.TEST_DATETIME) = DAY(NOW()) AND YEAR(IV.TEST_DATETIME)= YEAR(NOW()) AND MONTH(IV.TEST_DATETIME)= MONTH(NOW())
IV.TEST_DATETIME > date_format(NOW(), '%Y-%c-%d')
AND SM.Workshop_ID = @workshop
GROUP BY times; ";
                var param = new Dictionary<string, object>
                {{"workshop", workshop}
                };
                var results = mm.DynamicListFromSql(sql, param);
                return results.Count() > 0 ? results.ToList() : null;
            }
        }

        /// <summary>
        /// Counts rows of rt_worksite_common per two-hour band of create_time, filtered by both
        /// workshop and worksite, with no join.
        /// </summary>
        public List<object> QueryData(string sitename, string workshop)
        {
            using (var mm = new mymesModel())
            {
                var sql = @"SELECT
CASE WHEN HOUR(create_time)>=0 AND HOUR(create_time)<2 THEN '00'
     WHEN HOUR(create_time)>=2 AND HOUR(create_time)<4 THEN '02'
     WHEN HOUR(create_time)>=4 AND HOUR(create_time)<6 THEN '04'
     WHEN HOUR(create_time)>=6 AND HOUR(create_time)<8 THEN '06'
     WHEN HOUR(create_time)>=8 AND HOUR(create_time)<10 THEN '08'
     WHEN HOUR(create_time)>=10 AND HOUR(create_time)<12 THEN '10'
     WHEN HOUR(create_time)>=12 AND HOUR(create_time)<14 THEN '12'
     WHEN HOUR(create_time)>=14 AND HOUR(create_time)<16 THEN '14'
     WHEN HOUR(create_time)>=16 AND HOUR(create_time)<18 THEN '16'
     WHEN HOUR(create_time)>=18 AND HOUR(create_time)<20 THEN '18'
     WHEN HOUR(create_time)>=20 AND HOUR(create_time)<22 THEN '20'
     WHEN HOUR(create_time)>=22 AND HOUR(create_time)<24 THEN '22'
END times ,
COUNT( worksite) AS qty
FROM js_mes.rt_worksite_common
WHERE create_time>date_format(NOW(), '%Y-%c-%d') -- DAY(create_time)=DAY(NOW()) AND YEAR(create_time)=YEAR(NOW()) AND MONTH(create_time)=MONTH(NOW()) 
AND workshop = @workshop and worksite=@site
GROUP BY times;";
                // The sitename argument is bound to the @site placeholder, not to a parameter of
                // its own name.
                var param = new Dictionary<string, object>
                {{"workshop", workshop}
                    ,
                    {
                        "site", sitename
                    }
                };
                var results = mm.DynamicListFromSql(sql, param);
                return results.Count() > 0 ? results.ToList() : null;
            }
        }

        /// <summary>
        /// Returns every df_config_condition_linkage entry whose LINKDESCRIPTION equals "workshop".
        /// Unlike the counting methods, it gives an empty list rather than null when nothing
        /// matches.
        /// </summary>
        public List<df_config_condition_linkage> QueryWorkshop()
        {
            using (var mm = new mymesModel())
            {
                var results = mm.df_config_condition_linkage.Where(item=>item.LINKDESCRIPTION== "workshop");
                // ToList runs the query here, before the using block disposes mm.
                return results.ToList();
            }
        }
    }
}
