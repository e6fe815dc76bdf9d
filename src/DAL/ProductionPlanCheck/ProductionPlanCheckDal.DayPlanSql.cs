/*
 * Builds the text of one SQL INSERT statement for a single day's production plan row in the
 * ProductionPlan table of the wh database. DayProductionPlanSql reads 37 values by position
 * (indices 0 through 36) from a dynamic indexable object. It passes each value through SqlText and
 * wraps the result in single quotes, separated by commas. The statement names no columns, so the
 * values fill the table's columns in order, and their count and order must match the table
 * definition. The statement is only returned; running it is up to the caller.
 */
using System;

namespace Warehouse.DAL.ProductionPlanCheck
{
    public partial class ProductionPlanCheckDal
    {
        /// <summary>
        /// 日生产计划入数据库sql
        /// </summary>
        /// <param name="DayProductionPlan"></param>
        /// <returns>insert语句</returns>
        public string DayProductionPlanSql(dynamic DayProductionPlan)
        {
            // Every element becomes a quoted string literal whatever its type, so numbers and
            // dates reach the server as text and are converted to the column types there. Because
            // the parameter is dynamic, the indexing is bound at run time: an object that cannot
            // be indexed, or that holds fewer than 37 elements, makes the call throw instead of
            // failing at compile time.
            string Shcasql = "insert into [wh].[dbo].[ProductionPlan] values ('" + SqlText(DayProductionPlan[0]) + "','"
                                                                  + SqlText(DayProductionPlan[1]) + "','"
                                                                  + SqlText(DayProductionPlan[2]) + "','"
                                                                  + SqlText(DayProductionPlan[3]) + "','"
                                                                  + SqlText(DayProductionPlan[4]) + "','"
                                                                  + SqlText(DayProductionPlan[5]) + "','"
                                                                  + SqlText(DayProductionPlan[6]) + "','"
                                                                  + SqlText(DayProductionPlan[7]) + "','"
                                                                  + SqlText(DayProductionPlan[8]) + "','"
                                                                  + SqlText(DayProductionPlan[9]) + "','"
                                                                  + SqlText(DayProductionPlan[10]) + "','"
                                                                  + SqlText(DayProductionPlan[11]) + "','"
                                                                  + SqlText(DayProductionPlan[12]) + "','"
                                                                  + SqlText(DayProductionPlan[13]) + "','"
                                                                  + SqlText(DayProductionPlan[14]) + "','"
                                                                  + SqlText(DayProductionPlan[15]) + "','"
                                                                  + SqlText(DayProductionPlan[16]) + "','"
                                                                  + SqlText(DayProductionPlan[17]) + "','"
                                                                  + SqlText(DayProductionPlan[18]) + "','"
                                                                  + SqlText(DayProductionPlan[19]) + "','"
                                                                  + SqlText(DayProductionPlan[20]) + "','"
                                                                  + SqlText(DayProductionPlan[21]) + "','"
                                                                  + SqlText(DayProductionPlan[22]) + "','"
                                                                  + SqlText(DayProductionPlan[23]) + "','"
                                                                  + SqlText(DayProductionPlan[24]) + "','"
                                                                  + SqlText(DayProductionPlan[25]) + "','"
                                                                  + SqlText(DayProductionPlan[26]) + "','"
                                                                  + SqlText(DayProductionPlan[27]) + "','"
                                                                  + SqlText(DayProductionPlan[28]) + "','"
                                                                  + SqlText(DayProductionPlan[29]) + "','"
                                                                  + SqlText(DayProductionPlan[30]) + "','"
                                                                  + SqlText(DayProductionPlan[31]) + "','"
                                                                  + SqlText(DayProductionPlan[32]) + "','"
                                                                  + SqlText(DayProductionPlan[33]) + "','"
                                                                  + SqlText(DayProductionPlan[34]) + "','"
                                                                  + SqlText(DayProductionPlan[35]) + "','"
                                                                  + SqlText(DayProductionPlan[36]) + "')";
            // If every value were A, the result would read insert into [wh].[dbo].[ProductionPlan]
            // values ('A','A',…,'A') with 37 quoted items.
            return Shcasql;
        }

        /// <summary>
        /// 值转为sql字符串内容（单引号转义）
        /// </summary>
        private static string SqlText(object value)
        {
            // A null value becomes an empty string, so it is inserted as '' rather than SQL NULL.
            // Each single quote is doubled, which is how T-SQL escapes a quote inside a quoted
            // literal: a'b becomes a''b and then appears as 'a''b'. Other values use their own
            // ToString, so dates and decimals are formatted by the current culture.
            return value == null ? string.Empty : value.ToString().Replace("'", "''");
        }
    }
}
