/*
 * Empty public class with no members in the shared code namespace.
 */
using System.Web;

namespace Warehouse.Code
{
    public class Authorize
    {
    }
}
