namespace Warehouse.Code
{
    public static class Common
    {
       public static int DBType;
    }

    enum DB
    {
        sqlserver,
        mysql
    }
}
