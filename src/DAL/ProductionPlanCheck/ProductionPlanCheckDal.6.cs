using System.Web;
using Warehouse.Models.whMS;
using System.Data.Entity;
using Dapper;
using System.Data.SqlClient;
using Warehouse.ViewModel;
using Warehouse.Models.whERP;
using Warehouse.Controllers.pub;
using Warehouse.Models.whWAS;

namespace Warehouse.DAL.ProductionPlanCheck
{
    public partial class ProductionPlanCheckDal
    {




    }

}
