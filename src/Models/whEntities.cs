/*
 * Entity classes for whModel's warehouse tables, each bound by [Table] to an explicit name with
 * the wh prefix rather than left to EF's naming. Containers, pallets and logs relate only through
 * matching container and pallet text, with no navigation properties. Joins between them must
 * therefore be written out in queries.
 */
namespace Warehouse.Models
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;

    /// <summary>
    /// Container of whModel; keyed by its number, which pallets refer to as plain text.
    /// </summary>
    [Table("wh.tcontainer")]
    public class tcontainer
    {
        [Key]
        public string ContainerNo { get; set; }
        /// <summary>
        /// State and every grade or material column, cellqty included, are strings, so filters on
        /// them compare text: "60" and "060" are different values.
        /// </summary>
        public string State { get; set; }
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
        public string condiction { get; set; }
        public string CustomerNo { get; set; }
        public string MaterialCompany { get; set; }
        public string PlateNo { get; set; }
        public string Driver { get; set; }
        public string DriverPhone { get; set; }
        public string DriveType { get; set; }
        public string DriveNo { get; set; }
        public string shipmentuser { get; set; }
        public string createuser { get; set; }
    }

    [Table("wh.tcontainerpallet")]
    public class tcontainerpallet
    {
        /// <summary>
        /// int id is the key and store-generated by convention, so a new pallet row is added with
        /// id unset.
        /// </summary>
        public int id { get; set; }
        public string ContainerNo { get; set; }
        public string palletno { get; set; }
        public string status { get; set; }
        public string createuser { get; set; }
    }

    [Table("wh.tlocationcondition")]
    public class tlocationcondition
    {
        /// <summary>
        /// A long id is still taken as the key by convention; the location is tied to it only
        /// through the plain int storagelocationid.
        /// </summary>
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

    [Table("wh.tstock")]
    public class tstock
    {
        /// <summary>
        /// ID matches the id convention despite its capitals, since EF compares the name without
        /// regard to case.
        /// </summary>
        public int ID { get; set; }
        public string Name { get; set; }
        public string Area { get; set; }
        public string Type { get; set; }
        public string Person { get; set; }
        public string Phone { get; set; }
        public string Address { get; set; }
        public string Remark { get; set; }
    }

    [Table("wh.tapplicationlog")]
    public class tapplicationlog
    {
        /// <summary>
        /// The pallet is held as plain text with no link to tcontainerpallet.
        /// </summary>
        public long id { get; set; }
        public string palletno { get; set; }
        public string createuser { get; set; }
        public string updateuser { get; set; }
    }
}
