/*
 * Test time range and pallet number, all three Required strings, form the filter for this query.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.WebApi.Model
{
  public class VelriBexModel
  {
    [Required]
    public string TestTimeBegin { get; set; }

    [Required]
    public string TestTimeEnd { get; set; }

    [Required]
    public string PalletNum { get; set; }
  }
}
