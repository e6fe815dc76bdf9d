/*
 * Serves HTTP POST endpoints for login and for looking up a user's name and report permissions,
 * each reading a JSON body through a dynamic parameter. Each action branches on Common.DBType: 0
 * goes to PermissionMSDal and the whMS user model, 1 to PermissionDal and the Permission user
 * model. Login first checks an encrypted expiry date from app settings, then matches the password
 * and sets a forms-authentication cookie plus a separate userid cookie. The other actions work
 * from a user id that the caller sends.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.Http;
using Warehouse.Code;
using Warehouse.DAL;
using Warehouse.DAL.Permission;
using Newtonsoft.Json.Linq;
using System.Security.Claims;
using Warehouse.Models.whMS;
using System.Data.SqlClient;
using Warehouse.Models.Permission;
using MySql.Data.MySqlClient;
using System.Web.Security;
using System.Web.Configuration;
using Warehouse.DAL.Encrypt;

namespace Warehouse.WebApi
{
    /// <summary>
    /// 账户相关服务
    /// </summary>
    public class AccountController : ApiController
    {
        /// <summary>
        /// These shared instances are used only by Permission; the other actions create a new DAL
        /// object on each call.
        /// </summary>
        PermissionMSDal DT = new PermissionMSDal();
        PermissionDal msql = new PermissionDal();
        /// <summary>
        /// 验证用户登录
        /// </summary>
        /// <param name="para">Body体，提交json格式的参数,例如{"username":"aaa","password":"bbb"}</param>
        /// <returns></returns>
        [Route("api/Account/Login")]
        [HttpPost]
        public IHttpActionResult Login(dynamic para)
        {
            string display = Convert.ToString(para.username);
            string password = Convert.ToString(para.password);

            #region 授权验证
            // The current time is read once, so the expiry check and the remaining-time text use
            // the same instant.
            DateTime now = DateTime.Now;
            string encryption = WebConfigurationManager.AppSettings["encryption"];
            if (encryption == null || encryption == "")
            {
                return Json(new { msg = "fail", data = "您无权打开报表平台" });
            }
            // The setting holds an encrypted date string, and decrypting and parsing it gives the
            // last licensed day; a value that does not parse makes Convert.ToDateTime throw
            // instead of returning a fail reply.
            string temp = AESHelper.Decrypt(encryption);
            DateTime endTime = Convert.ToDateTime(temp);
            // Adding one day makes the stored day count in full: an end date of the 10th stays
            // valid until midnight at the start of the 11th.
            endTime = endTime.AddDays(1);
            if (now > endTime)
            {
                return Json(new { msg = "fail", data = "您的权限已到期" });
            }
            string tips = string.Empty;
            TimeSpan span = endTime - now;
            int days = span.Days;
            // The countdown is built only within the last week; for example, 3 days 4 hours 5
            // minutes left gives days=3, hours=4, minutes=5, using the TimeSpan components rather
            // than totals.
            if (days <= 7)
            {
                int hours = span.Hours;
                int minutes = span.Minutes;
                int seconds = span.Seconds;
                tips = $"您的剩余使用天数为：{days.ToString()}天{hours.ToString()}小时{minutes.ToString()}分钟{seconds.ToString()}秒";
            }
            else
            {
                tips = "";
            }
            #endregion



            // Both branches run the same steps against different user models; any other DBType
            // gets the generic service-error reply.
            if (Common.DBType == 0)
            {
                Models.whMS.tuser user = new PermissionMSDal().GetUserInfoByName(display) as Models.whMS.tuser;

                if (user == null)
                    return Json(new { msg = "fail", data = "账号不存在" });

                // An exact, case-sensitive string comparison with the stored password.
                if (user.Password != password)
                    return Json(new { msg = "fail", data = "密码错误" });

                // The forms-auth ticket is named with the user id, and false makes it a session
                // cookie rather than a persistent one.
                HttpCookie cookie = FormsAuthentication.GetAuthCookie(Convert.ToString(user.UserId), false);
                // Removing by name before adding leaves only one auth cookie of that name in this
                // response.
                HttpContext.Current.Response.Cookies.Remove(cookie.Name);//移除掉可能存在的cookie
                HttpContext.Current.Response.Cookies.Add(cookie);
                // Indexing Cookies by a new name creates that cookie, so this adds a plain userid
                // cookie next to the auth ticket.
                HttpContext.Current.Response.Cookies["userid"].Value = Convert.ToString(user.UserId);

                // Only this branch returns the countdown text and day count; the DBType 1 branch
                // returns an empty data field.
                return Json(new { msg = "success", days = tips, span= days });
            }
            else if (Common.DBType == 1)
            {
                Models.Permission.tuser user = new PermissionDal().GetUserInfoByName(display) as Models.Permission.tuser;

                if (user == null)
                    return Json(new { msg = "fail", data = "账号不存在" });

                if (user.Password != password)
                    return Json(new { msg = "fail", data = "密码错误" });

                HttpCookie cookie = FormsAuthentication.GetAuthCookie(Convert.ToString(user.UserId), false);
                HttpContext.Current.Response.Cookies.Remove(cookie.Name);//移除掉可能存在的cookie
                HttpContext.Current.Response.Cookies.Add(cookie);
                HttpContext.Current.Response.Cookies["userid"].Value = Convert.ToString(user.UserId);

                return Json(new { msg = "success", data = "" });
            }

            else
            {
                return Json(new { msg = "fail", data = "服务出错" });
            }
        }


        /// <summary>
        /// 根据Id获取用户姓名
        /// </summary>
        /// <param name="para">Body体，提交json格式的参数,例如{"userid":1}</param>
        /// <returns></returns>
        [Route("api/Account/GetUserName")]
        [HttpPost]
        public IHttpActionResult GetUserName(dynamic para)
        {
            // The dynamic value is converted to int at runtime, so a missing or non-numeric userid
            // throws here.
            int userId = para.userid;
            switch (Common.DBType)
            {
                case 0:
                    // DisplayName is read straight from the result, with no null check on the
                    // user.
                    Models.whMS.tuser user = new PermissionMSDal().GetUserInfo(userId);
                    return Json(new { data = user.DisplayName });
                case 1:
                    Models.Permission.tuser userSql = new PermissionDal().GetUserInfo(userId);
                    return Json(new { data = userSql.DisplayName });
                default:
                    return Json(new { msg = "fail", data = "服务出错" });
            }
        }

        /// <summary>
        /// 根据userid返回该用户的报表权限
        /// </summary>
        /// <param name="para">Body体，包含userid</param>
        /// <returns></returns>
        [Route("api/Account/Permissions")]
        [HttpPost]
        public IHttpActionResult Permission(dynamic para)
        {
            // Here userid is passed on as a string, unlike the int used in GetUserName.
            string userid = para.userid;
            List<object> reports = new List<object>();
            // Any DBType other than 0 or 1 leaves reports as the empty list, so the reply is an
            // empty JSON array.
            switch (Common.DBType)
            {
                case 0:
                    reports = DT.Permissions(userid);
                    break;
                case 1:
                    reports = msql.Permissions(userid);
                    break;
            }
            return Json(reports);

        }

        /// <summary>
        /// 根据id查询用户名
        /// </summary>
        /// <param name="para"></param>
        /// <returns></returns>
        [Route("api/Account/SearchUserName")]
        [HttpPost]
        public IHttpActionResult SearchUserName(dynamic para)
        {
            // This reads the key userId, spelled differently from the userid key used by the other
            // actions.
            int id = para.userId;
            // Any DBType other than 1, not only 0, goes to PermissionMSDal here.
            string username = Common.DBType == 1 ? new PermissionDal().GetUserInfo(id).Username : new PermissionMSDal().GetUserInfo(id).Username;
            return Json(new { msg = "success", username = username });

        }

    }
}
