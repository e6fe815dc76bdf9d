using System.Data.Entity.Validation;
using Warehouse.Models;
using Warehouse.DbOperation;
using Warehouse.Models.mesModel;
using Warehouse.Models.mesModel.V_PackingInfo;
using Dapper;

namespace Warehouse.DAL.EveryStationLotInfo
{
    public partial class EveryStationLotInfo
    {
        public EveryStationLotInfo() { }
    }
}
