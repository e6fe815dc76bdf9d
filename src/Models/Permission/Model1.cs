/*
 * Entity Framework 6 context for the user, role and permission tables, opened through the
 * connection string named Model1. Its five sets cover permissions, roles, users and the two link
 * tables that join roles to permissions and users to roles. OnModelCreating maps the listed text
 * columns as non-Unicode and declares each link row as requiring its role or user, with cascade
 * delete switched off.
 */
namespace Warehouse.Models.Permission
{
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;

    public class Model1 : DbContext
    {
        /// <summary>
        /// The name= form makes Entity Framework require a Model1 entry in the configuration file
        /// and throw if it is absent, instead of building a database name by convention.
        /// </summary>
        public Model1()
            : base("name=Model1")
        {
        }

        public virtual DbSet<tpermission> tpermissions { get; set; }
        public virtual DbSet<trolepermission> trolepermissions { get; set; }
        public virtual DbSet<trole> troles { get; set; }
        public virtual DbSet<tuserrole> tuserroles { get; set; }
        public virtual DbSet<tuser> tusers { get; set; }

        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
            modelBuilder.Entity<tpermission>()
                .Property(e => e.PermissionName)
                .IsUnicode(false);

            modelBuilder.Entity<tpermission>()
                .Property(e => e.Remark)
                .IsUnicode(false);

            modelBuilder.Entity<trole>()
                .Property(e => e.RoleName)
                .IsUnicode(false);

            // With cascade delete off, deleting a role does not remove its role-permission or
            // user-role rows; those must be deleted first or the foreign key rejects the delete.
            modelBuilder.Entity<trole>()
                .HasMany(e => e.trolepermissions)
                .WithRequired(e => e.trole)
                .WillCascadeOnDelete(false);

            modelBuilder.Entity<trole>()
                .HasMany(e => e.tuserroles)
                .WithRequired(e => e.trole)
                .WillCascadeOnDelete(false);

            modelBuilder.Entity<tuser>()
                .Property(e => e.Username)
                .IsUnicode(false);

            modelBuilder.Entity<tuser>()
                .Property(e => e.DisplayName)
                .IsUnicode(false);

            modelBuilder.Entity<tuser>()
                .Property(e => e.workshop)
                .IsUnicode(false);

            modelBuilder.Entity<tuser>()
                .Property(e => e.Password)
                .IsUnicode(false);

            modelBuilder.Entity<tuser>()
                .Property(e => e.PasswordSalt)
                .IsUnicode(false);

            modelBuilder.Entity<tuser>()
                .Property(e => e.UserImage)
                .IsUnicode(false);

            modelBuilder.Entity<tuser>()
                .HasMany(e => e.tuserroles)
                .WithRequired(e => e.tuser)
                .WillCascadeOnDelete(false);
        }
    }
}
