/*
 * Upshift rate filter of test time range and work order, all three Required strings.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.WebApi.Model
{
  public class UpshiftRateModel
  {
    [Required]
    public string TestTimeBegin { get; set; }

    [Required]
    public string TestTimeEnd { get; set; }

    [Required]
    public string WorkOrder { get; set; }
  }
}
