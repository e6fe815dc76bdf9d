namespace Warehouse.DAL.YieldByStationAndEqp
{
    /// <summary>
    /// 各工站、机台的批次良率：Station_capacity 即 EveryStationLotInfo 的同一查询。
    /// </summary>
    public class YieldByStationAndEqp : global::Warehouse.DAL.EveryStationLotInfo.EveryStationLotInfo
    {
    }
}
