/*
 * Runs the site capacity query for a workshop and line against mesModel. The SQL text comes from
 * SiteCapacityStandCheckDal, and the result rows come back as a list of objects.
 */
using Dapper;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using Warehouse.Models.mesModel;
using Warehouse.DAL.SiteCapacityStandCheck;

namespace Warehouse.DAL.SiteCapacityStand
{
    /// <summary>
    /// 现场产能配置-查询
    /// </summary>
    public class SiteCapacityStandDal
    {
        public List<Object> SiteCapacityStandSearch(string workshop, string line)
        {
            using (mesModel _mesModel = new mesModel())
            {
                SiteCapacityStandCheckDal socd = new SiteCapacityStandCheckDal();
                var sql = socd.SiteCapacityStandSql(workshop,line);
                var list = _mesModel.DynamicListFromSql(sql, null);
                return list.ToList();
            }
        }
    }
}
