/*
 * Runs four wh stored procedures for comprehensive yield: the plain figure and the final-yield,
 * rework and repair breakdowns. Each takes one @v_area_code argument. Every method builds an EXEC
 * string, appends the area code as a Unicode literal, runs it on a fresh mesModel context and
 * lists the rows before disposal. No parameter collection is passed, so the value travels inside
 * the SQL text itself.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.Report
{
    public class ComprehensiveYieldDal
    {
        /// <summary>
        /// 综合良率
        /// </summary>
        /// <param name="area_code"></param>
        public List<object> ComprehensiveYield(string area_code)
        {
            using (mesModel mesCs = new mesModel())
            {
                string sql = @"exec [wh].[dbo].[sp_ComprehensiveYield] ";
                // A null or empty area code is sent as N'' instead of being left out. Otherwise
                // single quotes are doubled, so A'1 becomes @v_area_code =N'A''1'.
                sql += string.IsNullOrEmpty(area_code) ? " @v_area_code = N''" : " @v_area_code =N'" + area_code.Replace("'", "''") + "'";
                var data_list = Extend.DynamicListFromSql(mesCs, sql);
                return data_list.ToList();
            }
        }
        /// <summary>
        /// 综合良率finalyield
        /// </summary>
        /// <param name="area_code"></param>
        public List<object> ComprehensiveYieldFinalYield(string area_code)
        {
            using (mesModel mesCs = new mesModel())
            {
                string sql = @"exec [wh].[dbo].[sp_ComprehensiveYield_finalyield] ";
                // Uses the same area-code handling as ComprehensiveYield, so both procedures
                // receive identical argument text for the same input.
                sql += string.IsNullOrEmpty(area_code) ? " @v_area_code = N''" : " @v_area_code =N'" + area_code.Replace("'", "''") + "'";
                var data_list = Extend.DynamicListFromSql(mesCs, sql);
                return data_list.ToList();
            }
        }
        /// <summary>
        /// 综合良率维度=返工
        /// </summary>
        /// <param name="area_code"></param>
        public List<object> ComprehensiveYieldFoldBack(string area_code)
        {
            using (mesModel mesCs = new mesModel())
            {
                string sql = @"exec [wh].[dbo].[sp_ComprehensiveYield_Foldback] ";
                // For the rework breakdown, an empty area code still passes N'', and the procedure
                // receives that empty string rather than its own default.
                sql += string.IsNullOrEmpty(area_code) ? " @v_area_code = N''" : " @v_area_code =N'" + area_code.Replace("'", "''") + "'";
                var data_list = Extend.DynamicListFromSql(mesCs, sql);
                return data_list.ToList();
            }
        }
        /// <summary>
        /// 综合良率维度=翻修
        /// </summary>
        /// <param name="area_code"></param>
        public List<object> ComprehensiveYieldWeldBack(string area_code)
        {
            using (mesModel mesCs = new mesModel())
            {
                string sql = @"exec [wh].[dbo].[sp_ComprehensiveYield_Weldback] ";
                sql += string.IsNullOrEmpty(area_code) ? " @v_area_code = N''" : " @v_area_code =N'" + area_code.Replace("'", "''") + "'";
                var data_list = Extend.DynamicListFromSql(mesCs, sql);
                return data_list.ToList();
            }
        }
    }
}
