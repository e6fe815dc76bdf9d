/*
 * Lot query criteria of sales, work order, workshop and test time range. All five are Required
 * strings, so an empty value fails validation.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.WebApi.Model
{
  public class WorkLotModel
  {
    #region Controller

    [Required]
    public string Sales { get; set; }


    [Required]
    public string WorkOrder { get; set; }

    [Required]
    public string WorkShop { get; set; }

    [Required]
    public string TestTimeBegin { get; set; }


    [Required]
    public string TestTimeEnd { get; set; }


    #endregion Controller
  }
}
