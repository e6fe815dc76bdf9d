using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;

/// <summary>
/// Runs SQL through the ADO.NET provider registered for a DbProviderType, so the configuration's
/// DbProviderFactories decide which provider, and with the connection string which server,
/// answers.
/// </summary>
public class DbUtility
{
    private static readonly Dictionary<DbProviderType, string> InvariantNames = new Dictionary<DbProviderType, string>
    {
        { DbProviderType.SqlServer, "System.Data.SqlClient" },
        { DbProviderType.MySql, "MySql.Data.MySqlClient" },
    };

    private readonly string connectionString;
    private readonly string invariantName;

    public DbUtility(string connectionString, DbProviderType providerType)
    {
        if (!InvariantNames.TryGetValue(providerType, out invariantName))
        {
            throw new NotSupportedException("No ADO.NET provider is known for " + providerType + ".");
        }
        this.connectionString = connectionString;
    }

    /// <summary>
    /// Runs sql with the given parameters and returns its first result set.
    /// </summary>
    public DataTable ExecuteDataTable(string sql, IList<DbParameter> parameters = null)
    {
        // Looked up on use, so a provider missing from the configuration fails only the calls
        // that need it.
        DbProviderFactory factory = DbProviderFactories.GetFactory(invariantName);
        using (DbConnection connection = factory.CreateConnection())
        using (DbCommand command = connection.CreateCommand())
        {
            connection.ConnectionString = connectionString;
            command.CommandText = sql;
            if (parameters != null)
            {
                foreach (DbParameter parameter in parameters)
                {
                    command.Parameters.Add(ForThisProvider(command, parameter));
                }
            }
            DataTable table = new DataTable();
            DbDataAdapter adapter = factory.CreateDataAdapter();
            if (adapter != null)
            {
                using (adapter)
                {
                    adapter.SelectCommand = command;
                    adapter.Fill(table);
                }
            }
            else
            {
                connection.Open();
                using (DbDataReader reader = command.ExecuteReader())
                {
                    table.Load(reader);
                }
            }
            return table;
        }
    }

    /// <summary>
    /// Callers build their parameters with one provider's class (SqlParameter); a command of
    /// another provider takes only its own, so the name, value and direction are copied over.
    /// </summary>
    private static DbParameter ForThisProvider(DbCommand command, DbParameter parameter)
    {
        DbParameter own = command.CreateParameter();
        if (own.GetType() == parameter.GetType())
        {
            return parameter;
        }
        own.ParameterName = parameter.ParameterName;
        own.Value = parameter.Value;
        own.Direction = parameter.Direction;
        return own;
    }
}
