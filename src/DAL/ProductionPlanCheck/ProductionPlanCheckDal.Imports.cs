using System.Web;
using Warehouse.Models.whMS;
using System.Data.Entity;
using Dapper;
using System.Data.SqlClient;

namespace Warehouse.DAL.ProductionPlanCheck
{
    public partial class ProductionPlanCheckDal
    {




    }

}
