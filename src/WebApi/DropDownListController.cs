/*
 * Serves the option lists for front-end drop-downs. It has four POST endpoints that take no input,
 * and each one calls a single DAL method and returns that method's list as JSON. The attribute
 * routes put every URL under api/StockIn, not under this controller's name.
 */
using System.Collections.Generic;
using System.Web;
using System.Web.Http;
using Warehouse.DAL.DropDownListDal;

namespace Warehouse.WebApi
{
    /// <summary>
    /// 下拉列表
    /// </summary>
    public class DropDownListController : ApiController
    {
        /// <summary>
        /// One DAL object serves all four actions of this controller instance.
        /// </summary>
        DAL.DropDownListDal.DropDownListDal DropDownListDal = new DAL.DropDownListDal.DropDownListDal();

        #region 尺寸类型
        //尺寸类型
        [Route("api/StockIn/worksiteL6")]
        [HttpPost]
        public IHttpActionResult worksiteL6()
        {
            // Because the route attribute sets the URL, callers must post to
            // api/StockIn/worksiteL6.
            List<object> list = DropDownListDal.worksiteL6();
            return Json(list);
        }
        #endregion

        #region 尺寸L8
        //尺寸L8
        [Route("api/StockIn/worksiteL8")]
        [HttpPost]
        public IHttpActionResult worksiteL8()
        {
            // This is the L8 counterpart of worksiteL6, with the same call and response shape.
            List<object> list = DropDownListDal.worksiteL8();
            return Json(list);
        }
        #endregion

        #region 车间类型L6
        //车间类型L6
        [Route("api/StockIn/WorkShopL6")]
        [HttpPost]
        public IHttpActionResult WorkShopL6()
        {
            // Returns the L6 workshop options as they come from the DAL.
            List<object> list = DropDownListDal.WorkShopL6();
            return Json(list);
        }
        #endregion

        #region 车间类型L8
        //车间类型L8
        [Route("api/StockIn/WorkShopL8")]
        [HttpPost]
        public IHttpActionResult WorkShopL8()
        {
            // Returns the L8 workshop options, mirroring WorkShopL6.
            List<object> list = DropDownListDal.WorkShopL8();
            return Json(list);
        }
        #endregion

    }
}
