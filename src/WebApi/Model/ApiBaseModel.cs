/*
 * Request model holding a single Token string, with no validation attributes.
 */
namespace Warehouse.WebApi.Model
{
  public class ApiBaseModel
  {
    public string Token { get; set; }
  }
}
