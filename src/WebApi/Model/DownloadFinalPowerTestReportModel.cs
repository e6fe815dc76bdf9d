/*
 * Holds DownloadDataList as an untyped object array; nothing here marks it Required.
 */
using System.ComponentModel.DataAnnotations;

namespace Warehouse.WebApi.Model
{
  public class DownloadFinalPowerTestReportModel
  {
    public object[] DownloadDataList { get; set; }

  }
}
