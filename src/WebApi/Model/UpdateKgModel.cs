/*
 * Holds the Required SelectKg string array; a null array fails Required, but an empty array
 * passes.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.WebApi.Model
{
  public class UpdateKgModel
  {
    [Required]
    public string[] SelectKg { get; set; }
  }
}
