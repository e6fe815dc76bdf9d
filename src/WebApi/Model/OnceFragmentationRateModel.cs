/*
 * Workshop and test time range are Required strings, while Machine carries no Required attribute,
 * so it may be omitted.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.WebApi.Model
{
  public class OnceFragmentationRateModel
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
