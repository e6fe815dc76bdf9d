/*
 * Provides two POST endpoints for quality-check configuration. SetConfig writes the setValue
 * string from the request body, and QueryConfig reads the current setting back as JSON. Both act
 * only when Common.DBType is 0.
 */
using System.Web.Http;
using Warehouse.Code;
using Warehouse.DAL.SysConfig;
using Warehouse.Models.whMS;

namespace Warehouse.WebApi.SysConfig
{
    public class QCConfigController : ApiController
    {
        [Route("api/QCConfig/SetConfig"), HttpPost]
        public IHttpActionResult SetConfig(dynamic para)
        {
            string p = para.setValue;
            if (Common.DBType == 0)
            {
                QCConfigMSDal dal = new QCConfigMSDal();
                int n = dal.SetQCConfig(p);
                // A positive affected count from SetQCConfig means success; zero or a negative
                // count yields the fail response.
                if (n > 0)
                {
                    return Json(new bd<string, string>("success", "配置成功"));
                }
                else
                {
                    return Json(new bd<string, string>("fail", "配置失败"));
                }
            }
            // Any DBType other than 0 skips the database work and returns null.
            return null;
        }

        [Route("api/QCConfig/QueryConfig"), HttpPost]
        public IHttpActionResult QueryConfig()
        {
            if (Common.DBType == 0)
            {
                QCConfigMSDal dal = new QCConfigMSDal();
                tqcisenable m = dal.QueryQCConfig();
                return Json(m);
            }
            return null;
        }
    }
}
