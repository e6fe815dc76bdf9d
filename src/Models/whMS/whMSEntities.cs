/*
 * Entity classes for whMSModel's SQL Server tables: containers and their pallets, and storage
 * locations with their stock-in conditions. They also cover the stock-in, stock-out, return, move
 * and container-deletion logs, the QC switch, and users, roles and permissions. Tables point to
 * one another through plain ids and texts. Only two navigations are mapped: from a user to its
 * user-role rows and from a role to its role-permission rows. ReturnMsg, ContainerNo and
 * ContainerCodeRules have no key, no [Table] and no DbSet, so EF does not map them.
 */
namespace Warehouse.Models.whMS
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;

    /// <summary>
    /// Container; keyed by its number, which pallets and logs refer to as plain text.
    /// </summary>
    [Table("tcontainer")]
    public class tcontainer
    {
        [Key]
        public string containerno { get; set; }
        /// <summary>
        /// count is nullable, but createtime further down is not. A container added without
        /// createtime therefore goes to the database as DateTime.MinValue.
        /// </summary>
        public int? count { get; set; }
        public string state { get; set; }
        public string powergrade { get; set; }
        public string color { get; set; }
        public string igrade { get; set; }
        public string celltype { get; set; }
        public string finalgrade { get; set; }
        public string cellqty { get; set; }
        public string frame { get; set; }
        public string jbox { get; set; }
        public string bartype { get; set; }
        public string modulespec { get; set; }
        public string customno { get; set; }
        public string materialcompany { get; set; }
        public string plateno { get; set; }
        public string driver { get; set; }
        public string driverphone { get; set; }
        public string drivertype { get; set; }
        public string driveno { get; set; }
        public string shipmentuser { get; set; }
        public DateTime? shipmenttime { get; set; }
        public string billlading { get; set; }
        public string shipmentcarton { get; set; }
        public string createuser { get; set; }
        public DateTime createtime { get; set; }
    }

    [Table("tcontainerpallet")]
    public class tcontainerpallet
    {
        public int id { get; set; }
        public string containerno { get; set; }
        public string palletno { get; set; }
        /// <summary>
        /// subid is a non-nullable int, so a pallet row added without it is stored with 0.
        /// </summary>
        public int subid { get; set; }
        public string status { get; set; }
        public string createuser { get; set; }
        public DateTime? createtime { get; set; }
    }

    /// <summary>
    /// Stock-in condition of a storage location; status "Y" marks the one in force.
    /// </summary>
    [Table("tlocationcondition")]
    public class tlocationcondition
    {
        public long id { get; set; }
        public int storagelocationid { get; set; }
        public string powergrade { get; set; }
        public string color { get; set; }
        public string igrade { get; set; }
        public string celltype { get; set; }
        public string finalgrade { get; set; }
        public string cellqty { get; set; }
        public string frame { get; set; }
        public string jbox { get; set; }
        public string bartype { get; set; }
        public string modulespec { get; set; }
        public string status { get; set; }
        public string createuser { get; set; }
        public DateTime? createtime { get; set; }
    }

    /// <summary>
    /// Stock-in record; status 2 in stock, 3 shipped, 4 loaded under inspection, -1 history.
    /// </summary>
    [Table("tstockinlog")]
    public class tstockinlog
    {
        /// <summary>
        /// long id is the key and store-generated by convention. The location and condition are
        /// held as plain numbers, not navigations.
        /// </summary>
        public long id { get; set; }
        public string palletno { get; set; }
        public int storagelocationid { get; set; }
        public long? storagelocationconditionid { get; set; }
        public int? status { get; set; }
        public string createuser { get; set; }
        public DateTime? createtime { get; set; }
    }

    [Table("tstock")]
    public class tstock
    {
        public int id { get; set; }
        public string name { get; set; }
        public string type { get; set; }
    }

    [Table("tstoragelocation")]
    public class tstoragelocation
    {
        public int id { get; set; }
        public string locationname { get; set; }
        public int stockid { get; set; }
    }

    [Table("tstockoutlog")]
    public class tstockoutlog
    {
        public long id { get; set; }
        public string palletno { get; set; }
        public long? stockinlogid { get; set; }
        public int? stockouttype { get; set; }
        public int? storagelocationid { get; set; }
        public string createuser { get; set; }
        public DateTime? createtime { get; set; }
    }

    [Table("treturnstocklog")]
    public class treturnstocklog
    {
        public long id { get; set; }
        /// <summary>
        /// This log names its pallet column pallet, where tstockinlog and tstockoutlog use
        /// palletno, so queries across the logs must use each class's own property.
        /// </summary>
        public string pallet { get; set; }
        public int storagelocationid { get; set; }
        public long? stockinlogid { get; set; }
        public string createuser { get; set; }
        public DateTime? createtime { get; set; }
    }

    [Table("tmovestocklog")]
    public class tmovestocklog
    {
        public long id { get; set; }
        public string pallet { get; set; }
        /// <summary>
        /// Both location ids are required ints, so a move row always records a source and a target;
        /// 0 is stored if either is left unset.
        /// </summary>
        public int oldstoragelocationid { get; set; }
        public int newstoragelocationid { get; set; }
        public long? stockinlogid { get; set; }
        public string createuser { get; set; }
        public DateTime? createtime { get; set; }
    }

    [Table("tdelcontainerlog")]
    public class tdelcontainerlog
    {
        public long id { get; set; }
        /// <summary>
        /// container and pallet are plain text, so the log row stays readable after the container
        /// and its pallet rows are gone.
        /// </summary>
        public string container { get; set; }
        public string pallet { get; set; }
        public string createuser { get; set; }
        public DateTime? createtime { get; set; }
    }

    /// <summary>
    /// Switch for the QC check at stock-in: isenable "Y" turns it on.
    /// </summary>
    [Table("tqcisenable")]
    public class tqcisenable
    {
        public int id { get; set; }
        public string isenable { get; set; }
    }

    [Table("tusers")]
    public class tuser
    {
        /// <summary>
        /// UserId needs [Key] because it is neither id nor tuserId.
        /// </summary>
        [Key]
        public int UserId { get; set; }
        public string Username { get; set; }
        public string DisplayName { get; set; }
        public string workshop { get; set; }
        public string Password { get; set; }
        public int? IsActive { get; set; }
        public DateTime? Createtime { get; set; }
        /// <summary>
        /// EF pairs this collection with tuserrole through tuserrole.UserId, which bears the
        /// principal key's name. Being virtual, it can be loaded lazily when EF's proxies are
        /// enabled.
        /// </summary>
        public virtual ICollection<tuserrole> tuserroles { get; set; }
    }

    [Table("troles")]
    public class trole
    {
        [Key]
        public int RoleId { get; set; }
        public string RoleName { get; set; }
        /// <summary>
        /// Linked to trolepermission through its RoleId by the same naming rule, and lazily
        /// loadable for the same reason.
        /// </summary>
        public virtual ICollection<trolepermission> trolepermissions { get; set; }
    }

    [Table("tuserroles")]
    public class tuserrole
    {
        /// <summary>
        /// Composite key (UserId, RoleId), so a user holds each role at most once. No navigation
        /// leads from here to trole, so a role's name needs a lookup on RoleId.
        /// </summary>
        [Key, Column(Order = 0)]
        public int UserId { get; set; }
        [Key, Column(Order = 1)]
        public int RoleId { get; set; }
    }

    [Table("trolepermissions")]
    public class trolepermission
    {
        /// <summary>
        /// Composite key (RoleId, PermissionId), so a role grants each permission at most once.
        /// PermissionName comes from tpermission by PermissionId.
        /// </summary>
        [Key, Column(Order = 0)]
        public int RoleId { get; set; }
        [Key, Column(Order = 1)]
        public int PermissionId { get; set; }
    }

    [Table("tpermission")]
    public class tpermission
    {
        [Key]
        public int PermissionId { get; set; }
        public string PermissionName { get; set; }
        public string Remark { get; set; }
    }

    public class ReturnMsg
    {
        /// <summary>
        /// Two plain strings with no key; the class is a result holder and is not mapped by EF.
        /// </summary>
        public string res { get; set; }
        public string msg { get; set; }
    }

    /// <summary>
    /// Parts of a new container number; LCLMSDal.CreateContanier fills Sequence.
    /// </summary>
    public class ContainerNo
    {
        public string OriginPalce { get; set; }
        public string Department { get; set; }
        public string Date { get; set; }
        public string Power { get; set; }
        public string SaleOrder { get; set; }
        public string Sequence { get; set; }
    }

    public class ContainerCodeRules
    {
        /// <summary>
        /// Four plain string parts with no key, not mapped by EF.
        /// </summary>
        public string Part1 { get; set; }
        public string Part2 { get; set; }
        public string Part3 { get; set; }
        public string Part4 { get; set; }
    }
}
