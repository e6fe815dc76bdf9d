/*
 * A single Required work order string used to query material batch numbers.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.WebApi.Model
{
  public class MaterialBatchNumberModel
  {
    [Required]
    public string WorkOrder { get; set; }
  }
}
