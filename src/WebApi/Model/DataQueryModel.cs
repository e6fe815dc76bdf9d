/*
 * Data query filter holding work order, work time, a test time range, workshop and serial number.
 * Every property is a Required string, including the times.
 */
using System.ComponentModel.DataAnnotations;
using System;

namespace Warehouse.WebApi.Model
{
  public class DataQueryModel
  {
    [Required]
    public string WorkOrder { get; set; }

    [Required]
    public string WorkTime { get; set; }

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
