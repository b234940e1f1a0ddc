// Stand-in for the FirebirdSql.EntityFrameworkCore.Firebird package: registers the provider's services with EF Core.
using FirebirdSql.EntityFrameworkCore.Firebird.Metadata;
using FirebirdSql.EntityFrameworkCore.Firebird.Query;
using FirebirdSql.EntityFrameworkCore.Firebird.Storage;
using FirebirdSql.EntityFrameworkCore.Firebird.Update;
using Microsoft.EntityFrameworkCore.Diagnostics;
using Microsoft.EntityFrameworkCore.Infrastructure;
using Microsoft.EntityFrameworkCore.Metadata.Conventions.Infrastructure;
using Microsoft.EntityFrameworkCore.Query;
using Microsoft.EntityFrameworkCore.Storage;
using Microsoft.EntityFrameworkCore.Update;
using Microsoft.Extensions.DependencyInjection;

namespace FirebirdSql.EntityFrameworkCore.Firebird.Extensions
{
    public static class FbServiceCollectionExtensions
    {
        /// <summary>Adds the Firebird provider's services; the relational defaults fill in the rest.</summary>
        public static IServiceCollection AddEntityFrameworkFirebird(this IServiceCollection serviceCollection)
        {
            // This stub registers fewer Firebird services than the package does. The package has
            // its own SQL generation helper, migrations SQL generator and history repository. Here
            // the first is EF Core's RelationalSqlGenerationHelper, and the migration services are
            // left to whatever the relational defaults supply.
            var builder = new EntityFrameworkRelationalServicesBuilder(serviceCollection)
                .TryAdd<LoggingDefinitions, FbLoggingDefinitions>()
                .TryAdd<IDatabaseProvider, DatabaseProvider<FbOptionsExtension>>()
                .TryAdd<IRelationalTypeMappingSource, FbTypeMappingSource>()
                .TryAdd<ISqlGenerationHelper, RelationalSqlGenerationHelper>()
                .TryAdd<IProviderConventionSetBuilder, FbConventionSetBuilder>()
                .TryAdd<IRelationalConnection, FbRelationalConnection>()
                .TryAdd<IRelationalDatabaseCreator, FbDatabaseCreator>()
                .TryAdd<IUpdateSqlGenerator, FbUpdateSqlGenerator>()
                .TryAdd<IModificationCommandBatchFactory, FbModificationCommandBatchFactory>()
                .TryAdd<IQuerySqlGeneratorFactory, FbQuerySqlGeneratorFactory>();
            builder.TryAddCoreServices();
            return serviceCollection;
        }
    }

    /// <summary>EF Core's relational log messages, with nothing of Firebird's own.</summary>
    public class FbLoggingDefinitions : RelationalLoggingDefinitions
    {
    }
}
