/*
 * Maps the user, role and permission tables for Entity Framework. Users link to roles through
 * tuserroles, and roles link to permissions through trolepermissions; each link row is keyed by
 * its two ids. Navigation properties are virtual, so the context can load related rows on demand.
 */
namespace Warehouse.Models.Permission
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;

    [Table("tusers")]
    public class tuser
    {
        [Key]
        public int UserId { get; set; }
        public string Username { get; set; }
        public string DisplayName { get; set; }
        public string workshop { get; set; }
        public string Password { get; set; }
        public string PasswordSalt { get; set; }
        public string UserImage { get; set; }
        public int? IsActive { get; set; }
        public DateTime? Createtime { get; set; }
        public virtual ICollection<tuserrole> tuserroles { get; set; }
    }

    [Table("troles")]
    public class trole
    {
        [Key]
        public int RoleId { get; set; }
        public string RoleName { get; set; }
        public virtual ICollection<trolepermission> trolepermissions { get; set; }
        public virtual ICollection<tuserrole> tuserroles { get; set; }
    }

    [Table("tuserroles")]
    public class tuserrole
    {
        /// <summary>
        /// Column Order fixes the composite key as (UserId, RoleId); Entity Framework rejects a
        /// multi-column key without an order.
        /// </summary>
        [Key, Column(Order = 0)]
        public int UserId { get; set; }
        [Key, Column(Order = 1)]
        public int RoleId { get; set; }
        public virtual tuser tuser { get; set; }
        public virtual trole trole { get; set; }
    }

    [Table("trolepermissions")]
    public class trolepermission
    {
        /// <summary>
        /// The key is (RoleId, PermissionId). No navigation to tpermission is declared, so a
        /// permission is reached only through this id.
        /// </summary>
        [Key, Column(Order = 0)]
        public int RoleId { get; set; }
        [Key, Column(Order = 1)]
        public int PermissionId { get; set; }
        public virtual trole trole { get; set; }
    }

    [Table("tpermission")]
    public class tpermission
    {
        [Key]
        public int PermissionId { get; set; }
        public string PermissionName { get; set; }
        public string Remark { get; set; }
    }
}
