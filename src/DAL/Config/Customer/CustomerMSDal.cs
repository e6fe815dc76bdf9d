/*
 * Looks up a single customer row by its key in the level-4 database, returning null when no row
 * has that id.
 */
using System.Web;
using Warehouse.Models.mesLevel4;
using Warehouse.Models.DTO;
using System.Data.Entity;
namespace Warehouse.DAL.Config.Customer
{
    public class CustomerMSDal
    {
        public Warehouse.Models.mesLevel4.customer Query(string CustomerId)
        {
            using (mesLevel4Model context = new mesLevel4Model())
            {
                return context.customers.Find(CustomerId);
            }
        }
    }
}
