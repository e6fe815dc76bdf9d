/*
 * Reads pallet deletion history and a fixed set of workstation visit types from the MES database,
 * returning each row as a dynamic object. Each method opens its own mesModel context, builds raw
 * SQL, materialises the rows and disposes the context, so calls share no state.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Warehouse.DAL.Packdalhistory
{
    public class Packdalhistory
    {
        //托编历史查询
        public List<dynamic> QueryInfo(dynamic para)
        {
            using(var db=new Models.mesModel.mesModel())
            {
                string lot = Convert.ToString((object)para.lot).Replace("'", "''");
                string sql = @"SELECT 
            [aiid]
                  ,[pallet_nbr]/*托盘编码*/
                  ,CONVERT(varchar(100),del_time, 120) as del_time/*删除时间*/
                  ,[operator]/*删除人员*/
                  ,[machine_name]/*计算机名称*/
                  ,[wks_id]
              FROM [mes_main].[dbo].[pallets_deleted_hist]
              where [pallet_nbr]='" + (lot ?? "").Replace("'", "''") + "'";
                // ToList runs inside the using block so every row is read before the context is
                // disposed.
                var result = db.DynamicListFromSql(sql, null).ToList();
                return result;
            }
        }
        public List<dynamic> QueryInfonew(dynamic para)
        {
            using (var db = new Models.mesModel.mesModel())
            {
                // Single quotes are doubled so the pallet number stays inside the SQL string
                // literal, e.g. A'1 becomes A''1.
                string palletNum = Convert.ToString((object)para.PalletNum).Replace("'", "''");
                // Same columns as QueryInfo, except that operator is returned as worker.
                string sql = @"SELECT 
            [aiid]
                  ,[pallet_nbr]/*托盘编码*/
                  ,CONVERT(varchar(100),del_time, 120) as del_time/*删除时间*/
                  ,[operator] as worker/*删除人员*/
                  ,[machine_name]/*计算机名称*/
                  ,[wks_id]
              FROM [mes_main].[dbo].[pallets_deleted_hist]
              where [pallet_nbr]='" + palletNum + "'";
                var result = db.DynamicListFromSql(sql, null).ToList();
                return result;
            }
        }
        //状态查询
        public List<dynamic> QueryStatus()
        {
            using (var db = new Models.mesModel.mesModel())
            {
                // Only rows whose visit_type is one of the four listed codes are returned.
                string sql = @"select * from [mes_main].[dbo].[df_wks_visit_type] vt
where vt.visit_type in ('M','H','RL','S')";
                var result = db.DynamicListFromSql(sql, null).ToList();
                return result;
            }
        }
    }
}
