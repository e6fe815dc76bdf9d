/*
 * Search criteria for the final power test report: work order, pallet, test time range, workshop,
 * order, container, check number and serial number. All nine are strings marked Required, and the
 * time bounds are text rather than DateTime values.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.WebApi.Model
{
  public class FinalPowerTestReportSearchModel
  {
    #region Controller

    [Required]
    public string WorkOrder { get; set; }

    [Required]
    public string PalletNum { get; set; }

    [Required]
    public string TestTimeBegin { get; set; }

    [Required]
    public string TestTimeEnd { get; set; }

    [Required]
    public string WorkShop { get; set; }

    [Required]
    public string OrderNum { get; set; }

    [Required]
    public string ContainerNum { get; set; }

    [Required]
    public string CheckNum { get; set; }

    [Required]
    public string SerialNum { get; set; }

    #endregion Controller
  }
}
