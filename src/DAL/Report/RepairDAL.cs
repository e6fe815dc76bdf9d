/*
 * Runs the repair report. ReportDal builds the SQL from bt, et, sale_order and workorder, and it
 * runs in a mesModel context disposed on return.
 */
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models.mesModel;
using System.Data.Entity;
using AutoMapper;
using System.Data.SqlClient;
using Dapper;
using SelvaNor.DAL;

namespace Warehouse.DAL.Report
{
    public class RepairDal
    {
        public List<object> Repair(string bt, string et,string sale_order,string workorder) 
        {
            using (mesModel meslmpDB = new mesModel())
            {
                ReportDal reportDal = new ReportDal();
                string sql = reportDal.RepairSql(bt, et, sale_order, workorder);
                // Param comes from the instance that built the SQL, so the build call must come
                // first.
                var data = meslmpDB.DynamicListFromSql(sql, reportDal.Param);
                return data.ToList();
            }
        }
    }
}
