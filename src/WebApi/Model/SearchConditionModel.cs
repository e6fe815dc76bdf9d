/*
 * Carries one integer LocationId, and an absent value binds as 0.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.WebApi.Model
{
  public class SearchConditionModel
  {
    public int LocationId { get; set; }
  }
}
