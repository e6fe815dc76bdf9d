/*
 * Query criteria of sales, work order, station, machine, workshop, test time range and a
 * lower-case field property. All eight properties, including field, are Required strings, so each
 * must be supplied for validation to pass.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.WebApi.Model
{
  public class StationNbrAndGoingWKSNew
  {
    #region Controller

    [Required]
    public string Sales { get; set; }


    [Required]
    public string WorkOrder { get; set; }
    [Required]
    public string Station { get; set; }
    [Required]
    public string Machine { get; set; }
    [Required]
    public string WorkShop { get; set; }
    [Required]
    public string TestTimeBegin { get; set; }
    [Required]
    public string TestTimeEnd { get; set; }
    [Required]
    public string field { get; set; }
    #endregion Controller
  }
}
