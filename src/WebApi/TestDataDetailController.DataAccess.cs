/*
 * Gives the partial controller a data-access object for test data detail records, created once per
 * controller instance.
 */
using System.Web;
using Warehouse.DAL.TestDataDetail;
using System.Data.Entity;
using Newtonsoft.Json;
using System.Web.Http;
using System.Web.UI;
using Warehouse.BLL;
using System.Net.Http;
using System.Net.Http.Headers;
using NPOI.XSSF.UserModel;
using NPOI.SS.UserModel;

namespace Warehouse.WebApi
{
    public partial class TestDataDetailController : BaseController
    {
        /// <summary>
        /// The initializer runs each time the controller is constructed, and this part never
        /// disposes the object.
        /// </summary>
        private global::Warehouse.DAL.TestDataDetail.TestDataDetail db = new DAL.TestDataDetail.TestDataDetail();
    }
}
