// Stand-in for the report service client (IntexReptServBLClient) that the host hands to its
// documents as "proxy". The documents only hold it; BaseFunction.Connect2Proxy runs their queries.
namespace WPFExcelReport
{
    public class IntexReptServBLClient
    {
    }
}
