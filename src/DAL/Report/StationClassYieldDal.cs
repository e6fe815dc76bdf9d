/*
 * Serves two station reports for a workshop and date: yield broken down by shift, and total
 * capacity. Each method creates its own ReportDal and mesModel context and takes the SQL and Param
 * from that same ReportDal. The rows are listed before the context is disposed, so the two calls
 * share no state.
 */
using SelvaNor.DAL;
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.Report
{
    public class StationClassYieldDal
    {
        /// <summary>
        /// 工站班组良率接口
        /// </summary>
        /// <param name="workshop">车间</param>
        /// <param name="station">工作站</param>
        /// <param name="ytd">日期</param>
        /// <param name="time">班制</param>
        public List<object> StationClassYield(string workshop, string station, string ytd, string time)
        {
            using (mesModel mesCs = new Warehouse.Models.mesModel.mesModel())
            {
                ReportDal yt = new ReportDal();
                // The time argument, the shift, goes only to the yield query; the capacity query
                // below takes no shift.
                string sql = yt.StationClassYieldSql(workshop, station, ytd, time);
                var data_list = Extend.DynamicListFromSql(mesCs, sql, yt.Param);
                return data_list.ToList();
            }
        }
        /// <summary>
        /// 工站班组产量接口
        /// </summary>
        /// <param name="workshop">车间</param>
        /// <param name="station">工作站</param>
        /// <param name="ytd">日期</param>
        public List<object> StationTotalCapacity(string workshop, string station, string ytd)
        {
            using (mesModel mesCs = new mesModel())
            {
                ReportDal yt = new ReportDal();
                string sql = yt.StationTotalCapacitySql(workshop, station, ytd);
                var data_list = Extend.DynamicListFromSql(mesCs, sql, yt.Param);
                return data_list.ToList();
            }
        }
    }
}
