/*
 * Handles POST api/ProductsInfo/ProductsInfo. The ProductsInfoDal held by each controller instance
 * supplies the product rows, which are returned serialized as JSON.
 */
using Warehouse.DAL.Config;
using System.Collections.Generic;
using System.Web.Http;

namespace Warehouse.WebApi.Config
{
  public class ProductsController : ApiController
  {
    ProductsInfoDal DT = new ProductsInfoDal();

    #region 查询

    [Route("api/ProductsInfo/ProductsInfo")]
    [HttpPost]
    public IHttpActionResult ProductsInfo(dynamic para)
    {
      var list = DT.ProductsInfo();
      return Json<List<dynamic>>(list);
    }
    #endregion 查询


  }
}
