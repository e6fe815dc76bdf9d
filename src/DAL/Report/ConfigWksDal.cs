/*
 * Lists workstation descriptions from the mes_main config_workstation table, optionally limited to
 * one area.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.Report
{
    public class ConfigWksDal
    {
        public List<object> ConfigWks(string area_code)
        {
            using (mesModel mesCs = new mesModel())
            {
                // The "where 1=1" base lets the optional filter start with "and". With area_code
                // A'1 it appends and area_code = 'A''1'; with no area code, every workstation is
                // returned.
                string strWhere = string.Empty;
                if (!string.IsNullOrEmpty(area_code))
                {
                    strWhere += " and area_code =  '" + area_code.Replace("'", "''") + "'  ";
                }
                string sql = @"SELECT [wks_desc]
                              FROM mes_main.dbo.config_workstation
                              where 1=1 " + strWhere;
                var data_list = Extend.DynamicListFromSql(mesCs, sql);
                return data_list.ToList();
            }
        }
    }
}
