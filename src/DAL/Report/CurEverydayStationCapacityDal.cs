/*
 * Returns per-day station capacity rows for a workshop, station, year and month. The strings reach
 * ReportDal unchanged, and its SQL and Param run together on a mesModel context that closes once
 * the list is built.
 */
using SelvaNor.DAL;
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.Report
{
    public class CurEverydayStationCapacityDal
    {
        public List<object> CurEverydayStationCapacity(string workshop, string station, string year, string month)
        {
            using (mesModel mesCs = new mesModel())
            {
                ReportDal cd = new ReportDal();
                string sql = cd.CurEverydayStationCapacitySql(workshop, station, year, month);
                var data_list = Extend.DynamicListFromSql(mesCs, sql, cd.Param);
                return data_list.ToList();
            }
        }
    }
}
