/*
 * Carries one integer StockId, which defaults to 0 when omitted.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.WebApi.Model
{
  public class SearchStockLocationModel
  {
    public int StockId { get; set; }
  }
}
