// Stand-in for the FirebirdSql.EntityFrameworkCore.Firebird package: UseFirebird on the options builder.
using System;
using System.Data.Common;
using FirebirdSql.EntityFrameworkCore.Firebird;
using Microsoft.EntityFrameworkCore.Infrastructure;

namespace Microsoft.EntityFrameworkCore
{
    /// <summary>Points a context at a Firebird database, by connection string or by an open or closed FbConnection.</summary>
    public static class FbDbContextOptionsBuilderExtensions
    {
        public static DbContextOptionsBuilder UseFirebird(this DbContextOptionsBuilder optionsBuilder, string connectionString,
            Action<FbDbContextOptionsBuilder> fbOptionsAction = null)
        {
            var extension = (FbOptionsExtension)GetOrCreateExtension(optionsBuilder).WithConnectionString(connectionString);
            return Apply(optionsBuilder, extension, fbOptionsAction);
        }

        public static DbContextOptionsBuilder UseFirebird(this DbContextOptionsBuilder optionsBuilder, DbConnection connection,
            Action<FbDbContextOptionsBuilder> fbOptionsAction = null)
        {
            var extension = (FbOptionsExtension)GetOrCreateExtension(optionsBuilder).WithConnection(connection);
            return Apply(optionsBuilder, extension, fbOptionsAction);
        }

        public static DbContextOptionsBuilder<TContext> UseFirebird<TContext>(this DbContextOptionsBuilder<TContext> optionsBuilder,
            string connectionString, Action<FbDbContextOptionsBuilder> fbOptionsAction = null)
            where TContext : DbContext
            => (DbContextOptionsBuilder<TContext>)UseFirebird((DbContextOptionsBuilder)optionsBuilder, connectionString, fbOptionsAction);

        public static DbContextOptionsBuilder<TContext> UseFirebird<TContext>(this DbContextOptionsBuilder<TContext> optionsBuilder,
            DbConnection connection, Action<FbDbContextOptionsBuilder> fbOptionsAction = null)
            where TContext : DbContext
            => (DbContextOptionsBuilder<TContext>)UseFirebird((DbContextOptionsBuilder)optionsBuilder, connection, fbOptionsAction);

        private static DbContextOptionsBuilder Apply(DbContextOptionsBuilder optionsBuilder, FbOptionsExtension extension,
            Action<FbDbContextOptionsBuilder> fbOptionsAction)
        {
            var infrastructure = (IDbContextOptionsBuilderInfrastructure)optionsBuilder;
            infrastructure.AddOrUpdateExtension(extension);
            var coreOptions = optionsBuilder.Options.FindExtension<CoreOptionsExtension>() ?? new CoreOptionsExtension();
            infrastructure.AddOrUpdateExtension(RelationalOptionsExtension.WithDefaultWarningConfiguration(coreOptions));
            fbOptionsAction?.Invoke(new FbDbContextOptionsBuilder(optionsBuilder));
            return optionsBuilder;
        }

        private static FbOptionsExtension GetOrCreateExtension(DbContextOptionsBuilder optionsBuilder)
            => optionsBuilder.Options.FindExtension<FbOptionsExtension>() ?? new FbOptionsExtension();
    }
}
