// Stand-in for Microsoft SQL Server's ADO.NET provider (System.Data.SqlClient): a DbProviderFactory whose
// connections take SQL Server connection strings and open PostgreSQL through Npgsql. The SQL Server
// databases are schemas of one PostgreSQL database (mssql); Initial Catalog sets the search_path.
// Each command's T-SQL is rewritten by TSql; the reader gives back the column names as the SQL spells them.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Web;
using Npgsql;
using NpgsqlTypes;

[assembly: PreApplicationStartMethod(typeof(SqlServer.Registration), "Register")]

namespace SqlServer
{
    public static class Registration
    {
        /// <summary>
        /// Mono's DbProviderFactories puts its own SqlClient first and drops a configuration row of the same
        /// invariant name, so the row System.Data.SqlClient is pointed at PgFactory here.
        /// </summary>
        public static void Register()
        {
            DbProviderFactories.GetFactoryClasses();
            var table = (DataTable)typeof(DbProviderFactories).GetField("_providerTable", BindingFlags.Static | BindingFlags.NonPublic).GetValue(null);
            DataColumn column = table.Columns["AssemblyQualifiedName"];
            lock (table)  // test classes starting side by side register at once
            {
                column.ReadOnly = false;
                table.Rows.Find("System.Data.SqlClient")[column] = typeof(PgFactory).AssemblyQualifiedName;
                column.ReadOnly = true;
            }
        }
    }

    public sealed class PgFactory : DbProviderFactory
    {
        public static readonly PgFactory Instance = new PgFactory();
        public override DbConnection CreateConnection() { return new PgConnection(); }
        public override DbCommand CreateCommand() { return new PgCommand(); }
        public override DbParameter CreateParameter() { return new NpgsqlParameter(); }
        public override DbDataAdapter CreateDataAdapter() { return new PgDataAdapter(); }
        /// <summary>
        /// This gives a plain DbConnectionStringBuilder, so keywords are neither checked nor
        /// normalized, where SqlClientFactory gives a SqlConnectionStringBuilder.
        /// </summary>
        public override DbConnectionStringBuilder CreateConnectionStringBuilder() { return new DbConnectionStringBuilder(); }
    }

    public sealed class PgDataAdapter : DbDataAdapter { }

    public sealed class PgConnection : DbConnection
    {
        internal readonly NpgsqlConnection Inner = new NpgsqlConnection();
        string connectionString = "", catalog = "", host = "";
        public PgConnection() { Inner.StateChange += (s, e) => OnStateChange(e); }

        public override string ConnectionString
        {
            get { return connectionString; }
            set
            {
                connectionString = value ?? "";
                var sql = new DbConnectionStringBuilder { ConnectionString = connectionString };
                Func<string, string> get = k => sql.ContainsKey(k) ? sql[k].ToString() : null;
                // For "db,1500" the port is 1500. Without a comma the port is PostgreSQL's 5432,
                // where SqlClient would use 1433.
                string[] server = (get("data source") ?? get("server") ?? get("address") ?? "127.0.0.1").Split(',');
                host = server[0].Trim();
                catalog = get("initial catalog") ?? get("database") ?? "";
                // Every connection opens the database mssql. Initial Catalog=Sales gives the
                // search_path "Sales,public", and no catalog gives "public". Unknown keywords are
                // ignored, where SqlConnection throws on them.
                Inner.ConnectionString = new NpgsqlConnectionStringBuilder
                {
                    Host = host, Port = server.Length > 1 ? int.Parse(server[1]) : 5432, Database = "mssql",
                    Username = get("user id") ?? get("uid") ?? get("user"), Password = get("password") ?? get("pwd"),
                    SearchPath = catalog == "" ? "public" : catalog + ",public", Enlist = true,
                }.ConnectionString;
            }
        }

        public override string Database { get { return catalog; } }
        public override string DataSource { get { return host; } }
        /// <summary>
        /// This is a fixed value whatever the server is and whether or not the connection is open,
        /// where SqlConnection reports the connected server's version and throws when the
        /// connection is closed.
        /// </summary>
        public override string ServerVersion { get { return "11.00.0000"; } }
        public override ConnectionState State { get { return Inner.State; } }
        protected override DbProviderFactory DbProviderFactory { get { return PgFactory.Instance; } }

        public override void Open() { Inner.Open(); }
        public override void Close() { Inner.Close(); }

        /// <summary>
        /// This switches the session's search_path inside the one mssql database rather than
        /// switching the database. The false argument makes the setting last for the session, not
        /// just the current transaction.
        /// </summary>
        public override void ChangeDatabase(string databaseName)
        {
            catalog = databaseName;
            using (var c = new NpgsqlCommand("SELECT set_config('search_path', @p, false)", Inner))
            {
                c.Parameters.AddWithValue("p", databaseName + ",public");
                c.ExecuteNonQuery();
            }
        }

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            return new PgTransaction(this, Inner.BeginTransaction(isolationLevel == IsolationLevel.Unspecified ? IsolationLevel.ReadCommitted : isolationLevel));
        }

        protected override DbCommand CreateDbCommand() { return new PgCommand { Connection = this }; }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Inner.Dispose();
            base.Dispose(disposing);
        }
    }

    public sealed class PgTransaction : DbTransaction
    {
        readonly PgConnection connection;
        internal readonly NpgsqlTransaction Inner;
        internal PgTransaction(PgConnection connection, NpgsqlTransaction inner) { this.connection = connection; Inner = inner; }
        protected override DbConnection DbConnection { get { return connection; } }
        public override IsolationLevel IsolationLevel { get { return Inner.IsolationLevel; } }
        public override void Commit() { Inner.Commit(); }
        public override void Rollback() { Inner.Rollback(); }
        protected override void Dispose(bool disposing) { if (disposing) Inner.Dispose(); base.Dispose(disposing); }
    }

    public sealed class PgCommand : DbCommand, ICloneable
    {
        readonly NpgsqlCommand inner = new NpgsqlCommand();
        PgConnection connection;
        public override string CommandText { get; set; }
        public override int CommandTimeout { get { return inner.CommandTimeout; } set { inner.CommandTimeout = value; } }
        public override CommandType CommandType { get; set; }
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; }
        protected override DbConnection DbConnection { get { return connection; } set { connection = (PgConnection)value; } }
        PgParameters parameters;
        protected override DbParameterCollection DbParameterCollection { get { return parameters ?? (parameters = new PgParameters(inner.Parameters)); } }
        protected override DbTransaction DbTransaction { get; set; }

        public override void Cancel() { inner.Cancel(); }
        /// <summary>
        /// This does nothing, where SqlCommand.Prepare prepares the command on the server.
        /// </summary>
        public override void Prepare() { }
        protected override DbParameter CreateDbParameter() { return new NpgsqlParameter(); }

        public object Clone()
        {
            var c = new PgCommand { CommandText = CommandText, CommandType = CommandType, CommandTimeout = CommandTimeout, connection = connection };
            foreach (NpgsqlParameter p in inner.Parameters) c.inner.Parameters.Add(p.Clone());
            return c;
        }

        // Rewrites the text, and hands strings over untyped, so PostgreSQL types them by their use as
        // SQL Server converts them (citext columns then compare without case).
        NpgsqlCommand Ready(string text, out Dictionary<string, string> names)
        {
            inner.CommandText = TSql.ToPostgres(CommandType == CommandType.StoredProcedure ? "EXEC " + text : text, out names);
            inner.Connection = connection.Inner;
            inner.Transaction = DbTransaction == null ? null : ((PgTransaction)DbTransaction).Inner;
            bool blanks = false;
            foreach (NpgsqlParameter p in inner.Parameters)
                if (p.Value is string)
                {
                    p.NpgsqlDbType = NpgsqlDbType.Unknown;
                    blanks |= Blank(p);
                }
            return blanks ? Blanks(inner) : inner;
        }

        static bool Blank(NpgsqlParameter p)
        {
            return p.Value is string && ((string)p.Value).Trim() == "";
        }

        static readonly NpgsqlDbType[] Numbers = { NpgsqlDbType.Smallint, NpgsqlDbType.Integer, NpgsqlDbType.Bigint, NpgsqlDbType.Real, NpgsqlDbType.Double, NpgsqlDbType.Boolean };

        // SQL Server converts a string compared with (or put into) a whole or floating number or a bit to that type, a
        // blank one to 0; PostgreSQL types an untyped value by that use and refuses ''. The types it gives are asked first.
        static NpgsqlCommand Blanks(NpgsqlCommand command)
        {
            using (var probe = new NpgsqlCommand(command.CommandText, command.Connection, command.Transaction))
            {
                // A failed look in a transaction is undone to a savepoint: running the text reports what is wrong with it.
                if (command.Transaction != null) command.Transaction.Save("blanks");
                try
                {
                    NpgsqlCommandBuilder.DeriveParameters(probe);
                }
                catch (Exception)
                {
                    if (command.Transaction != null) command.Transaction.Rollback("blanks");
                    return command;
                }
                if (command.Transaction != null) command.Transaction.Release("blanks");
                foreach (NpgsqlParameter d in probe.Parameters)
                    foreach (NpgsqlParameter p in command.Parameters)
                        if (Blank(p) && Array.IndexOf(Numbers, d.NpgsqlDbType) >= 0
                            && string.Equals(p.ParameterName.TrimStart('@', ':'), d.ParameterName.TrimStart('@', ':'), StringComparison.OrdinalIgnoreCase))
                            p.Value = "0";
            }
            return command;
        }

        // The T-SQL to run: for a batch that ends in EXEC (@v), the text of @v, once the rest has run.
        string Text()
        {
            if (!Regex.IsMatch(CommandText, @"\bexec\s*\(\s*@", RegexOptions.IgnoreCase)) return CommandText;
            Dictionary<string, string> n;
            return TSql.Batch(CommandText, q => { object v = Ready(q, out n).ExecuteScalar(); return v == null || v is DBNull ? null : v.ToString(); }, q => Ready(q, out n).ExecuteNonQuery());
        }

        public override int ExecuteNonQuery() { Dictionary<string, string> n; return Ready(Text(), out n).ExecuteNonQuery(); }

        public override object ExecuteScalar() { Dictionary<string, string> n; return Ready(Text(), out n).ExecuteScalar(); }

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
        {
            Dictionary<string, string> names;
            string text = Text();
            NpgsqlDataReader reader;
            try { reader = Ready(text, out names).ExecuteReader(behavior); }
            catch (PostgresException e) when ((e.SqlState == "22007" || e.SqlState == "22P02") && e.MessageText.EndsWith(": \"\"") && Regex.IsMatch(text, @"\bunion\b", RegexOptions.IgnoreCase))
            {
                if (connection.State != ConnectionState.Open) connection.Open();  // a failed reader closes a CloseConnection command's connection
                reader = Ready(TSql.BlankToNull(text), out names).ExecuteReader(behavior);
            }
            return new PgReader(reader, names);
        }
    }

    /// <summary>Npgsql's parameters; a caller's SqlParameter (EF's SqlQuery passes them on) is copied into one.</summary>
    public sealed class PgParameters : DbParameterCollection
    {
        readonly NpgsqlParameterCollection p;
        internal PgParameters(NpgsqlParameterCollection parameters) { p = parameters; }
        static NpgsqlParameter Own(object value)
        {
            var d = (DbParameter)value;
            // Any DbParameter is accepted, where SqlParameterCollection takes only SqlParameter
            // objects. A parameter that is not Npgsql's is copied with only its name, value and
            // direction, so its DbType, size and precision are lost. Later changes to the caller's
            // object do not reach the command, and Contains, IndexOf and Remove given that
            // original object will not find the copy.
            return d as NpgsqlParameter ?? new NpgsqlParameter { ParameterName = d.ParameterName, Value = d.Value, Direction = d.Direction };
        }
        public override int Add(object value) { return p.Add((object)Own(value)); }
        public override void AddRange(Array values) { foreach (object v in values) Add(v); }
        public override void Clear() { p.Clear(); }
        public override bool Contains(object value) { return p.Contains(value); }
        public override bool Contains(string value) { return p.Contains(value); }
        public override void CopyTo(Array array, int index) { p.CopyTo(array, index); }
        public override int Count { get { return p.Count; } }
        public override IEnumerator GetEnumerator() { return p.GetEnumerator(); }
        protected override DbParameter GetParameter(int index) { return p[index]; }
        protected override DbParameter GetParameter(string parameterName) { return p[parameterName]; }
        public override int IndexOf(object value) { return p.IndexOf(value); }
        public override int IndexOf(string parameterName) { return p.IndexOf(parameterName); }
        public override void Insert(int index, object value) { p.Insert(index, Own(value)); }
        public override void Remove(object value) { p.Remove(value); }
        public override void RemoveAt(int index) { p.RemoveAt(index); }
        public override void RemoveAt(string parameterName) { p.RemoveAt(parameterName); }
        protected override void SetParameter(int index, DbParameter value) { p[index] = Own(value); }
        protected override void SetParameter(string parameterName, DbParameter value) { p[parameterName] = Own(value); }
        public override object SyncRoot { get { return p.SyncRoot; } }
    }

    public sealed class PgReader : DbDataReader
    {
        readonly NpgsqlDataReader r;
        readonly Dictionary<string, string> names;
        internal PgReader(NpgsqlDataReader reader, Dictionary<string, string> names) { r = reader; this.names = names; }

        public override string GetName(int i)
        {
            string n = r.GetName(i), s;
            return n == "?column?" ? "" : names.TryGetValue(n.ToLowerInvariant(), out s) ? s : n;
        }

        public override int GetOrdinal(string name)
        {
            for (int i = 0; i < r.FieldCount; i++) if (string.Equals(GetName(i), name, StringComparison.OrdinalIgnoreCase)) return i;
            throw new IndexOutOfRangeException(name);
        }

        public override DataTable GetSchemaTable()
        {
            DataTable t = r.GetSchemaTable();
            if (t != null) for (int i = 0; i < t.Rows.Count; i++) t.Rows[i]["ColumnName"] = GetName(i);
            return t;
        }

        public override object this[int i] { get { return GetValue(i); } }
        public override object this[string name] { get { return GetValue(GetOrdinal(name)); } }
        public override int Depth { get { return r.Depth; } }
        public override int FieldCount { get { return r.FieldCount; } }
        public override bool HasRows { get { return r.HasRows; } }
        public override bool IsClosed { get { return r.IsClosed; } }
        public override int RecordsAffected { get { return r.RecordsAffected; } }
        public override bool GetBoolean(int i) { return r.GetBoolean(i); }
        public override byte GetByte(int i) { return r.GetByte(i); }
        public override long GetBytes(int i, long o, byte[] b, int bo, int l) { return r.GetBytes(i, o, b, bo, l); }
        public override char GetChar(int i) { return r.GetChar(i); }
        public override long GetChars(int i, long o, char[] b, int bo, int l) { return r.GetChars(i, o, b, bo, l); }
        public override string GetDataTypeName(int i) { return r.GetDataTypeName(i); }
        public override DateTime GetDateTime(int i) { return r.GetDateTime(i); }
        public override decimal GetDecimal(int i) { return r.GetDecimal(i); }
        public override double GetDouble(int i) { return r.GetDouble(i); }
        public override IEnumerator GetEnumerator() { return new DbEnumerator(this); }
        public override Type GetFieldType(int i) { return r.GetFieldType(i); }
        public override float GetFloat(int i) { return r.GetFloat(i); }
        public override Guid GetGuid(int i) { return r.GetGuid(i); }
        public override short GetInt16(int i) { return r.GetInt16(i); }
        public override int GetInt32(int i) { return r.GetInt32(i); }
        public override long GetInt64(int i) { return r.GetInt64(i); }
        public override string GetString(int i) { return r.GetString(i); }
        public override object GetValue(int i) { return r.GetValue(i); }
        public override int GetValues(object[] values) { return r.GetValues(values); }
        public override bool IsDBNull(int i) { return r.IsDBNull(i); }
        public override bool NextResult() { return r.NextResult(); }
        public override bool Read() { return r.Read(); }
        public override void Close() { r.Close(); }
        protected override void Dispose(bool disposing) { if (disposing) r.Dispose(); }
    }
}
