/*
 * Shipment report filter on power, test time range, workshop, production and container number. All
 * six properties are Required strings, the times included.
 */
using System.ComponentModel.DataAnnotations;
using System;

namespace Warehouse.WebApi.Model
{
  public class ShipmentReportModel
  {
    [Required]
    public string Power { get; set; }

    [Required]
    public string TestTimeBegin { get; set; }


    [Required]
    public string TestTimeEnd { get; set; }

    [Required]
    public string WorkShop { get; set; }


    [Required]
    public string Production { get; set; }

    [Required]
    public string Containerno { get; set; }
  }
}
