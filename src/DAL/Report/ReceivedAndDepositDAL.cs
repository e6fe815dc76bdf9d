using System.Collections.Generic;
using System.Linq;
using Warehouse.Models.mesModel;
using Warehouse.ViewModels;
using Warehouse.Models.SysModel;
using Warehouse.Tools;
using System.Data.Entity;
using EntityFramework.Extensions;
using AutoMapper;
using System.Linq.Dynamic;
using System.Data.SqlClient;
using static SelvaNor.Api.CommonController;
using Dapper;
using SelvaNor.DAL;
using Warehouse.Models.InvtModel;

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
                var data = meslmpDB.DynamicListFromSql(sql);
                return data.ToList();
            }
        }
    }
}
