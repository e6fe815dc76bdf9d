/*
 * A single Required pallet number for looking up pack deletion history.
 */
using System.ComponentModel.DataAnnotations;
using System.Web;

namespace Warehouse.WebApi.Model
{
  public class PackDelHistoryModel
  {
    [Required]
    public string PalletNum { get; set; }
  }
}
