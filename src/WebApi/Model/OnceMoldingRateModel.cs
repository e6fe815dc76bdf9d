/*
 * Molding rate filter with a Required workshop and test time range, plus an optional Machine
 * string that has no Required attribute.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.WebApi.Model
{
  public class OnceMoldingRateModel
  {

    public string Machine { get; set; }

    [Required]
    public string WorkShop { get; set; }


    [Required]
    public string TestTimeBegin { get; set; }


    [Required]
    public string TestTimeEnd { get; set; }
  }
}
