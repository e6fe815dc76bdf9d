/*
 * Byte-backed list of database provider kinds, numbered from SqlServer as 0.
 */
using System.Data.Common;

public enum DbProviderType : byte
{
    SqlServer,
    MySql,
    SQLite,
    Oracle,
    ODBC,
    OleDb,
    Firebird,
    PostgreSql,
    DB2,
    Informix,
    SqlServerCe,
}
