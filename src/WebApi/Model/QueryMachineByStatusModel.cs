/*
 * Workshop and station, both Required, select the machines for a status query.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.WebApi.Model
{
  public class QueryMachineByStatusModel
  {

    [Required]
    public string WorkShop { get; set; }

    [Required]
    public string Station { get; set; }
  }
}
