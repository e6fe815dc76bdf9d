/*
 * A single Required workshop string used to query machines.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.WebApi.Model
{
  public class QueryMachineModel
  {

    [Required]
    public string WorkShop { get; set; }
  }
}
