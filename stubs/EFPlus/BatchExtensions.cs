// Stands in for Z.EntityFramework.Plus (EF6 edition), which the package source here does not serve:
// only the batch IQueryable<T>.Update(x => new T { ... }) and IQueryable<T>.Delete() that the web
// application calls. Like a batch statement, each call writes to the database at once and returns
// the number of rows it matched; changes pending in the query's own context are neither saved nor
// touched, and entities that context already tracks keep the values they had.
// Compiled into the web application (web/Web.csproj).
using System;
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;

namespace Z.EntityFramework.Plus
{
    public static class BatchExtensions
    {
        /// <summary>
        /// Sets the members named in updateFactory on every row the query selects. A value may read
        /// the row's other members (x => new T { a = x.b }); all values are taken from the row as it
        /// was before the update.
        /// </summary>
        public static int Update<T>(this IQueryable<T> query, Expression<Func<T, T>> updateFactory) where T : class
        {
            var init = updateFactory.Body as MemberInitExpression;
            if (init == null)
            {
                throw new ArgumentException("The update takes the form x => new T { Member = value, ... }.", "updateFactory");
            }
            var row = updateFactory.Parameters[0];
            var assignments = init.Bindings.Select(binding =>
            {
                var assignment = binding as MemberAssignment;
                if (assignment == null)
                {
                    throw new ArgumentException("Only plain member assignments can be updated: " + binding.Member.Name, "updateFactory");
                }
                return new
                {
                    Name = assignment.Member.Name,
                    Value = Expression.Lambda<Func<T, object>>(Expression.Convert(assignment.Expression, typeof(object)), row).Compile()
                };
            }).ToList();

            return Write(query, (writer, entity) =>
            {
                var values = assignments.Select(a => a.Value(entity)).ToList();
                var entry = writer.Entry(entity);
                for (int i = 0; i < assignments.Count; i++)
                {
                    var property = entry.Property(assignments[i].Name);
                    property.CurrentValue = values[i];
                    property.IsModified = true;
                }
            });
        }

        /// <summary>
        /// Deletes every row the query selects.
        /// </summary>
        public static int Delete<T>(this IQueryable<T> query) where T : class
        {
            return Write(query, (writer, entity) => writer.Set<T>().Remove(entity));
        }

        /// <summary>
        /// Reads the selected rows through the query's context without tracking them, then applies
        /// change to each in a second context of the same type, which saves them by key.
        /// </summary>
        private static int Write<T>(IQueryable<T> query, Action<DbContext, T> change) where T : class
        {
            DbContext context = ContextOf(query);
            List<T> rows;
            bool proxies = context.Configuration.ProxyCreationEnabled;
            context.Configuration.ProxyCreationEnabled = false;
            try
            {
                rows = query.AsNoTracking().ToList();
            }
            finally
            {
                context.Configuration.ProxyCreationEnabled = proxies;
            }
            if (rows.Count == 0)
            {
                return 0;
            }

            using (var writer = (DbContext)Activator.CreateInstance(context.GetType()))
            {
                writer.Configuration.AutoDetectChangesEnabled = false;
                writer.Configuration.ValidateOnSaveEnabled = false;
                foreach (T entity in rows)
                {
                    writer.Set<T>().Attach(entity);
                    change(writer, entity);
                }
                writer.SaveChanges();
            }
            return rows.Count;
        }

        /// <summary>
        /// The DbContext a query over a DbSet belongs to (its provider holds EF's internal context,
        /// whose Owner is the DbContext).
        /// </summary>
        private static DbContext ContextOf(IQueryable query)
        {
            object internalContext = Read(query.Provider, "InternalContext");
            DbContext context = internalContext == null ? null : Read(internalContext, "Owner") as DbContext;
            if (context == null)
            {
                throw new NotSupportedException("Batch Update and Delete take a query over a DbSet of an Entity Framework DbContext.");
            }
            return context;
        }

        private static object Read(object target, string property)
        {
            PropertyInfo info = target.GetType().GetProperty(property, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic);
            return info == null ? null : info.GetValue(target, null);
        }
    }
}
