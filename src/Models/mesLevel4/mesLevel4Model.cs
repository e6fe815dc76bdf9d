/*
 * Entity Framework context for the database named by the mesLevel4Conn connection string. It
 * exposes one DbSet for each entity and narrows several column mappings in OnModelCreating, which
 * EF runs once when it builds the model.
 */
using System.Data.Entity;
using System.ComponentModel.DataAnnotations.Schema;

namespace Warehouse.Models.mesLevel4
{
    public class mesLevel4Model : DbContext
    {
        /// <summary>
        /// Because of the "name=" form, EF only looks up mesLevel4Conn in the configuration file
        /// and throws if the entry is absent.
        /// </summary>
        public mesLevel4Model()
            : base("name=mesLevel4Conn")
        {
        }

        public virtual DbSet<customer> customers { get; set; }
        public virtual DbSet<df_part_type> df_part_type { get; set; }
        public virtual DbSet<master_bom> master_bom { get; set; }
        public virtual DbSet<master_bom_mfg> master_bom_mfg { get; set; }
        public virtual DbSet<master_part> master_part { get; set; }
        public virtual DbSet<master_part_supplier> master_part_supplier { get; set; }
        public virtual DbSet<master_product_family> master_product_family { get; set; }
        public virtual DbSet<master_supplier> master_supplier { get; set; }
        public virtual DbSet<shelve> shelves { get; set; }
        public virtual DbSet<Service_PrintLog> Service_PrintLog { get; set; }

        /// <summary>
        /// serial_requirement on both BOM entities gets precision 4 and scale 2, so values run up
        /// to 99.99; without this, EF6 would map decimals as (18,2).
        /// </summary>
        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
            modelBuilder.Entity<master_bom>()
                .Property(e => e.serial_requirement)
                .HasPrecision(4, 2);

            modelBuilder.Entity<master_bom_mfg>()
                .Property(e => e.serial_requirement)
                .HasPrecision(4, 2);

            // LotNumber and Message are mapped as varchar instead of EF's default nvarchar, so
            // their parameters are sent as non-Unicode strings.
            modelBuilder.Entity<Service_PrintLog>()
                .Property(e => e.LotNumber)
                .IsUnicode(false);

            modelBuilder.Entity<Service_PrintLog>()
                .Property(e => e.Message)
                .IsUnicode(false);
        }
    }
}
