/*
 * Exposes each of the sixteen whMS entity tables as a DbSet, so whMSModel's queries and saves
 * reach exactly these sixteen tables.
 */
namespace Warehouse.Models.whMS
{
    using System.Data.Entity;

    /// <summary>
    /// Context over the SQL Server database wh (connection string whMSConn): the same warehouse,
    /// container and permission tables that whModel maps on MySQL, with lower-case entities.
    /// </summary>
    public class whMSModel : DbContext
    {
        /// <summary>
        /// "name=" makes EF look up whMSConn in the configuration file and throw if it is absent,
        /// instead of treating the text as a database name.
        /// </summary>
        public whMSModel()
            : base("name=whMSConn")
        {
        }

        /// <summary>
        /// The sets are virtual, so a class derived from the context can override them.
        /// </summary>
        public virtual DbSet<tcontainer> tcontainers { get; set; }
        public virtual DbSet<tcontainerpallet> tcontainerpallets { get; set; }
        public virtual DbSet<tlocationcondition> tlocationconditions { get; set; }
        public virtual DbSet<tstockinlog> tstockinlogs { get; set; }
        public virtual DbSet<tstock> tstocks { get; set; }
        public virtual DbSet<tstoragelocation> tstoragelocations { get; set; }
        public virtual DbSet<tuser> tusers { get; set; }
        public virtual DbSet<trole> troles { get; set; }
        public virtual DbSet<tuserrole> tuserroles { get; set; }
        public virtual DbSet<trolepermission> trolepermissions { get; set; }
        public virtual DbSet<tpermission> tpermissions { get; set; }
        public virtual DbSet<tstockoutlog> tstockoutlogs { get; set; }
        public virtual DbSet<treturnstocklog> treturnstocklogs { get; set; }
        public virtual DbSet<tqcisenable> tqcisenables { get; set; }
        public virtual DbSet<tmovestocklog> tmovestocklogs { get; set; }
        public virtual DbSet<tdelcontainerlog> tdelcontainerlogs { get; set; }
    }
}
