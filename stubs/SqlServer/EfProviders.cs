// Stand-in for the EF6 provider services of Microsoft SQL Server (System.Data.SqlClient) and of MySQL
// (MySql.Data.MySqlClient): EntityFramework.SqlServer's SqlProviderServices writes each command's SQL text,
// which runs rewritten on PostgreSQL (through PgCommand) or on MariaDB (through MySql.Data).
using System.Data;
using System.Data.Common;
using System.Data.Entity.Core.Common;
using System.Data.Entity.Core.Common.CommandTrees;
using System.Data.Entity.SqlServer;
using MySql.Data.MySqlClient;
using Npgsql;

namespace SqlServer
{
    public sealed class SqlServerServices : DbProviderServices
    {
        public static readonly SqlServerServices Instance = new SqlServerServices();
        static SqlServerServices() { Registration.Register(); }

        /// <summary>
        /// The token is fixed at "2012" whatever the connection is, where SqlProviderServices reads
        /// the server's version from the connection to choose it.
        /// </summary>
        protected override string GetDbProviderManifestToken(DbConnection connection) { return "2012"; }

        protected override DbProviderManifest GetDbProviderManifest(string manifestToken)
        {
            return SqlProviderServices.Instance.GetProviderManifest(manifestToken);
        }

        protected override DbCommandDefinition CreateDbCommandDefinition(DbProviderManifest providerManifest, DbCommandTree commandTree)
        {
            DbCommand sql = SqlProviderServices.Instance.CreateCommandDefinition(providerManifest, commandTree).CreateCommand();
            var command = new PgCommand { CommandText = sql.CommandText, CommandType = sql.CommandType };
            foreach (DbParameter p in sql.Parameters)
                command.Parameters.Add(new NpgsqlParameter { ParameterName = p.ParameterName, DbType = p.DbType, Direction = p.Direction, Value = p.Value });
            return CreateCommandDefinition(command);
        }
    }

    public sealed class MySqlServices : DbProviderServices
    {
        public static readonly MySqlServices Instance = new MySqlServices();

        /// <summary>
        /// The token is fixed here too, at "2008", so the SQL Server manifest shapes the SQL that
        /// TSql.ToMySql then rewrites.
        /// </summary>
        protected override string GetDbProviderManifestToken(DbConnection connection) { return "2008"; }

        protected override DbProviderManifest GetDbProviderManifest(string manifestToken)
        {
            return SqlProviderServices.Instance.GetProviderManifest(manifestToken);
        }

        protected override DbCommandDefinition CreateDbCommandDefinition(DbProviderManifest providerManifest, DbCommandTree commandTree)
        {
            DbCommand sql = SqlProviderServices.Instance.CreateCommandDefinition(providerManifest, commandTree).CreateCommand();
            var command = new MySqlCommand(TSql.ToMySql(sql.CommandText));
            foreach (DbParameter p in sql.Parameters)
                command.Parameters.Add(new MySqlParameter { ParameterName = p.ParameterName, DbType = p.DbType == DbType.DateTime2 ? DbType.DateTime : p.DbType, Direction = p.Direction, Value = p.Value });
            return CreateCommandDefinition(command);
        }
    }
}
