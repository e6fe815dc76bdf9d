/*
 * Gives the partial EveryStationLotInfo class its public parameterless constructor, which sets
 * nothing.
 */
using System.Data.Entity.Validation;
using Warehouse.Models;
using Warehouse.Models.mesModel;
using Dapper;

namespace Warehouse.DAL.EveryStationLotInfo
{
    public partial class EveryStationLotInfo
    {
        public EveryStationLotInfo() { }
    }
}
