/*
 * Request fields for a barcode reprint query: the test time range, work order and serial number,
 * each a Required string.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.WebApi.Model
{
  public class BarcodeReprintModel
  {
    [Required]
    public string TestTimeBegin { get; set; }

    [Required]
    public string TestTimeEnd { get; set; }

    [Required]
    public string WorkOrder { get; set; }

    [Required]
    public string SerialNum { get; set; }
  }
}
