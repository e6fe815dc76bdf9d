/*
 * Exposes three POST endpoints that read a dynamic JSON body and pass its fields to LCLMSDalObj,
 * wrapping each result for Json. AffirmInfo and SubmitInfo share one flow. Each looks up the
 * account by Email and fails if no row comes back. Each then compares the first row's Password
 * with the supplied one before returning the user's authorities or a password-change result.
 */
using Warehouse.DAL.LCL;
using Warehouse.WebApi;
using Dapper;
using System.Collections.Generic;
using System.Web;
using System.Web.Http;
using System.Web.Routing;

namespace Warehouse.WebApi
{
    public partial class LCLController : BaseController
    {
        [Route("api/LCL/test")]
        [HttpPost]
        public IHttpActionResult test(dynamic para)
        {
            // ToString turns the dynamic container field into the string the query takes, so the
            // body must include container.
            var vm = LCLMSDalObj.QueryPalletinfoAndStockInfo(para.container.ToString());
            return Json(new ap<dynamic>(vm));
        }


        [Route("api/LCL/AffirmInfo")]
        [HttpPost]
        public IHttpActionResult AffirmInfo(dynamic para)
        {
            string Email = para.Email;
            string Password = para.Password;
            var vm = LCLMSDalObj.AffirmInfo(Email);
            // An empty result means no account matched Email, so the reply is "fail" with the
            // account message.
            if (vm.Count == 0)
            {
                return Json(new ah<string, string>("fail", "您输入的账号有误"));
            }
            else
            {
                // Only the first row is checked, and string == is an ordinal, case-sensitive
                // comparison.
                if (vm[0].Password == Password)
                {
                    var Auth = LCLMSDalObj.SearchUserAuth(Email);
                    return Json(new ah<string, List<dynamic>>("success", Auth));
                }
                else
                {
                    return Json(new ah<string, string>("fail", "您输入的密码有误"));
                }
            }
        }


        [Route("api/LCL/SubmitInfo")]
        [HttpPost]
        public IHttpActionResult SubmitInfo(dynamic para)
        {
            string Email = para.Email;
            string oldPassword = para.oldPassword;
            string newPassword = para.newPassword;
            string affirmPassword = para.affirmPassword;

            var vm = LCLMSDalObj.AffirmInfo(Email);
            if (vm.Count == 0)
            {
                return Json(new ah<string, string>("fail", "您输入的账号有误"));
            }
            else
            {
                if (vm[0].Password == oldPassword)
                {
                    // The value written as the new password is affirmPassword.
                    var Auth = LCLMSDalObj.ChangePassword(Email, affirmPassword);
                    return Json(new ah<string, List<dynamic>>("success", Auth));
                }
                else
                {
                    return Json(new ah<string, string>("fail", "您输入的密码有误"));
                }
            }
        }


    }
}
