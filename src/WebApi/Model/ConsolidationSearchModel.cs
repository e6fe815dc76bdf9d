/*
 * Consolidation search criteria: container, pallet, a FullNum count and the selected Kg values.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.WebApi.Model
{
  public class ConsolidationSearchModel
  {
    //查询组另条件

    [Required]
    public string ContainerNum { get; set; }


    [Required]
    public string PalletNum { get; set; }

    /// <summary>
    /// An int is never null, so Required always passes here, and an absent FullNum arrives as 0.
    /// </summary>
    [Required]
    public int FullNum { get; set; }


    [Required]
    public string[] SelectKg { get; set; }
  }
}
