/*
 * Storage query filter with twelve Required strings: power and final grade, test time range,
 * workshop, work order, stock, location, container, serial, sale order and pallet. Under
 * DataAnnotations validation, Required also rejects empty strings, so each property must carry
 * text.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.WebApi.Model
{
  public class StorageModel
  {
    [Required]
    public string PowerGrade { get; set; }

    [Required]
    public string FinalGrade { get; set; }

    [Required]
    public string TestTimeBegin { get; set; }

    [Required]
    public string TestTimeEnd { get; set; }

    [Required]
    public string WorkShop { get; set; }

    [Required]
    public string WorkOrder { get; set; }

    [Required]
    public string Stock { get; set; }

    [Required]
    public string Location { get; set; }

    [Required]
    public string Containerno { get; set; }

    [Required]
    public string SerialNum { get; set; }

    [Required]
    public string SaleOrder { get; set; }

    [Required]
    public string Palletno { get; set; }
  }
}
