/*
 * Production report filter on work order, test time range, workshop, sales and station. All six
 * are Required strings, with the times kept as text.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.WebApi.Model
{
  public class ProductionReportModel
  {
    [Required]
    public string WorkOrder { get; set; }
    [Required]
    public string TestTimeBegin { get; set; }
    [Required]
    public string TestTimeEnd { get; set; }
    [Required]
    public string WorkShop { get; set; }
    [Required]
    public string Sales { get; set; }
    [Required]
    public string Station { get; set; }

  }
}
