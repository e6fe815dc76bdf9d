/*
 * Quality check filter of work order, test time range, workshop and serial number, each a Required
 * string.
 */
using System.ComponentModel.DataAnnotations;
using System;

namespace Warehouse.WebApi.Model
{
  public class QCModel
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
  }
}
