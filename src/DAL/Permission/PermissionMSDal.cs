/*
 * Reads and writes users, roles, permissions and the two link tables that join them (user to role,
 * role to permission) through the whMSModel Entity Framework context. Each method opens its own
 * context in a using block and disposes it before returning, so changes never span two calls and
 * returned entities are no longer tracked. User and role inserts return the new key through a ref
 * parameter. Link rows are handled as whole sets per id: one method deletes every row for an id
 * and another adds a list. Permission lookups for a user follow user to roles to role permissions
 * to permissions, either as raw SQL or as composed LINQ.
 */
using Warehouse.Models.whMS;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Dynamic;
using Dapper;
using System.Data.SqlClient;
using System.Data;

namespace Warehouse.DAL.Permission
{
    public class PermissionMSDal
    {
        /// <summary>
        /// 获取单个信息
        /// </summary>
        public tuser GetUserInfo(int userid)
        {
            using (whMSModel mModel = new whMSModel())
            {
                // Find looks up by primary key; because the context is new on each call, it goes
                // to the database, and it returns null when no user has that id.
                tuser info = mModel.tusers.Find(userid);

                return info;
            }
        }

        /// <summary>
        /// 获取单个信息
        /// </summary>
        public tuser GetUserInfoByName(string name)
        {
            using (whMSModel model = new whMSModel())
            {
                var value = model.tusers.Where(x => x.Username == name);

                if (value != null)
                {
                    // FirstOrDefault returns the first user whose Username equals name, or null
                    // when none matches; with no ordering, which of several same-named users comes
                    // back is not fixed.
                    return value.FirstOrDefault();
                }
                return null;
            }
        }


        public List<tuser> GetAllInfo()
        {
            using (whMSModel mModel = new whMSModel())
            {
                // Include loads each user's tuserroles rows in the same query, so they are filled
                // in on the returned users even after the context is disposed.
                List<tuser> info = mModel.tusers.Include("tuserroles").ToList();
                return info;
            }
        }

        public bool AddUser(tuser user, ref int userid)
        {
            try
            {
                using (whMSModel mModel = new whMSModel())
                {
                    mModel.tusers.Add(user);
                    // SaveChanges returns the number of rows written, so one inserted user gives
                    // 1; EF also copies the store-generated key back into user, which is why
                    // UserId is read only after the save.
                    int count = mModel.SaveChanges();

                    if (count > 0)
                    {
                        userid = user.UserId;
                        return true;
                    }

                    return false;
                }
            }
            catch (System.Data.Entity.Validation.DbEntityValidationException ex)
            {

                var errorMessages = ex.EntityValidationErrors;


                throw ex;
            }

        }


        public bool DelUser(int userid)
        {

            using (whMSModel mModel = new whMSModel())
            {
                // Returns false only when no user has the id; otherwise the user is removed and
                // true is reported after saving.
                tuser info = mModel.tusers.Find(userid);

                if (info == null)
                    return false;

                mModel.tusers.Remove(info);

                mModel.SaveChanges();
                return true;
            }

        }

        public bool UpdateUser(tuser user)
        {
            try
            {
                using (whMSModel mModel = new whMSModel())
                {
                    tuser info = mModel.tusers.Find(user.UserId);
                    if (info == null)
                        return false;

                    // SetValues copies the scalar properties of the passed user onto the tracked
                    // entity by name, so only changed columns are marked modified; navigation
                    // collections such as tuserroles are not copied.
                    mModel.Entry(info).CurrentValues.SetValues(user);
                    mModel.SaveChanges();

                    return true;
                }
            }
            catch (System.Data.Entity.Validation.DbEntityValidationException ex)
            {
                var errorMessages = ex.EntityValidationErrors;



                // Unlike AddUser, a validation failure here is reported as false instead of being
                // thrown.
                return false;
            }


        }


        public bool AddUserRole(List<tuserrole> userrolelist)
        {
            using (whMSModel mModel = new whMSModel())
            {
                mModel.tuserroles.AddRange(userrolelist);

                // An empty list saves nothing, giving count 0 and so false.
                int count = mModel.SaveChanges();

                if (count > 0)
                {
                    return true;
                }
                return false;
            }
        }


        public bool DelUserRoles(int userid)
        {
            using (whMSModel mModel = new whMSModel())
            {
                var userroles = mModel.tuserroles.Where(a => a.UserId == userid);
                mModel.tuserroles.RemoveRange(userroles);

                // count is the number of deleted link rows; a user with no roles gives 0 and
                // false, so false here does not mean the delete failed.
                int count = mModel.SaveChanges();

                if (count > 0)
                {
                    return true;
                }
                return false;
            }
        }

        /// <summary>
        /// 查询角色
        /// </summary>
        public List<trole> QueryRole()
        {
            using (whMSModel mModel = new whMSModel())
            {
                List<trole> rolelist = mModel.troles.ToList();

                return rolelist;
            }
        }

        public List<tuserrole> QueryUserRole(int userid)
        {
            using (whMSModel mModel = new whMSModel())
            {
                // Returns an empty list when the user has no roles.
                List<tuserrole> userrolelist = mModel.tuserroles.Where(a => a.UserId == userid).ToList();

                return userrolelist;
            }
        }


        public trole GetRoleInfo(int roleid)
        {
            using (whMSModel mModel = new whMSModel())
            {
                trole info = mModel.troles.Find(roleid);

                return info;
            }
        }


        public List<trole> GetAllRoleInfo()
        {
            using (whMSModel mModel = new whMSModel())
            {
                // Include loads each role's trolepermissions rows with the roles, so they are
                // available after the context is disposed.
                List<trole> info = mModel.troles.Include("trolepermissions").ToList();

                return info;
            }
        }

        public bool AddRole(trole role, ref int roleid)
        {
            try
            {
                using (whMSModel mModel = new whMSModel())
                {
                    mModel.troles.Add(role);
                    // As in AddUser, RoleId holds the generated key only after SaveChanges has
                    // run.
                    int count = mModel.SaveChanges();

                    if (count > 0)
                    {
                        roleid = role.RoleId;
                        return true;
                    }

                    return false;
                }
            }
            catch (System.Data.Entity.Validation.DbEntityValidationException ex)
            {

                var errorMessages = ex.EntityValidationErrors;


                throw ex;
            }

        }


        public bool DelRole(int roleid)
        {

            using (whMSModel mModel = new whMSModel())
            {
                trole info = mModel.troles.Find(roleid);

                if (info == null)
                    return false;

                mModel.troles.Remove(info);

                mModel.SaveChanges();
                return true;
            }

        }

        public bool UpdateRole(trole role)
        {
            try
            {
                using (whMSModel mModel = new whMSModel())
                {
                    trole info = mModel.troles.Find(role.RoleId);
                    if (info == null)
                        return false;

                    // Copies the role's scalar values onto the tracked row; its trolepermissions
                    // collection is left as it is.
                    mModel.Entry(info).CurrentValues.SetValues(role);
                    mModel.SaveChanges();

                    return true;
                }
            }
            catch (System.Data.Entity.Validation.DbEntityValidationException ex)
            {
                var errorMessages = ex.EntityValidationErrors;


                // A validation failure is swallowed and returned as false, matching UpdateUser.
                return false;
            }


        }

        public bool AddRolePermission(List<trolepermission> rolepermissionlist)
        {
            using (whMSModel mModel = new whMSModel())
            {
                mModel.trolepermissions.AddRange(rolepermissionlist);

                int count = mModel.SaveChanges();

                if (count > 0)
                {
                    return true;
                }
                return false;
            }
        }

        public bool DelRolePermissions(int roleid)
        {
            using (whMSModel mModel = new whMSModel())
            {
                var info = mModel.trolepermissions.Where(a => a.RoleId == roleid);
                mModel.trolepermissions.RemoveRange(info);

                // A role with no permission rows deletes nothing and returns false.
                int count = mModel.SaveChanges();

                if (count > 0)
                {
                    return true;
                }
                return false;
            }
        }


        /// <summary>
        /// 查询权限
        /// </summary>
        public List<tpermission> QueryPermission()
        {
            using (whMSModel mModel = new whMSModel())
            {
                List<tpermission> list = mModel.tpermissions.ToList();

                return list;
            }
        }

        public List<trolepermission> QueryRolePermission(int roleid)
        {
            using (whMSModel mModel = new whMSModel())
            {
                List<trolepermission> list = mModel.trolepermissions.Where(a => a.RoleId == roleid).ToList();

                return list;
            }
        }


        public List<dynamic> Permissions(string UserId)
        {
            using (whMSModel mModel = new whMSModel())
            {
                int userId;
                // A non-numeric UserId such as "abc" returns an empty list without querying.
                if (!int.TryParse(UserId, out userId))
                {
                    return new List<dynamic>();
                }

                string strWhere = string.Empty;
                // Only the parsed integer is concatenated, so userId 12 appends and c.UserId =
                // '12' after where 1=1.
                strWhere += "and c.UserId  = '" + userId + "'  ";

                // The filter on c keeps only rows where one of the user's roles grants the
                // permission, so the left joins act as matches. With no DISTINCT, a permission
                // granted through two roles comes back twice.
                string sql = @"SELECT a.PermissionName
              FROM [wh].[dbo].[tpermission] a
              left join [wh].[dbo].[trolepermissions] b
              on a.PermissionId =b.PermissionId
              left join [wh].[dbo].[tuserroles] c
              on b.RoleId =c.RoleId
              where 1=1" + strWhere;

                var data = mModel.DynamicListFromSql(sql);

                return data.ToList();
            }
        }

        /// <summary>
        /// The permissions (with their Remark, the action name they grant) a user holds through
        /// any of its roles.
        /// </summary>
        public List<tpermission> GetUserPermission(int userid)
        {
            using (whMSModel mModel = new whMSModel())
            {
                // roleIds and permissionIds remain unexecuted queries, so EF composes all three
                // steps into one SQL statement with nested filters that runs at ToList, while the
                // context is still open.
                var roleIds = mModel.tuserroles.Where(x => x.UserId == userid).Select(x => x.RoleId);
                var permissionIds = mModel.trolepermissions.Where(x => roleIds.Contains(x.RoleId)).Select(x => x.PermissionId);
                // Filtering tpermissions with Contains returns each permission once, even when
                // several of the user's roles grant it, unlike Permissions.
                return mModel.tpermissions.Where(x => permissionIds.Contains(x.PermissionId)).ToList();
            }
        }




    }
}
