/*
 * Global database-type switch with constants for its values, taken from the DB enum order:
 * sqlserver is 0 and mysql is 1.
 */
namespace Warehouse.Code
{
    public static class Common
    {
       /// <summary>
       /// Defaults to 0, the SQL Server value, until something assigns it.
       /// </summary>
       public static int DBType;
    }

    enum DB
    {
        sqlserver,
        mysql
    }

    /// <summary>
    /// Values of Common.DBType: 0 SQL Server, 1 MySQL.
    /// </summary>
    public static class DBType
    {
        public const int MSSQL = (int)DB.sqlserver;
    }

    public static class DBOption
    {
        public static class CommonDBType
        {
            public const int MYSQL = (int)DB.mysql;
        }
    }
}
