/*
 * Filter of workshop, work order and sales, each a Required string, for batch cell data queries.
 */
using System.ComponentModel.DataAnnotations;
using System.Web;

namespace Warehouse.WebApi.Model
{
  public class BatchDataOfCellModel
  {
    [Required]
    public string WorkShop { get; set; }

    [Required]
    public string WorkOrder { get; set; }

    [Required]
    public string Sales { get; set; }
  }
}
