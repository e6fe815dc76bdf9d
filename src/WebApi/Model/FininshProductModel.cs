/*
 * Finished-product filter on work order, serial, sales, workshop, status, pallet and container.
 * All seven properties are Required strings, and Status is free text rather than an enum.
 */
using System.ComponentModel.DataAnnotations;
using System;

namespace Warehouse.WebApi.Model
{
  public class FininshProductModel
  {
    [Required]
    public string WorkOrder { get; set; }

    [Required]
    public string Serialno { get; set; }


    [Required]
    public string Sales { get; set; }

    [Required]
    public string WorkShop { get; set; }


    [Required]
    public string Status { get; set; }

    [Required]
    public string Palletno { get; set; }

    [Required]
    public string Containerno { get; set; }
  }
}
