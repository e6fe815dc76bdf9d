/*
 * Stock and location pair, both Required strings, for inventory queries.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.WebApi.Model
{
  public class InventoryModel
  {
    [Required]
    public string Stock { get; set; }


    [Required]
    public string Location { get; set; }
  }
}
