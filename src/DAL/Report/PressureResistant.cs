/*
 * Reads pressure-resistance test records from mes_level2_iface, filtered by an optional LastTime
 * range and an optional comma-separated barcode list that is embedded as quoted literals.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.Report
{
    public class PressureResistant
    {
        /// <summary>
        /// Accepts items either quoted or bare. For example, A1, 'B''2' becomes 'A1','B''2', and an
        /// empty entry, as in A,,B, becomes ''.
        /// </summary>
        private static string SqlInList(string values)
        {
            return string.Join(",", values.Split(',')
                .Select(v => v.Trim())
                .Select(v => v.Length >= 2 && v.StartsWith("'") && v.EndsWith("'") ? v.Substring(1, v.Length - 2).Replace("''", "'") : v)
                .Select(v => "'" + v.Replace("'", "''") + "'"));
        }
        public List<object> QueryData(string lot,  string bt, string et)
        {
            using (mesModel mesCs = new mesModel())
            {
                string strWhere = "";
                if (!string.IsNullOrEmpty(bt))
                {
                    strWhere += "and [LastTime] >= '" + (bt ?? "").Replace("'", "''") + "'";
                    // The end bound is added only inside the begin-time branch, so et on its own
                    // filters nothing.
                    strWhere += string.IsNullOrEmpty(et) ? "" : "and [LastTime] <= '" + et.Replace("'", "''") + "'";
                }
                strWhere += string.IsNullOrEmpty(lot) ? "" : " AND [BarCode] in (" + SqlInList(Convert.ToString(lot)) + ")";
                string sql = @"SELECT [BarCode]
      ,[MemoryId]
      ,[StepId]
      ,[UserId]
      ,[ReadMode]
      ,[Source]
      ,[ReadData1]
      ,[Limit]
      ,[ReadData2]
      ,[ReadTime]
      ,[ReadResult]
      ,[LastTime]
  FROM [mes_level2_iface].[dbo].[PressureResistant]
where 1=1  " + strWhere;
                var data_list = Extend.DynamicListFromSql(mesCs, sql);
                return data_list.ToList();
            }
        }
    }
}
