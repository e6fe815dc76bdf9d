/*
 * Search criteria for the multiple test detail report: work order, test time range, workshop and
 * serial number. All five are Required strings, with the times passed as text.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.WebApi.Model
{
  public class MultipleTestDetailReportSeerchModel
  {
    #region Controller

    [Required]
    public string WorkOrder { get; set; }

    [Required]
    public string TestTimeBegin { get; set; }

    [Required]
    public string TestTimeEnd { get; set; }

    [Required]
    public string WorkShop { get; set; }

    [Required]
    public string SerialNum { get; set; }

    #endregion Controller
  }
}
