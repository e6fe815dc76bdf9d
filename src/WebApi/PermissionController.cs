/*
 * Exposes the `api/Permission` POST endpoints that manage users, roles and permissions, plus the
 * user-role and role-permission links between them. Each action reads a dynamic JSON body and
 * checks `Code.Common.DBType`: a value of 0 sends the work to `MSDal` with the `MS` model types,
 * and any other value sends it to `Dal` with the `Warehouse.Models` types. The two branches mirror
 * each other step for step. Write actions answer with a `{status, msg}` object. Edits replace a
 * link set by deleting the old rows and then inserting the new ones, and deletes remove links
 * before the parent row.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Web.Http;
using System.Web.Security;
using System.Web;
using System.Data.Entity.Validation;
using System.Data;
using Warehouse.Models;
using Warehouse.DAL;
using AutoMapper;
using Newtonsoft.Json.Linq;
using Warehouse.DAL.Permission;
using Warehouse.Models.Permission;

using System.Data.OleDb;
using Z.EntityFramework.Plus;
using Warehouse.Code;
using Dapper;
using MySql.Data.MySqlClient;
using MySql.Data.Types;

namespace Warehouse.WebApi
{
    using MS = global::Warehouse.Models.whMS;
    /// <summary>
    /// Every action below is reached as `api/Permission/&lt;Route&gt;`, and all of them take POST
    /// with a JSON body bound to a dynamic `para`.
    /// </summary>
    [RoutePrefix("api/Permission")]
    public class PermissionController : ApiController
    {
        /// <summary>
        /// Data access for the branch taken when `Code.Common.DBType` is not 0. It is created along
        /// with each controller instance.
        /// </summary>
        private PermissionDal Dal = new PermissionDal();
        /// <summary>
        /// Data access for the branch taken when `Code.Common.DBType` is 0. Its methods take and
        /// return the `MS` alias types rather than the `Warehouse.Models` ones.
        /// </summary>
        private PermissionMSDal MSDal = new PermissionMSDal();

        /// <summary>
        /// `NonAction` stops Web API from treating this method as an action, so the `Route` and
        /// `HttpPost` attributes on it never make it reachable as an endpoint.
        /// </summary>
        [Route("test")]
        [HttpPost]
        [NonAction]
        public IHttpActionResult test()
        {
            using (var db = new whModel())
            {
                // `Delete()` from `Z.EntityFramework.Plus` runs a batch delete on the matching
                // rows in the database without first loading them into the context.
                var a = db.tusers.Where(p => p.UserId == 11).Delete();
                return Json("");
            }
        }

        #region 用户管理

        /// <summary>
        /// Returns either every user or one user by id. The `Password` field in each result is
        /// always set to an empty string, so stored passwords are never sent back to the client.
        /// </summary>
        [Route("GetInfo")]
        [HttpPost]
        public IHttpActionResult GetInfo([FromBody]dynamic para)
        {
            // `DBType` 0 selects `MSDal` and the `MS` types. Both branches build the same JSON
            // shape, so clients see no difference between them.
            if (Code.Common.DBType == 0)
            {
                // The list branch needs both conditions: `userid` is null and `username` converts
                // to an empty string. Any other body is treated as a lookup by `userid`, and the
                // `username` value is never used for that lookup.
                if (para.userid == null && Convert.ToString(para.username) == "") //null说明是正常查询 null是客户端传过来null
                {
                    List<MS.tuser> listStaff = MSDal.GetAllInfo();

                    // Projects each user into an anonymous object, so only these six fields reach
                    // the response. The list is returned as a bare JSON array, with no status
                    // wrapper.
                    var resultJSON = listStaff.Select(a => new
                    {
                        Password = "",
                        a.workshop,
                        a.Username,
                        a.UserId,
                        a.Createtime,
                        a.DisplayName
                    });
                    return Json(resultJSON);
                }
                else
                {
                    // `userid` arrives as a dynamic JSON value, and `Convert.ToInt32` turns it
                    // into the key passed to `GetUserInfo`.
                    var Userid = Convert.ToInt32(para.userid);
                    MS.tuser user1 = MSDal.GetUserInfo(Userid);

                    var resultJSON = new
                    {
                        Password = "",
                        user1.workshop,
                        user1.Username,
                        user1.UserId,
                        user1.Createtime,
                        user1.DisplayName
                    };
                    // A single user is wrapped as `{row: {...}}`, unlike the bare array the list
                    // branch returns. Clients must handle both shapes.
                    return Json(new
                    {
                        row = resultJSON
                    });
                }
            }
            else
            {
                // Same selection rule and output shape as the `DBType` 0 branch, using `Dal` and
                // the `Warehouse.Models` types.
                if (para.userid == null && Convert.ToString(para.username) == "") //null说明是正常查询 null是客户端传过来null
                {
                    List<tuser> listStaff = Dal.GetAllInfo();

                    var resultJSON = listStaff.Select(a => new
                    {
                        Password = "",
                        a.workshop,
                        a.Username,
                        a.UserId,
                        a.Createtime,
                        a.DisplayName
                    });
                    return Json(resultJSON);
                }
                else
                {
                    var Userid = Convert.ToInt32(para.userid);
                    tuser user1 = Dal.GetUserInfo(Userid);

                    var resultJSON = new
                    {
                        Password = "",
                        user1.workshop,
                        user1.Username,
                        user1.UserId,
                        user1.Createtime,
                        user1.DisplayName
                    };
                    return Json(new
                    {
                        row = resultJSON
                    });
                }
            }
        }

        /// <summary>
        /// Creates a user, then links it to each role id sent in `roleids`. Any exception raised
        /// inside, including one from parsing the body, is turned into a `fail` response instead of
        /// escaping.
        /// </summary>
        [Route("AddUser")]
        [HttpPost]
        public IHttpActionResult AddUser([FromBody]dynamic para)
        {
            try
            {
                string username = Convert.ToString(para.username);
                string displayname = Convert.ToString(para.displayname);
                string workshop = Convert.ToString(para.workshop);
                string password = Convert.ToString(para.password);

                // `roleids` must be a JSON array of integers. It is parsed before any insert, so a
                // malformed array fails before anything is written.
                int[] roleids = para.roleids.ToObject<int[]>();
                // Starts as -1 and is filled through `ref` by `AddUser` with the id of the new
                // row. That id then becomes the `UserId` of every role link.
                int newid = -1;

                if (Code.Common.DBType == 0)
                {
                    // New users are always stored with `IsActive` set to 1. This branch also
                    // stamps `Createtime` with the server's local time.
                    var isSuccess = MSDal.AddUser(new MS.tuser
                    {
                        Password = password,
                        Username = username,
                        DisplayName = displayname,
                        workshop = workshop,
                        IsActive = 1,
                        Createtime = DateTime.Now
                    },
                        ref newid);

                    // When the user insert reports failure, the method returns at once and no role
                    // links are attempted.
                    if (!isSuccess)
                    {
                        return Json(new
                        {
                            status = "fail",
                            msg = "添加用户出错"
                        });
                    }

                    List<MS.tuserrole> userrole = new List<MS.tuserrole>();
                    // Builds one link per role id. For example, `roleids` [2, 5] with `newid` 40
                    // gives the links (40, 2) and (40, 5).
                    for (int i = 0; i <= roleids.Length - 1; i++)
                    {
                        userrole.Add(new MS.tuserrole
                        {
                            UserId = newid,
                            RoleId = roleids[i]
                        });
                    }
                    // An empty `roleids` skips `AddUserRole` entirely, leaving the user created
                    // with no roles and still reporting success.
                    if (userrole.Count > 0)
                    {
                        if (!MSDal.AddUserRole(userrole))
                        {
                            return Json(new
                            {
                                status = "fail",
                                msg = "添加用户的角色出错"
                            });
                        }
                    }

                    // Success is reported only after both the user insert and any role-link insert
                    // have succeeded.
                    return Json(new
                    {
                        status = "success",
                        msg = "添加成功"
                    });
                }
                else
                {
                    // Mirrors the `DBType` 0 branch. This object sets no `Createtime`, so that
                    // field keeps whatever default the `tuser` type or `Dal` gives it.
                    var isSuccess = Dal.AddUser(new tuser
                    {
                        Password = password,
                        Username = username,
                        DisplayName = displayname,
                        workshop = workshop,
                        IsActive = 1,
                    },
                        ref newid);

                    if (!isSuccess)
                    {
                        return Json(new
                        {
                            status = "fail",
                            msg = "添加用户出错"
                        });
                    }

                    // Link building and the empty-list skip work the same as in the `DBType` 0
                    // branch.
                    List<tuserrole> userrole = new List<tuserrole>();
                    for (int i = 0; i <= roleids.Length - 1; i++)
                    {
                        userrole.Add(new tuserrole
                        {
                            UserId = newid,
                            RoleId = roleids[i]
                        });
                    }
                    if (userrole.Count > 0)
                    {
                        if (!Dal.AddUserRole(userrole))
                        {
                            return Json(new
                            {
                                status = "fail",
                                msg = "添加用户的角色出错"
                            });
                        }
                    }

                    return Json(new
                    {
                        status = "success",
                        msg = "添加成功"
                    });
                }
            }
            catch (Exception ex)
            {
                // The check compares the exact type name, so only a `DbEntityValidationException`
                // itself gets the detailed message. Any other exception, including a subclass,
                // falls through to the plain message.
                if (ex.GetType().Name == "DbEntityValidationException")
                {
                    DbEntityValidationException dbex = (DbEntityValidationException)ex;
                    // Flattens the validation errors of every failing entity into one sequence of
                    // messages.
                    var errs = dbex.EntityValidationErrors.SelectMany(x => x.ValidationErrors).Select(x => x.ErrorMessage);
                    var fullErrorMessage = string.Join("; ", errs);
                    // For example, validation errors "A" and "B" give the message `<ex.Message>
                    // The validation errors are: A; B`.
                    var exceptionMessage = ex.Message + " The validation errors are: " + fullErrorMessage;
                    return Json(new
                    {
                        status = "fail",
                        msg = exceptionMessage
                    });
                }

                return Json(new
                {
                    status = "fail",
                    msg = ex.Message
                });
            }
        }

        /// <summary>
        /// Updates a user's fields and replaces its whole role set. The method has no try/catch, so
        /// parsing or data-access exceptions leave the action rather than becoming a `fail` JSON
        /// response.
        /// </summary>
        [Route("EditUser")]
        [HttpPost]
        public IHttpActionResult EditUser([FromBody]dynamic para)
        {
            // The id identifies the row to update, and the fields below hold the new values.
            var userid = Convert.ToInt32(para.userid);

            var username = Convert.ToString(para.username);
            var displayname = Convert.ToString(para.displayname);
            var workshop = Convert.ToString(para.workshop);

            var password = Convert.ToString(para.password);

            // Parsed before any database call, so a missing or malformed `roleids` throws before
            // the user is touched.
            int[] roleids = para.roleids.ToObject<int[]>();

            if (Code.Common.DBType == 0)
            {
                // The object carries only these five fields. `IsActive` and `Createtime` are not
                // set here, so what happens to them depends on `UpdateUser`.
                var result1 = MSDal.UpdateUser(new MS.tuser
                {
                    UserId = userid,
                    Username = username,
                    DisplayName = displayname,
                    workshop = workshop,
                    Password = password
                });
                // If the user update fails, the method returns before the role links are touched.
                if (!result1)
                {
                    return Json(new
                    {
                        status = "fail",
                        msg = "更新用户信息出错"
                    });
                }

                // The old links are removed before the new ones are inserted, so the final role
                // set is exactly `roleids`. The return value of this call is not checked.
                MSDal.DelUserRoles(userid);

                // Here `AddUserRole` is called even when `roleids` is empty, whereas `AddUser`
                // skips the call in that case. What happens then depends on `AddUserRole`.
                List<MS.tuserrole> list1 = new List<MS.tuserrole>();
                for (int i = 0; i <= roleids.Length - 1; i++)
                {
                    list1.Add(new MS.tuserrole
                    {
                        UserId = userid,
                        RoleId = roleids[i]
                    });
                }
                // A `fail` at this point comes after the user row is updated and its old role
                // links are deleted, and neither step is undone here.
                var result2 = MSDal.AddUserRole(list1);
                if (!result2)
                {
                    return Json(new
                    {
                        status = "fail",
                        msg = "更新用户的角色出错"
                    });
                }

                return Json(new
                {
                    status = "success",
                    msg = "更新成功"
                });
            }
            else
            {
                // Mirrors the `DBType` 0 branch step for step, using `Dal` and the
                // `Warehouse.Models` types.
                var result1 = Dal.UpdateUser(new tuser
                {
                    UserId = userid,
                    Username = username,
                    DisplayName = displayname,
                    workshop = workshop,
                    Password = password
                });
                if (!result1)
                {
                    return Json(new
                    {
                        status = "fail",
                        msg = "更新用户信息出错"
                    });
                }

                // Same delete-then-insert replacement as the `DBType` 0 branch, and the result is
                // likewise unchecked.
                Dal.DelUserRoles(userid);

                List<tuserrole> list1 = new List<tuserrole>();
                for (int i = 0; i <= roleids.Length - 1; i++)
                {
                    list1.Add(new tuserrole
                    {
                        UserId = userid,
                        RoleId = roleids[i]
                    });
                }
                // As in the other branch, the update and the deletion have already happened if
                // this step reports failure.
                var result2 = Dal.AddUserRole(list1);
                if (!result2)
                {
                    return Json(new
                    {
                        status = "fail",
                        msg = "更新用户的角色出错"
                    });
                }

                return Json(new
                {
                    status = "success",
                    msg = "更新成功"
                });
            }
        }

        /// <summary>
        /// Deletes each user id in `userids` in array order. Any exception is caught and reported
        /// as `fail` with the exception message appended.
        /// </summary>
        [Route("DelUser")]
        [HttpPost]
        public IHttpActionResult DelUser([FromBody]dynamic para)
        {
            try
            {
                // `userids` must be a JSON array of integers, and an empty array deletes nothing
                // but still reports success.
                int[] userids = para.userids.ToObject<int[]>();
                if (Code.Common.DBType == 0)
                {
                    for (int i = 0; i <= userids.Length - 1; i++)
                    {
                        var userid = userids[i];
                        // Each user's role links are deleted before the user row itself. The
                        // boolean results of both calls are ignored, so only an exception produces
                        // a `fail` response.
                        MSDal.DelUserRoles(userid);
                        MSDal.DelUser(userid);
                    }
                }
                else
                {
                    for (int i = 0; i <= userids.Length - 1; i++)
                    {
                        var userid = userids[i];
                        Dal.DelUserRoles(userid);
                        Dal.DelUser(userid);
                    }
                }


                // If an exception stops the loop partway, ids handled earlier stay deleted while
                // the response reports `fail`.
                return Json(new
                {
                    status = "success",
                    msg = "删除成功"
                });
            }
            catch (Exception ex)
            {
                return Json(new
                {
                    status = "fail",
                    msg = "删除出错：" + ex.Message
                });
            }
        }

        #endregion

        #region 用户角色
        /// <summary>
        /// 获取所有角色
        /// </summary>
        /// <returns>角色表的数据</returns>
        [Route("QueryRole")]
        [HttpPost]
        public IHttpActionResult QueryRole([FromBody]dynamic para)
        {
            // A `userid` of -1 asks for the role catalogue, and any other value asks for that
            // user's role links. Every path returns `status` set to `success`.
            if (Code.Common.DBType == 0)
            {
                int userid = Convert.ToInt32(para.userid);
                // Here -1 is a sentinel meaning "no particular user" rather than an id to look up.
                if (userid == -1)
                {
                    //得到所有可用的角色
                    List<MS.trole> d = MSDal.QueryRole();
                    return Json(new
                    {
                        status = "success",
                        msg = "",
                        roles = d.Select(a => new
                        {
                            roleId = a.RoleId,
                            roleName = a.RoleName
                        })
                    });
                }
                else
                {
                    //得到当前用户的角色
                    List<MS.tuserrole> d = MSDal.QueryUserRole(userid);
                    // Each link is returned as a `{userId, roleId}` pair with no role name, so
                    // clients match it against the -1 catalogue to show names.
                    return Json(new
                    {
                        status = "success",
                        msg = "",
                        roles = d.Select(a => new
                        {
                            userId = a.UserId,
                            roleId = a.RoleId
                        })
                    });
                }
            }
            else
            {
                // Same sentinel rule and response shape as the `DBType` 0 branch, using `Dal`.
                int userid = Convert.ToInt32(para.userid);
                if (userid == -1)
                {
                    //得到所有可用的角色
                    List<trole> d = Dal.QueryRole();
                    return Json(new
                    {
                        status = "success",
                        msg = "",
                        roles = d.Select(a => new
                        {
                            roleId = a.RoleId,
                            roleName = a.RoleName
                        })
                    });
                }
                else
                {
                    //得到当前用户的角色
                    List<tuserrole> d = Dal.QueryUserRole(userid);
                    return Json(new
                    {
                        status = "success",
                        msg = "",
                        roles = d.Select(a => new
                        {
                            userId = a.UserId,
                            roleId = a.RoleId
                        })
                    });
                }
            }

        }
        #endregion

        #region 角色管理

        /// <summary>
        /// The role counterpart of `GetInfo`: it returns every role as a bare array, or one role
        /// wrapped as `{row: {...}}`.
        /// </summary>
        [Route("GetRoleInfo")]
        [HttpPost]
        public IHttpActionResult GetRoleInfo([FromBody]dynamic para)
        {
            if (Code.Common.DBType == 0)
            {
                // The list branch runs only when `roleid` is null and `rolename` converts to an
                // empty string. Otherwise the body is treated as a lookup by `roleid`, and
                // `rolename` is not used.
                if (para.roleid == null && Convert.ToString(para.rolename) == "") //null说明是正常查询 null是客户端传过来null
                {
                    List<MS.trole> listStaff = MSDal.GetAllRoleInfo();

                    var resultJSON = listStaff.Select(a => new
                    {
                        roleId = a.RoleId,
                        roleName = a.RoleName
                    });
                    return Json(resultJSON);
                }
                else
                {
                    // Despite its name, `Userid` holds the role id taken from `roleid`.
                    var Userid = Convert.ToInt32(para.roleid);
                    MS.trole user1 = MSDal.GetRoleInfo(Userid);

                    var resultJSON = new
                    {
                        roleId = user1.RoleId,
                        roleName = user1.RoleName
                    };
                    // As in `GetInfo`, the single-item shape differs from the list shape.
                    return Json(new
                    {
                        row = resultJSON
                    });
                }
            }
            else
            {
                // Mirrors the `DBType` 0 branch using `Dal` and the `Warehouse.Models` types.
                if (para.roleid == null && Convert.ToString(para.rolename) == "") //null说明是正常查询 null是客户端传过来null
                {
                    List<trole> listStaff = Dal.GetAllRoleInfo();

                    var resultJSON = listStaff.Select(a => new
                    {
                        roleId = a.RoleId,
                        roleName = a.RoleName
                    });
                    return Json(resultJSON);
                }
                else
                {
                    var Userid = Convert.ToInt32(para.roleid);
                    trole user1 = Dal.GetRoleInfo(Userid);

                    var resultJSON = new
                    {
                        roleId = user1.RoleId,
                        roleName = user1.RoleName
                    };
                    return Json(new
                    {
                        row = resultJSON
                    });
                }
            }

        }

        /// <summary>
        /// Creates a role, then links it to each id in `permissionids`. Its flow and error handling
        /// follow `AddUser`.
        /// </summary>
        [Route("AddRole")]
        [HttpPost]
        public IHttpActionResult AddRole([FromBody]dynamic para)
        {
            try
            {
                string rolename = Convert.ToString(para.rolename);

                // Parsed inside the try, so a malformed or missing array becomes a `fail`
                // response.
                int[] permissionids = para.permissionids.ToObject<int[]>();
                // Filled through `ref` by `AddRole` with the new role's id, and then used as the
                // `RoleId` of each permission link.
                int newid = -1;
                if (Code.Common.DBType == 0)
                {
                    // Only `RoleName` is supplied for the new role.
                    var isSuccess = MSDal.AddRole(new MS.trole
                    {
                        RoleName = rolename,
                    },
                        ref newid);

                    if (!isSuccess)
                    {
                        return Json(new
                        {
                            status = "fail",
                            msg = "添加角色出错"
                        });
                    }

                    List<MS.trolepermission> rolepermissions = new List<MS.trolepermission>();
                    for (int i = 0; i <= permissionids.Length - 1; i++)
                    {
                        rolepermissions.Add(new MS.trolepermission
                        {
                            RoleId = newid,
                            PermissionId = permissionids[i]
                        });
                    }
                    // An empty `permissionids` creates the role with no permissions and still
                    // reports success.
                    if (rolepermissions.Count > 0)
                    {
                        if (!MSDal.AddRolePermission(rolepermissions))
                        {
                            return Json(new
                            {
                                status = "fail",
                                msg = "添加角色的权限出错"
                            });
                        }
                    }

                    return Json(new
                    {
                        status = "success",
                        msg = "添加成功"
                    });
                }
                else
                {
                    // Mirrors the `DBType` 0 branch with `Dal` and the `Warehouse.Models` types.
                    var isSuccess = Dal.AddRole(new trole
                    {
                        RoleName = rolename,
                    },
                        ref newid);

                    if (!isSuccess)
                    {
                        return Json(new
                        {
                            status = "fail",
                            msg = "添加角色出错"
                        });
                    }

                    List<trolepermission> rolepermissions = new List<trolepermission>();
                    for (int i = 0; i <= permissionids.Length - 1; i++)
                    {
                        rolepermissions.Add(new trolepermission
                        {
                            RoleId = newid,
                            PermissionId = permissionids[i]
                        });
                    }
                    // Same empty-list skip as the `DBType` 0 branch.
                    if (rolepermissions.Count > 0)
                    {
                        if (!Dal.AddRolePermission(rolepermissions))
                        {
                            return Json(new
                            {
                                status = "fail",
                                msg = "添加角色的权限出错"
                            });
                        }
                    }

                    return Json(new
                    {
                        status = "success",
                        msg = "添加成功"
                    });
                }

            }
            catch (Exception ex)
            {
                // The same type-name check and message joining as in `AddUser`.
                if (ex.GetType().Name == "DbEntityValidationException")
                {
                    DbEntityValidationException dbex = (DbEntityValidationException)ex;
                    var errs = dbex.EntityValidationErrors.SelectMany(x => x.ValidationErrors).Select(x => x.ErrorMessage);
                    var fullErrorMessage = string.Join("; ", errs);
                    var exceptionMessage = ex.Message + " The validation errors are: " + fullErrorMessage;
                    return Json(new
                    {
                        status = "fail",
                        msg = exceptionMessage
                    });
                }

                return Json(new
                {
                    status = "fail",
                    msg = ex.Message
                });
            }
        }

        /// <summary>
        /// Renames a role and replaces its whole permission set by delete-then-insert. Like
        /// `EditUser`, it has no try/catch around its work.
        /// </summary>
        [Route("EditRole")]
        [HttpPost]
        public IHttpActionResult EditRole([FromBody]dynamic para)
        {
            // Despite its name, `userid` holds the role id being edited.
            var userid = Convert.ToInt32(para.roleid);

            var rolename = Convert.ToString(para.rolename);

            // Parsed before any write, so a bad array throws before the role is changed.
            int[] permissionids = para.permissionids.ToObject<int[]>();
            if (Code.Common.DBType == 0)
            {
                var result1 = MSDal.UpdateRole(new MS.trole
                {
                    RoleId = userid,
                    RoleName = rolename
                });
                if (!result1)
                {
                    return Json(new
                    {
                        status = "fail",
                        msg = "更新角色信息出错"
                    });
                }

                // The old permission links are removed first, so the final set matches
                // `permissionids` exactly. This call's result is not checked.
                MSDal.DelRolePermissions(userid);

                List<MS.trolepermission> list1 = new List<MS.trolepermission>();
                for (int i = 0; i <= permissionids.Length - 1; i++)
                {
                    list1.Add(new MS.trolepermission
                    {
                        RoleId = userid,
                        PermissionId = permissionids[i]
                    });
                }
                // Called even when the list is empty. A failure here comes after the rename and
                // the deletion, and neither is rolled back in this method.
                var result2 = MSDal.AddRolePermission(list1);
                if (!result2)
                {
                    return Json(new
                    {
                        status = "fail",
                        msg = "更新角色的权限出错"
                    });
                }

                return Json(new
                {
                    status = "success",
                    msg = "更新成功"
                });
            }
            else
            {
                var result1 = Dal.UpdateRole(new trole
                {
                    RoleId = userid,
                    RoleName = rolename
                });
                if (!result1)
                {
                    return Json(new
                    {
                        status = "fail",
                        msg = "更新角色信息出错"
                    });
                }

                // Same delete-then-insert replacement as the `DBType` 0 branch.
                Dal.DelRolePermissions(userid);

                List<trolepermission> list1 = new List<trolepermission>();
                for (int i = 0; i <= permissionids.Length - 1; i++)
                {
                    list1.Add(new trolepermission
                    {
                        RoleId = userid,
                        PermissionId = permissionids[i]
                    });
                }
                // Same failure ordering as the `DBType` 0 branch.
                var result2 = Dal.AddRolePermission(list1);
                if (!result2)
                {
                    return Json(new
                    {
                        status = "fail",
                        msg = "更新角色的权限出错"
                    });
                }

                return Json(new
                {
                    status = "success",
                    msg = "更新成功"
                });
            }


        }

        /// <summary>
        /// Deletes each role id in `roleids` in array order. Each role's permission links are
        /// removed before the role row, and exceptions are reported as `fail`.
        /// </summary>
        [Route("DelRole")]
        [HttpPost]
        public IHttpActionResult DelRole([FromBody]dynamic para)
        {
            try
            {
                // `userids` holds role ids here, read from the `roleids` property of the body.
                int[] userids = para.roleids.ToObject<int[]>();
                if (Code.Common.DBType == 0)
                {
                    for (int i = 0; i <= userids.Length - 1; i++)
                    {
                        var userid = userids[i];
                        // The results of both calls are ignored, so only an exception changes the
                        // response. Roles processed before an exception stay deleted.
                        MSDal.DelRolePermissions(userid);
                        MSDal.DelRole(userid);
                    }
                }
                else
                {
                    for (int i = 0; i <= userids.Length - 1; i++)
                    {
                        var userid = userids[i];
                        Dal.DelRolePermissions(userid);
                        Dal.DelRole(userid);
                    }
                }



                return Json(new
                {
                    status = "success",
                    msg = "删除成功"
                });
            }
            catch (Exception ex)
            {
                return Json(new
                {
                    status = "fail",
                    msg = "删除出错：" + ex.Message
                });
            }
        }

        #endregion

        #region 角色权限
        /// <summary>
        /// A `roleid` of -1 returns the permission catalogue, and any other value returns that
        /// role's permission links. Both results are returned under the `roles` key.
        /// </summary>
        [Route("QueryPermission")]
        [HttpPost]
        public IHttpActionResult QueryPermission([FromBody]dynamic para)
        {
            if (Code.Common.DBType == 0)
            {
                int roleid = Convert.ToInt32(para.roleid);
                // -1 is the sentinel for "all permissions", the same convention `QueryRole` uses
                // for users.
                if (roleid == -1)
                {
                    //得到所有可用的权限
                    List<MS.tpermission> d = MSDal.QueryPermission();
                    return Json(new
                    {
                        status = "success",
                        msg = "",
                        roles = d.Select(a => new
                        {
                            permissionId = a.PermissionId,
                            permissionName = a.PermissionName
                        })
                    });
                }
                else
                {
                    //得到当前角色的权限
                    List<MS.trolepermission> d = MSDal.QueryRolePermission(roleid);
                    // Each link is returned as `{permissionId, roleid}`, where the key is
                    // lowercase `roleid`, unlike the `roleId` key used by the role endpoints.
                    return Json(new
                    {
                        status = "success",
                        msg = "",
                        roles = d.Select(a => new
                        {
                            permissionId = a.PermissionId,
                            roleid = a.RoleId
                        })
                    });
                }
            }
            else
            {
                // Same sentinel rule and response keys as the `DBType` 0 branch, using `Dal`.
                int roleid = Convert.ToInt32(para.roleid);
                if (roleid == -1)
                {
                    //得到所有可用的权限
                    List<tpermission> d = Dal.QueryPermission();
                    return Json(new
                    {
                        status = "success",
                        msg = "",
                        roles = d.Select(a => new
                        {
                            permissionId = a.PermissionId,
                            permissionName = a.PermissionName
                        })
                    });
                }
                else
                {
                    //得到当前角色的权限
                    List<trolepermission> d = Dal.QueryRolePermission(roleid);
                    return Json(new
                    {
                        status = "success",
                        msg = "",
                        roles = d.Select(a => new
                        {
                            permissionId = a.PermissionId,
                            roleid = a.RoleId
                        })
                    });
                }
            }

        }
        #endregion
    }
}
