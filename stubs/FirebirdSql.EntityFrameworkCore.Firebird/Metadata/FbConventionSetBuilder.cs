// Stand-in for the FirebirdSql.EntityFrameworkCore.Firebird package: the model conventions, EF Core's relational ones unchanged.
using Microsoft.EntityFrameworkCore.Metadata.Conventions.Infrastructure;

namespace FirebirdSql.EntityFrameworkCore.Firebird.Metadata
{
    public class FbConventionSetBuilder : RelationalConventionSetBuilder
    {
        public FbConventionSetBuilder(ProviderConventionSetBuilderDependencies dependencies,
            RelationalConventionSetBuilderDependencies relationalDependencies)
            : base(dependencies, relationalDependencies)
        {
        }
    }
}
