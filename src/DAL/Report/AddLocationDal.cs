/*
 * Checks whether a rack (tstock) name or a storage location already exists in the wh database, and
 * runs SQL statements supplied by the caller. AddStock and AddLocation only read: each opens a
 * mesModel context and builds a query from SqlText-escaped values. Each returns "fail" when a
 * matching row exists, "success" when none does, or "错误：" plus the exception message. insert_sql1
 * and insert_sql2 send their SQL text unchanged through the shared static dbhelp, whose connection
 * string comes from the "mesConn" entry when the class is first used.
 */
using System;
using System.Linq;
using System.Web;
using Warehouse.Models.mesModel;
using System.Configuration;
namespace Warehouse.DAL.Report
{
    public class AddLocationDal
    {
        static DbUtility dbhelp = new DbUtility(ConfigurationManager.ConnectionStrings["mesConn"].ToString(), DbProviderType.SqlServer);
        /// <summary>
        /// Converts any value to text and doubles each single quote, so O'Neil becomes O''Neil and
        /// can sit inside a quoted SQL literal; a null value converts to an empty string.
        /// </summary>
        private static string SqlText(object value)
        {
            return Convert.ToString(value).Replace("'", "''");
        }
        //添加料架
        public string AddStock(dynamic Stand)
        {
            using (mesModel mesCs = new Warehouse.Models.mesModel.mesModel())
            {
                try
                {
                    string sql = "";
                    sql = "select * from [wh].[dbo].[tstock] where name = '" + SqlText(Stand) + "'";
                    var data_list = Extend.DynamicListFromSql(mesCs, sql);
                    // Any returned row counts as a duplicate; a null result is treated the same as
                    // no rows.
                    if (data_list != null && data_list.Count() != 0)
                    {
                        return "fail";
                    }
                    else {
                        return "success";
                    }
                }
                catch (Exception e)
                {
                    return "错误：" + e.Message;
                }
            }
        }
        /// <summary>
        /// The DataTable that ExecuteDataTable returns is discarded, so this method only executes
        /// the statement.
        /// </summary>
        public void insert_sql1(string sql)
        {
            var cmd = dbhelp.ExecuteDataTable(sql);
        }
        //添加料位
        public string AddLocation(dynamic Stand, dynamic Location)
        {
            using (mesModel mesCs = new Warehouse.Models.mesModel.mesModel())
            {
                try
                {
                    string sql = "";
                    // Only the first element of each dynamic argument is used in the lookup.
                    sql = "select * from [wh].[dbo].[tstoragelocation] where locationname = '" + SqlText(Location[0]) + "' and stockid=' " + SqlText(Stand[0]) + "'";
                    var data_list = Extend.DynamicListFromSql(mesCs, sql);
                    if (data_list != null && data_list.Count() != 0)
                    {
                        return "fail";
                    }
                    else
                    {
                        return "success";
                    }
                }
                catch (Exception e)
                {
                    return "错误：" + e.Message;
                }
            }
        }
        public void insert_sql2(string sql)
        {
            var cmd = dbhelp.ExecuteDataTable(sql);
        }
    }
}
