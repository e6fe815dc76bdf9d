/*
 * Runs the received-and-deposit report. ReportDal builds the SQL from bt, et, name, locationname
 * and sale_order, and it runs in a mesModel context that is disposed on return.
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
    public class ReceivedAndDepositDAL
    {
        public List<object> ReceivedAndDeposit(string bt,string et,string name, string locationname, string sale_order) 
        {
            using (mesModel meslmpDB = new mesModel())
            {
                ReportDal reportDal = new ReportDal();
                string sql = reportDal.receivedanddepositSql(bt,et,name, locationname, sale_order);
                // Param is read from the same ReportDal after the SQL is built, so both must come
                // from one instance.
                var data = meslmpDB.DynamicListFromSql(sql, reportDal.Param);
                return data.ToList();
            }
        }
    }
}
