/*
 * Reads and writes users, roles, the user-role and role-permission link rows, and permissions
 * through the whModel Entity Framework context. Every method opens its own context, runs one query
 * or one SaveChanges, and disposes the context. So returned entities are no longer tracked and no
 * two calls share a transaction. A user reaches permissions through tuserroles, then
 * trolepermissions, then tpermission, and both Permissions and GetUserPermission walk that chain.
 * Most boolean results mirror whether SaveChanges wrote at least one row.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Warehouse.Models;
using Warehouse.Models.Permission;


namespace Warehouse.DAL.Permission
{
  public  class PermissionDal
    {
        #region 用户
        /// <summary>
        /// Find looks up by primary key and returns null when no row has that key, so a missing
        /// user gives null rather than an exception.
        /// </summary>
        public tuser GetUserInfo(int userid)
        {
            using (var wh = new whModel())
            {
                var user = wh.tusers.Find(userid);
                return user;
            }
        }
        public tuser GetUserInfoByName(string name)
        {
            using (var wh = new whModel())
            {
                // FirstOrDefault runs the query and returns the first user whose Username equals
                // name, or null when none matches; with duplicate names it is whichever matching
                // row the database returns first.
                var user = wh.tusers.Where(a => a.Username == name);
                if (user != null)
                {
                    return user.FirstOrDefault();
                }
                else
                {
                    return null;
                }
            }
        }
        public List<tuser> GetAllInfo()
        {
            using (var wh = new whModel())
            {
                // Include loads each user's tuserroles in the same query, so the role links are
                // already filled in when the list is used after the context is disposed.
                var user = wh.tusers.Include("tuserroles").ToList();
                return user;
            }
        }
        /// <summary>
        ///  添加用户
        /// </summary>
        /// <param name="user"></param>
        /// <returns></returns>
        public bool AddUser(tuser user, ref int userid)
        {
            try
            {
                using (var wh = new whModel())
                {
                    wh.tusers.Add(user);
                    // SaveChanges returns the number of rows written; UserId is read from the
                    // entity after the save, so a key the database generates is passed back
                    // through userid.
                    var con = wh.SaveChanges();
                    if (con > 0)
                    {
                        userid = user.UserId;
                        return true;
                    }
                    else
                    {
                        return false;
                    }
                }
            }
            catch(System.Data.Entity.Validation.DbEntityValidationException ex)
            {
                var results= ex.EntityValidationErrors;
                throw ex;
            }
        }
        /// <summary>
        /// 删除用户
        /// </summary>
        /// <param name="userid"></param>
        /// <returns></returns>
        public bool DelUser(int userid)
        {
            using (var wh = new whModel())
            {
                // Removing needs the tracked entity, so the row is loaded first; an unknown id
                // returns false without any delete.
                var user = wh.tusers.Find(userid);
                if (user == null)
                {

                    return false;
                }
                wh.tusers.Remove(user);
                // The SaveChanges count is not checked: true means the user was found and the save
                // did not throw.
                wh.SaveChanges();
                return true;
            }
        }
        public bool UpdateUser(tuser user)
        {
            try
            {
                using (var wh = new whModel())
                {
                    var obj = wh.tusers.Find(user.UserId);
                    if (obj == null)
                    {
                        return false;
                    }
                    else
                    {
                        // SetValues copies the scalar properties of the passed user onto the
                        // tracked row by name; navigation collections on the argument are not
                        // copied.
                        wh.Entry(obj).CurrentValues.SetValues(user);
                        wh.SaveChanges();
                        return true;
                    }
                }
            }catch(System.Data.Entity.Validation.DbEntityValidationException ex)
            {
                var results = ex.EntityValidationErrors;
                // Unlike AddUser, a validation failure here is reported as false instead of being
                // thrown to the caller.
                return false;
            }
        }
        /// <summary>
        /// 添加用户角色
        /// </summary>
        /// <param name="userrolelist"></param>
        /// <returns></returns>
        public bool AddUserRole(List<tuserrole> userrolelist)
        {
            using (var wh = new whModel())
            {
                wh.tuserroles.AddRange(userrolelist);
                // An empty list adds nothing, so SaveChanges returns 0 and the method returns
                // false even though nothing failed.
                var con = wh.SaveChanges();
                if (con > 0)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }
        /// <summary>
        /// 删除用户角色表内容
        /// </summary>
        /// <param name="userid"></param>
        /// <returns></returns>
        public bool DelUserRoles(int userid)
        {
            using (var wh = new whModel())
            {
                // The query runs only when RemoveRange enumerates it, which loads every link row
                // of the user and marks each one deleted.
                var info = wh.tuserroles.Where(a =>a.UserId== userid);
                wh.tuserroles.RemoveRange(info);
                // A user with no roles gives 0 rows written and so false. DelUserRoles and
                // AddUserRole each use their own context and save, so calling them one after the
                // other is two separate transactions.
                var con = wh.SaveChanges();
                if (con > 0)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
         }
        /// <summary>
        /// 查询角色列表
        /// </summary>
        /// <returns></returns>
        public List<trole> QueryRole()
        {
            using (var wh = new whModel())
            {
                // Loads every role without its trolepermissions, unlike GetAllRoleInfo.
                var lst = wh.troles.ToList();
                return lst;
            }
        }
        /// <summary>
        /// 查询用户角色
        /// </summary>
        /// <param name="userid"></param>
        /// <returns></returns>
        public List<tuserrole> QueryUserRole(int userid)
        {
            using (var wh = new whModel())
            {
                // ToList runs the query while the context is alive; an unexecuted query returned
                // from here would fail once the context is disposed.
                var lst = wh.tuserroles.Where(a => a.UserId == userid).ToList();
                return lst;
            }
        }
        #endregion
        #region 角色
        public trole GetRoleInfo(int roleid)
        {
            using (var wh = new whModel())
            {
                // Returns null when no role has that key.
                var user = wh.troles.Find(roleid);
                return user;
            }
        }
        public List<trole> GetAllRoleInfo()
        {
            using (var wh = new whModel())
            {
                // Each role arrives with its trolepermissions loaded eagerly in the same query.
                var role = wh.troles.Include("trolepermissions").ToList();
                return role;
            }
        }
        /// <summary>
        ///  添加角色
        /// </summary>
        /// <param name="role"></param>
        /// <returns></returns>
        public bool AddRole(trole role, ref int roleid)
        {
            try
            {
                using (var wh = new whModel())
                {
                    wh.troles.Add(role);
                    // On success the saved RoleId is copied to roleid; a validation failure is
                    // rethrown, as in AddUser.
                    var con = wh.SaveChanges();
                    if (con > 0)
                    {
                        roleid = role.RoleId;
                        return true;
                    }
                    else
                    {
                        return false;
                    }
                }
            }
            catch(System.Data.Entity.Validation.DbEntityValidationException ex)
            {
                var results = ex.EntityValidationErrors;
                throw ex;
            }
        }
        /// <summary>
        /// 删除角色
        /// </summary>
        /// <param name="roleid"></param>
        /// <returns></returns>
        public bool DelRole(int roleid)
        {
            using (var wh = new whModel())
            {
                // An unknown role id returns false. Otherwise the role is removed and true is
                // returned without checking the save count; its rows in trolepermissions and
                // tuserroles are not touched by this method.
                var user = wh.troles.Find(roleid);
                if (user == null)
                {

                    return false;
                }
                wh.troles.Remove(user);
                wh.SaveChanges();
                return true;
            }
        }
        public bool UpdateRole(trole role)
        {
            try
            {
                using (var wh = new whModel())
                {
                    var obj = wh.troles.Find(role.RoleId);
                    if (obj == null)
                    {
                        return false;
                    }
                    else
                    {
                        // This is the same copy-onto-tracked-row update as UpdateUser, with
                        // validation errors mapped to false.
                        wh.Entry(obj).CurrentValues.SetValues(role);
                        wh.SaveChanges();
                        return true;
                    }
                }
            }catch(System.Data.Entity.Validation.DbEntityValidationException ex)
            {
                var results = ex.EntityValidationErrors;
                return false;
            }
        }
        /// <summary>
        /// 添加角色权限
        /// </summary>
        /// <param name="rolepermissionlist"></param>
        /// <returns></returns>
        public bool AddRolePermission(List<trolepermission> rolepermissionlist)
        {
            using (var wh = new whModel())
            {
                wh.trolepermissions.AddRange(rolepermissionlist);
                // Returns false for an empty list, since nothing is written.
                var con = wh.SaveChanges();
                if (con > 0)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }
        /// <summary>
        /// 删除角色权限表
        /// </summary>
        /// <param name="roleid"></param>
        /// <returns></returns>
        public bool DelRolePermissions(int roleid)
        {
            using (var wh = new whModel())
            {
                // Removes every permission link of the role; a role with none returns false, so
                // false does not by itself mean failure.
                var info = wh.trolepermissions.Where(a => a.RoleId == roleid);
                wh.trolepermissions.RemoveRange(info);
                var con = wh.SaveChanges();
                if (con > 0)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }
        /// <summary>
        /// 查询权限列表
        /// </summary>
        /// <returns></returns>
        public List<tpermission> QueryPermission()
        {
            using (var wh = new whModel())
            {
                // Returns all permission rows, with no filtering by user or role.
                var lst = wh.tpermissions.ToList();
                return lst;
            }
        }
        /// <summary>
        /// 查询用户角色权限
        /// </summary>
        /// <param name="roleid"></param>
        /// <returns></returns>
        public List<trolepermission> QueryRolePermission(int roleid)
        {
            using (var wh = new whModel())
            {
                // The caller passes the role being edited; its permissions are returned.
                var lst = wh.trolepermissions.Where(a => a.RoleId == roleid).ToList();
                return lst;
            }
        }
        #endregion
        #region 权限
        public List<object> Permissions(string UserId)
        {
            using (var wh = new whModel())
            {
               
                StringBuilder whereStr = new StringBuilder();
                // A null id becomes an empty string and each single quote is doubled, the T-SQL
                // way of writing a quote inside a literal. So an input a'b becomes the literal
                // 'a''b' and stays inside the quotes.
                whereStr.Append("and c.UserId  = '" + (UserId ?? string.Empty).Replace("'", "''") + "'  ");
               
                // The base condition where 1=1 lets the appended condition begin with "and". The
                // c.UserId test drops rows where the left joins found no user link, so only
                // permissions reached through one of the user's roles remain. A permission granted
                // by two of the user's roles comes back twice, once per role.
                string sql = @"SELECT a.PermissionName
              FROM [wh].[dbo].[tpermission] a
              left join [wh].[dbo].[trolepermissions] b
              on a.PermissionId =b.PermissionId
              left join [wh].[dbo].[tuserroles] c
              on b.RoleId =c.RoleId
              where 1=1"+ whereStr;

                // The result is materialized with ToList inside the using block, before the
                // context is disposed.
                var res = Extend.DynamicListFromSql(wh, sql, null);
                return res.ToList();
               
            }
        }
        /// <summary>
        /// The permissions (with their Remark, the action name they grant) a user holds through
        /// any of its roles.
        /// </summary>
        public List<tpermission> GetUserPermission(int userid)
        {
            using (var wh = new whModel())
            {
                // roleIds and permissionIds are unexecuted queries; Contains on them becomes
                // subqueries, so the whole chain runs as one SQL statement at ToList.
                var roleIds = wh.tuserroles.Where(a => a.UserId == userid).Select(a => a.RoleId);
                var permissionIds = wh.trolepermissions.Where(a => roleIds.Contains(a.RoleId)).Select(a => a.PermissionId);
                // Filtering tpermissions directly returns each permission once, even when several
                // of the user's roles grant it. For example, roles 1 and 2 both granting
                // permission 7 yield a single permission 7, where Permissions would return it
                // twice.
                return wh.tpermissions.Where(a => permissionIds.Contains(a.PermissionId)).ToList();
            }
        }
        #endregion
    }
}
