/*
 * Filter on work order, test time range, sales and customer for finish status queries. All five
 * properties are Required strings, with the times kept as text.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.WebApi.Model
{
  public class WOFinsihStatusModel
  {
    #region Controller

    [Required]
    public string WorkOrder { get; set; }

    [Required]
    public string TestTimeBegin { get; set; }

    [Required]
    public string TestTimeEnd { get; set; }

    [Required]
    public string Sales { get; set; }

    [Required]
    public string Customer { get; set; }
    #endregion Controller
  }
}
