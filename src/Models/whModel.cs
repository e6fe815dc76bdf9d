/*
 * Entity Framework 6 context for the warehouse database, opened through the connection string
 * named whConn. It exposes application logs, location conditions, stocks, stock-in logs, storage
 * locations, containers and container pallets, plus the same user, role and permission entities
 * that Model1 maps, so those entities are configured in both contexts. OnModelCreating marks text
 * columns as non-Unicode and repeats Model1's role and user relationship rules; the two copies
 * have to be changed together or the contexts will disagree about the schema.
 */
namespace Warehouse.Models
{
    using System;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    using Warehouse.Models.Permission;
    
    public class whModel : DbContext
    {
        /// <summary>
        /// Requires a whConn entry in configuration; the name= form throws when it is missing
        /// rather than creating a database named by convention.
        /// </summary>
        public whModel()
            : base("name=whConn")
        {
        }
    
        public virtual DbSet<tapplicationlog> tapplicationlogs { get; set; }
        public virtual DbSet<tlocationcondition> tlocationconditions { get; set; }
        public virtual DbSet<tstock> tstocks { get; set; }
        /// <summary>
        /// tstockinlog carries a Table attribute, so this set maps to wh.tstockinlog rather than to
        /// a table name derived from the class.
        /// </summary>
        public virtual DbSet<tstockinlog> tstockinlogs { get; set; }
        public virtual DbSet<tstoragelocation> tstoragelocations { get; set; }
        public virtual DbSet<tcontainer> tcontainers { get; set; }
        public virtual DbSet<tcontainerpallet> tcontainerpallets { get; set; }
        /// <summary>
        /// These five types come from the Permission namespace and are the same ones Model1 maps,
        /// so this context can load and save user, role and permission rows without Model1.
        /// </summary>
        public virtual DbSet<tpermission> tpermissions { get; set; }
        public virtual DbSet<trolepermission> trolepermissions { get; set; }
        public virtual DbSet<trole> troles { get; set; }
        public virtual DbSet<tuserrole> tuserroles { get; set; }
        public virtual DbSet<tuser> tusers { get; set; }

        /// <summary>
        /// Runs when the model for whModel is first built, and Entity Framework caches the result
        /// for later instances, so changes here take effect on the next start rather than per
        /// context.
        /// </summary>
        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
            // IsUnicode(false) gives these string properties a non-Unicode column type, so
            // characters outside that column's character set may not survive storage.
            modelBuilder.Entity<tapplicationlog>()
                .Property(e => e.palletno)
                .IsUnicode(false);

            modelBuilder.Entity<tapplicationlog>()
                .Property(e => e.createuser)
                .IsUnicode(false);

            modelBuilder.Entity<tapplicationlog>()
                .Property(e => e.updateuser)
                .IsUnicode(false);

            // The grading columns listed for tlocationcondition reappear under tcontainer below;
            // each entity is configured separately, so a column change that applies to both must
            // be made in both blocks.
            modelBuilder.Entity<tlocationcondition>()
                .Property(e => e.powergrade)
                .IsUnicode(false);

            modelBuilder.Entity<tlocationcondition>()
                .Property(e => e.color)
                .IsUnicode(false);

            modelBuilder.Entity<tlocationcondition>()
                .Property(e => e.igrade)
                .IsUnicode(false);

            modelBuilder.Entity<tlocationcondition>()
                .Property(e => e.celltype)
                .IsUnicode(false);

            modelBuilder.Entity<tlocationcondition>()
                .Property(e => e.finalgrade)
                .IsUnicode(false);

            // IsUnicode is only available on string properties, so cellqty is text here, not a
            // number.
            modelBuilder.Entity<tlocationcondition>()
                .Property(e => e.cellqty)
                .IsUnicode(false);

            modelBuilder.Entity<tlocationcondition>()
                .Property(e => e.frame)
                .IsUnicode(false);

            modelBuilder.Entity<tlocationcondition>()
                .Property(e => e.jbox)
                .IsUnicode(false);

            modelBuilder.Entity<tlocationcondition>()
                .Property(e => e.bartype)
                .IsUnicode(false);

            modelBuilder.Entity<tlocationcondition>()
                .Property(e => e.modulespec)
                .IsUnicode(false);

            // status is a string on this entity, unlike the nullable int status of tstockinlog.
            modelBuilder.Entity<tlocationcondition>()
                .Property(e => e.status)
                .IsUnicode(false);

            modelBuilder.Entity<tlocationcondition>()
                .Property(e => e.createuser)
                .IsUnicode(false);

            // Stock data: name, area, type, contact person and phone, address and remark.
            modelBuilder.Entity<tstock>()
                .Property(e => e.Name)
                .IsUnicode(false);

            modelBuilder.Entity<tstock>()
                .Property(e => e.Area)
                .IsUnicode(false);

            modelBuilder.Entity<tstock>()
                .Property(e => e.Type)
                .IsUnicode(false);

            modelBuilder.Entity<tstock>()
                .Property(e => e.Person)
                .IsUnicode(false);

            modelBuilder.Entity<tstock>()
                .Property(e => e.Phone)
                .IsUnicode(false);

            modelBuilder.Entity<tstock>()
                .Property(e => e.Address)
                .IsUnicode(false);

            modelBuilder.Entity<tstock>()
                .Property(e => e.Remark)
                .IsUnicode(false);

            // These repeat the non-Unicode mapping for the tstockinlog columns that carry
            // StringLength(45) in the entity class.
            modelBuilder.Entity<tstockinlog>()
                .Property(e => e.palletno)
                .IsUnicode(false);

            modelBuilder.Entity<tstockinlog>()
                .Property(e => e.createuser)
                .IsUnicode(false);

            modelBuilder.Entity<tstockinlog>()
                .Property(e => e.updateuser)
                .IsUnicode(false);

            modelBuilder.Entity<tstockinlog>()
                .Property(e => e.remark)
                .IsUnicode(false);

            modelBuilder.Entity<tstockinlog>()
                .Property(e => e.v1)
                .IsUnicode(false);

            // Only the two text columns of tstoragelocation are listed; its integer columns need
            // no Unicode setting.
            modelBuilder.Entity<tstoragelocation>()
                .Property(e => e.locationname)
                .IsUnicode(false);

            modelBuilder.Entity<tstoragelocation>()
                .Property(e => e.ChargerUserID)
                .IsUnicode(false);

            // Containers carry the largest set of text columns: identity and state, the same
            // grading fields as tlocationcondition, the condiction column, customer and material
            // company, and vehicle and driver details.
            modelBuilder.Entity<tcontainer>()
                .Property(e => e.ContainerNo)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainer>()
                .Property(e => e.State)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainer>()
                .Property(e => e.powergrade)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainer>()
                .Property(e => e.color)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainer>()
                .Property(e => e.igrade)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainer>()
                .Property(e => e.celltype)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainer>()
                .Property(e => e.finalgrade)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainer>()
                .Property(e => e.cellqty)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainer>()
                .Property(e => e.frame)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainer>()
                .Property(e => e.jbox)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainer>()
                .Property(e => e.bartype)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainer>()
                .Property(e => e.modulespec)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainer>()
                .Property(e => e.condiction)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainer>()
                .Property(e => e.CustomerNo)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainer>()
                .Property(e => e.MaterialCompany)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainer>()
                .Property(e => e.PlateNo)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainer>()
                .Property(e => e.Driver)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainer>()
                .Property(e => e.DriverPhone)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainer>()
                .Property(e => e.DriveType)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainer>()
                .Property(e => e.DriveNo)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainer>()
                .Property(e => e.shipmentuser)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainer>()
                .Property(e => e.createuser)
                .IsUnicode(false);

            // Container pallets store ContainerNo and palletno as text columns, with a text status
            // as well.
            modelBuilder.Entity<tcontainerpallet>()
                .Property(e => e.ContainerNo)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainerpallet>()
                .Property(e => e.palletno)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainerpallet>()
                .Property(e => e.createuser)
                .IsUnicode(false);

            modelBuilder.Entity<tcontainerpallet>()
                .Property(e => e.status)
                .IsUnicode(false);

            // From here the configuration matches Model1.OnModelCreating entry for entry, keeping
            // both contexts' view of the permission tables identical.
            modelBuilder.Entity<tpermission>()
                .Property(e => e.PermissionName)
                .IsUnicode(false);

            modelBuilder.Entity<tpermission>()
                .Property(e => e.Remark)
                .IsUnicode(false);

            modelBuilder.Entity<trole>()
                .Property(e => e.RoleName)
                .IsUnicode(false);

            // Required relationships with cascade delete off: a role cannot be deleted while
            // role-permission or user-role rows still point at it, so remove those rows first.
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

            // Password and PasswordSalt are stored as non-Unicode text, so whatever encoding
            // writes them must produce characters that fit that column type.
            modelBuilder.Entity<tuser>()
                .Property(e => e.Password)
                .IsUnicode(false);

            modelBuilder.Entity<tuser>()
                .Property(e => e.PasswordSalt)
                .IsUnicode(false);

            modelBuilder.Entity<tuser>()
                .Property(e => e.UserImage)
                .IsUnicode(false);

            // Same rule for users: delete a user's user-role rows before deleting the user.
            modelBuilder.Entity<tuser>()
                .HasMany(e => e.tuserroles)
                .WithRequired(e => e.tuser)
                .WillCascadeOnDelete(false);
        }
    }
}
