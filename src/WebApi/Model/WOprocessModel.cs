/*
 * A single Required work order string used for process queries.
 */
using System.ComponentModel.DataAnnotations;
using System.Web;

namespace Warehouse.WebApi.Model
{
  public class WOprocessModel
  {
    [Required]
    public string WorkOrder { get; set; }
  }
}
