/*
 * Runs the monthly plan query for one workshop, year and month, taking its SQL text from
 * YieldFormCheckDal and executing it through the MES context as dynamic rows.
 */
using Dapper;
using MySql.Data.MySqlClient;
using System;
using System.Collections.Generic;
using System.Linq;
using Warehouse.DAL.YieldFormCheck;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.YieldForm
{
    public class YieldFormDal
    {
        /// <summary>
        /// 月计划查询
        /// </summary>
        /// <param name="WorkShop"></param>
        /// <param name="MonthYear"></param>
        /// <param name="MonthMonth"></param>
        /// <returns></returns>
        public List<dynamic> DayMonthFormInfo(string WorkShop, string MonthYear, string MonthMonth)
        {
            using (mesModel mesDb = new mesModel())
            {
                // Creating YieldFormCheckDal first runs its static DbUtility setup, which reads
                // the mesConn connection string even though only the SQL builder is used here.
                YieldFormCheckDal yieldFormCheckDal = new YieldFormCheckDal();
                String sql = yieldFormCheckDal.MonthFormInfoSql(WorkShop, MonthYear, MonthMonth);
                var data = Extend.DynamicListFromSql(mesDb, sql, null);
                return data.ToList();
            }
        }
    }
}
