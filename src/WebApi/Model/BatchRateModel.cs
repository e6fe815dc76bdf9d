/*
 * Workshop, work order and sales filter for batch rate queries; all three are Required strings.
 */
using System.ComponentModel.DataAnnotations;
using System.Web;

namespace Warehouse.WebApi.Model
{
  public class BatchRateModel
  {
    [Required]
    public string WorkShop { get; set; }

    [Required]
    public string WorkOrder { get; set; }

    [Required]
    public string Sales { get; set; }
  }
}
