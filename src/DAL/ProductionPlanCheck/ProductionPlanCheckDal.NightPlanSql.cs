/*
 * Builds, as text, the insert statement that adds one night-plan row to ProductionPlan; the method
 * does not run it. The values are taken by position from NightProductionPlan, elements 0 to 36,
 * and each is written as a quoted string literal. The statement names no columns, so SQL Server
 * maps the values to the table's columns by position. The elements must therefore follow the
 * table's column order and count.
 */
using MySql.Data.MySqlClient;
using System;
using Dapper;

namespace Warehouse.DAL.ProductionPlanCheck
{
    public partial class ProductionPlanCheckDal
    {
        /// <summary>
        /// Indexing is bound at run time, so any object with an int indexer works. An object with
        /// fewer than 37 elements throws when an index past its end is read.
        /// </summary>
        public string NightProductionPlanSql(dynamic NightProductionPlan)
        {
            string Sql = string.Empty;
            // Every value, including numbers and dates, becomes a quoted literal, so SQL Server
            // converts each text to its column's type. An element whose ToString gives text the
            // column cannot take makes the insert fail.
            Sql = "insert into [wh].[dbo].[ProductionPlan] values ('" +
                EscapeSqlLiteral(NightProductionPlan[0]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[1]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[2]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[3]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[4]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[5]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[6]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[7]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[8]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[9]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[10]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[11]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[12]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[13]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[14]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[15]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[16]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[17]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[18]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[19]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[20]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[21]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[22]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[23]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[24]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[25]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[26]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[27]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[28]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[29]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[30]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[31]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[32]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[33]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[34]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[35]) + "','" +
                EscapeSqlLiteral(NightProductionPlan[36]) + "')";
            return Sql;
        }

        /// <summary>
        /// A null element becomes the empty literal '' rather than SQL NULL. Otherwise each single
        /// quote is doubled, so a value ab'c is written as ab''c and stays inside its quotes.
        /// </summary>
        private static string EscapeSqlLiteral(object value)
        {
            if (value == null)
            {
                return string.Empty;
            }
            return value.ToString().Replace("'", "''");
        }
    }
}
