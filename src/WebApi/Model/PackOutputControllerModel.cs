/*
 * Pack output search criteria: work order, test time range, workshop, serial, check number,
 * container and pallet. All eight are Required strings, and the property set matches
 * PackOutputDetailControllerModel.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.WebApi.Model
{
  public class PackOutputControllerModel
  {
    [Required]
    public string WorkOrder { get; set; }
    [Required]
    public string TestTimeBegin { get; set; }

    [Required]
    public string TestTimeEnd { get; set; }

    [Required]
    public string WorkShop { get; set; }


    [Required]
    public string SerialNum { get; set; }


    [Required]
    public string Checkno { get; set; }


    [Required]
    public string ContainerNum { get; set; }


    [Required]
    public string PalletNum { get; set; }
  }
}
