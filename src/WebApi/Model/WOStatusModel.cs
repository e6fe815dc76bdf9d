/*
 * Work order and sales, both Required strings, used for status queries.
 */
using System.ComponentModel.DataAnnotations;
using System.Web;

namespace Warehouse.WebApi.Model
{
  public class WOStatusModel
  {
    [Required]
    public string WorkOrder { get; set; }

    [Required]
    public string Sales { get; set; }
  }
}
