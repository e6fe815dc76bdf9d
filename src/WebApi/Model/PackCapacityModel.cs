/*
 * Workshop, work order and sales filter for packing capacity queries, each a Required string.
 */
using System.ComponentModel.DataAnnotations;
using System.Web;

namespace Warehouse.WebApi.Model
{
  public class PackCapacityModel
  {
    [Required]
    public string WorkShop { get; set; }

    [Required]
    public string WorkOrder { get; set; }

    [Required]
    public string Sales { get; set; }
  }
}
