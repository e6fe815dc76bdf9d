/*
 * Pack output detail criteria with the same eight Required string properties as
 * PackOutputControllerModel: work order, time range, workshop, serial, check number, container and
 * pallet.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.WebApi.Model
{
  public class PackOutputDetailControllerModel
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
