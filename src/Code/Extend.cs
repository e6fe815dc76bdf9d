using System.Collections.Generic;
using System.Data.Entity;
using System.Dynamic;
using Dapper;

namespace Warehouse
{
    public static class Extend
    {
        /// <summary>
        /// Runs raw SQL over the context's own connection (and its open transaction, if any) and
        /// returns each row as a dynamic object whose members are the columns; NULL columns keep
        /// DBNull.Value, as callers test them with Convert.IsDBNull. param is null, a
        /// Dictionary&lt;string, object&gt;, Dapper DynamicParameters or an object's properties.
        /// </summary>
        public static IEnumerable<dynamic> DynamicListFromSql(this DbContext db, string sql, object param = null)
        {
            var list = new List<dynamic>();
            var transaction = db.Database.CurrentTransaction == null ? null : db.Database.CurrentTransaction.UnderlyingTransaction;
            using (var reader = db.Database.Connection.ExecuteReader(sql, param, transaction))
            {
                while (reader.Read())
                {
                    IDictionary<string, object> row = new ExpandoObject();
                    for (int i = 0; i < reader.FieldCount; i++)
                    {
                        row[reader.GetName(i)] = reader.GetValue(i);
                    }
                    list.Add(row);
                }
            }
            return list;
        }
    }
}
