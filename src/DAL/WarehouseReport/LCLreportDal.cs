/*
 * Builds report queries over warehouse container, location, move, unpacking and return logs and
 * over MES pallets, runs them through the MES context and returns the rows as dynamic objects.
 * Each method appends one "and" clause per non-empty filter after WHERE 1=1, so the statement
 * stays well formed whether no filter or every filter is given. Tables are named with their
 * database, wh or mes_main, so both are read over the one MES connection. Text filters have single
 * quotes doubled, so O'Brien is sent as 'O''Brien' inside its literal.
 */
using MySql.Data.MySqlClient;
using System;
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.WarehouseReport
{
    public class LCLreportDal
    {
        /// <summary>
        /// The left join keeps a container with no pallets as one row with a null palletno; giving
        /// a palletno filter removes such rows, while the other three filters test the container
        /// itself.
        /// </summary>
        public List<dynamic> LCL(string StartDateTime, string EndDateTime, string powergrade, string palletno, string state, string containerno)//在线库存报表
        {
            using (mesModel mesDb = new mesModel())
            {
                String sql = String.Empty;
                string s = string.Empty;

                if (!string.IsNullOrEmpty(containerno))
                {
                    s = s + "and LCLing.containerno = '" + containerno.Replace("'", "''") + "'    ";
                }
                if (!string.IsNullOrEmpty(powergrade))
                {
                    s = s + "and LCLing.powergrade = '" + powergrade.Replace("'", "''") + "'    ";
                }
                if (!string.IsNullOrEmpty(palletno))
                {
                    s = s + "and LCLingLotid.palletno = '" + palletno.Replace("'", "''") + "'   ";
                }
                if (!string.IsNullOrEmpty(state))
                {
                    s = s + " and LCLing.state = '" + state.Replace("'", "''") + "'    ";
                }

                sql = @"SELECT LCLing.containerno,LCLing.state,LCLing.powergrade,LCLing.count,LCLingLotid.palletno
  FROM [wh].[dbo].[tcontainer] LCLing
  left join [wh].[dbo].[tcontainerpallet] LCLingLotid
  on LCLing.containerno = LCLingLotid.containerno
WHERE 1=1"+ s;

                // Values are written into the SQL text, so no parameter list is passed.
                var data = Extend.DynamicListFromSql(mesDb, sql, null).ToList();
                return data;
            }
        }

      /// <summary>
      /// Starts from storage locations and left joins stock, return-stock log and container rows,
      /// so a location with no logged pallet still appears with nulls unless a filter on one of
      /// those joined tables is given.
      /// </summary>
      public List<dynamic> Tobeputinstorage (string StartDateTime, string EndDateTime, string locationname, string type, string pallet, string name, string containerno)//待入库报表
        {
            using (mesModel mesDb = new mesModel())
            {
                String sql = String.Empty;
                string s = string.Empty;

                if (!string.IsNullOrEmpty(locationname))
                {
                    s = s + "and kw.locationname = '" + locationname.Replace("'", "''") + "'    ";
                }
                if (!string.IsNullOrEmpty(name))
                {
                    s = s + "and ck.name = '" + name.Replace("'", "''") + "'    ";
                }
                if (!string.IsNullOrEmpty(type))
                {
                    s = s + "and ck.type = '" + type.Replace("'", "''") + "'   ";
                }
                if (!string.IsNullOrEmpty(pallet))
                {
                    s = s + " and lot.pallet = '" + pallet.Replace("'", "''") + "'    ";
                }
                if (!string.IsNullOrEmpty(containerno))
                {
                    s = s + " and LCL.containerno = '" + containerno.Replace("'", "''") + "'    ";
                }
                // The leading block comment is sent to the server as part of the statement and is
                // ignored there.
                sql = @"/****** Script for SelectTopNRows command from SSMS  ******/
SELECT kw.locationname,ck.name,ck.type,lot.pallet,LCL.containerno,LCL.createuser,LCL.status
  FROM [wh].[dbo].[tstoragelocation] KW
  left join [wh].[dbo].[tstock] CK
  on kw.stockid =ck.id
  left join [wh].[dbo].[treturnstocklog] lot
  on kw.id =lot.storagelocationid
  left join [wh].[dbo].[tcontainerpallet] LCL
  on lot.id =LCL.id
  WHERE 1=1"+ s;
                var data = Extend.DynamicListFromSql(mesDb, sql, null).ToList();
                return data;

            }
        }

        public List<dynamic> Tospellark(string StartDateTime, string EndDateTime, string workorder, string power_grade, string pallet_nbr, string product_code, string final_grade, string current_grade)//待检报表
        {
            using (mesModel mesDb = new mesModel())
            {
                String sql = String.Empty;
                string s = string.Empty;
                // A filter adds a clause only when its argument is non-empty, so null and an empty
                // string both mean no restriction.
                if (!string.IsNullOrEmpty(StartDateTime))
                {
                    // Both bounds are inclusive: a pallet packed exactly at EndDateTime is kept.
                    s = s + " and a.pack_date >= '" + StartDateTime.Replace("'", "''") + "'  ";
                }
                if (!string.IsNullOrEmpty(EndDateTime))
                {
                    s = s + " and a.pack_date <= '" + EndDateTime.Replace("'", "''") + "' ";
                }
                if (!string.IsNullOrEmpty(workorder))
                {
                    s= s+"and a.workorder in ("+workorder+")    ";
                }
                if (!string.IsNullOrEmpty(product_code))
                {
                    s = s+"and a.product_code = '"+product_code.Replace("'", "''")+"'    ";
                }
                if (!string.IsNullOrEmpty(power_grade))
                {
                    s = s+"and a.power_grade = '"+power_grade.Replace("'", "''")+"'   ";
                }
                if (!string.IsNullOrEmpty(pallet_nbr))
                {
                    s = s+" and a.pallet_nbr in ("+pallet_nbr+")    ";
                }
                if (!string.IsNullOrEmpty(final_grade))
                {
                    s = s+" and a.final_grade = '"+final_grade.Replace("'", "''")+"'    ";
                }
                if (!string.IsNullOrEmpty(current_grade))
                {
                    s = s+" and a.current_grade = '"+current_grade.Replace("'", "''")+"'    ";
                }

                  // Keeps only MES pallets not in any container: after the two left joins,
                  // c.containerno is null when the pallet has no tcontainerpallet row or that
                  // row's container has no tcontainer row.
                  sql = @"select a.pallet_nbr,a.pack_date,a.product_code,a.workorder,a.power_grade,a.final_grade,current_grade from mes_main.dbo.pack_pallets a
left join wh.dbo.tcontainerpallet b
on a.pallet_nbr = b.palletno
left join wh.dbo.tcontainer c
on b.containerno = c.containerno
where c.containerno is null"+s;

                var data = Extend.DynamicListFromSql(mesDb, sql, null).ToList();
                return data;

            }
        }

        /// <summary>
        /// Joins tstoragelocation twice, as b for the old location and c for the new one, so
        /// oldstoragelocationid and newstoragelocationid are compared with location names; tusers
        /// supplies the creating user's name.
        /// </summary>
        public List<dynamic> tmovestocklog(string StartDateTime, string EndDateTime, string oldstoragelocationid, string newstoragelocationid,string pallet)//移库报表
        {
            using (mesModel mesDb = new mesModel())
            {
                String sql = String.Empty;
                string s = string.Empty;
                if (!string.IsNullOrEmpty(StartDateTime))
                {
                    s = s + " and a.createtime >= '" + StartDateTime.Replace("'", "''") + "'  ";
                }
                if (!string.IsNullOrEmpty(EndDateTime))
                {
                    s = s + " and a.createtime <= '" + EndDateTime.Replace("'", "''") + "' ";
                }
                if (!string.IsNullOrEmpty(oldstoragelocationid))
                {
                    s = s+"and b.locationname = '"+oldstoragelocationid.Replace("'", "''")+"'    ";
                }
                if (!string.IsNullOrEmpty(newstoragelocationid))
                {
                    s = s +"and c.locationname = '" + newstoragelocationid.Replace("'", "''") + "'   ";
                }
                if (!string.IsNullOrEmpty(pallet))
                {
                    s = s +" and a.pallet in ("+pallet+") ";
                }
                  // The left joins keep a move whose location or user has no match, with null in
                  // that column, but a name filter on b or c then drops it.
                  sql = @"SELECT a.pallet,b.locationname as oldlocationname,c.locationname,d.Username,a.createtime
  FROM wh.dbo.tmovestocklog a
  left join wh.dbo.tstoragelocation b
  on a.oldstoragelocationid = b.id
  left join wh.dbo.tstoragelocation c
  on a.newstoragelocationid = c.id
  left join wh.dbo.tusers d
  on a.createuser =d.UserId
  where 1=1 "+s;
                var data = Extend.DynamicListFromSql(mesDb, sql, null).ToList();
                return data;

            }
        }

        /// <summary>
        /// Reads tdelcontainerlog alone with no joins; the createtime bounds are inclusive at both
        /// ends.
        /// </summary>
        public List<dynamic> delcontainerlog(string StartDateTime, string EndDateTime, string container, string pallet)//解箱报表
        {
            using (mesModel mesDb = new mesModel())
            {
                String sql = String.Empty;
                string s = string.Empty;
                if (!string.IsNullOrEmpty(StartDateTime))
                {
                    s = s + " and a.createtime >= '" + StartDateTime.Replace("'", "''") + "'  ";
                }
                if (!string.IsNullOrEmpty(EndDateTime))
                {
                    s = s + " and a.createtime <= '" + EndDateTime.Replace("'", "''") + "' ";
                }
                if (!string.IsNullOrEmpty(container))
                {
                    s = s+ " and a.container in ("+container+") ";
                }
                if (!string.IsNullOrEmpty(pallet))
                {
                    s = s+" and a.pallet in ("+pallet+") ";
                }
                sql = @"SELECT a.pallet,a.container,a.createuser,a.createtime,remark
  FROM [wh].[dbo].[tdelcontainerlog] a
  where 1=1 "+s;
                var data = Extend.DynamicListFromSql(mesDb, sql, null).ToList();
                return data;

            }
        }
        /// <summary>
        /// storagelocationid is returned as stored, with no join to tstoragelocation, so callers
        /// get the raw id rather than a name.
        /// </summary>
        public List<dynamic> returnstocklog(string StartDateTime, string EndDateTime, string pallet)//入库报表
        {
            using (mesModel mesDb = new mesModel())
            {
                String sql = String.Empty;
                string s = string.Empty;
                if (!string.IsNullOrEmpty(StartDateTime))
                {
                    s = s + " and a.createtime >= '" + StartDateTime.Replace("'", "''") + "'  ";
                }
                if (!string.IsNullOrEmpty(EndDateTime))
                {
                    s = s + " and a.createtime <= '" + EndDateTime.Replace("'", "''") + "' ";
                }
                if (!string.IsNullOrEmpty(pallet))
                {
                    s=s+ " and a.pallet in ("+pallet+") ";
                }
                sql = @"SELECT a.pallet,a.storagelocationid,a.createuser,a.createtime
  FROM [wh].[dbo].[treturnstocklog] a
  where 1=1 "+s;
                var data = Extend.DynamicListFromSql(mesDb, sql, null).ToList();
                return data;

            }
        }
    }
}
