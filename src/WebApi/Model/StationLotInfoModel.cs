namespace Warehouse.WebApi.Model
{
  /// <summary>
  /// Filters of the per-station lot listing (EveryStationLotInfo / YieldByStationAndEqp Station_capacity).
  /// </summary>
  public class StationLotInfoModel
  {
    public string StartDTFlg { get; set; }

    public string StartDateTime { get; set; }

    public string EndDTFlg { get; set; }

    public string EndDateTime { get; set; }

    public string WorkShop { get; set; }

    public string ModuleID { get; set; }

    public string WorkOrder { get; set; }

    public string Banci { get; set; }

    public string Station { get; set; }

    /// <summary>
    /// True when no filter is set: no time bound flagged "Y" and no workshop, module, work order or shift.
    /// </summary>
    public bool checkEmpty()
    {
      return StartDTFlg != "Y" && EndDTFlg != "Y" && string.IsNullOrEmpty(WorkShop) && string.IsNullOrEmpty(ModuleID)
        && string.IsNullOrEmpty(WorkOrder) && string.IsNullOrEmpty(Banci);
    }
  }
}
