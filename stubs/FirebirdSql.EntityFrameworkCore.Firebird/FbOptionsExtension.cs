// Stand-in for the FirebirdSql.EntityFrameworkCore.Firebird package: the options extension that makes Firebird the context's provider.
using System.Collections.Generic;
using FirebirdSql.EntityFrameworkCore.Firebird.Extensions;
using Microsoft.EntityFrameworkCore.Infrastructure;
using Microsoft.Extensions.DependencyInjection;

namespace FirebirdSql.EntityFrameworkCore.Firebird
{
    /// <summary>Holds the connection string or connection given to UseFirebird and registers the provider's services.</summary>
    public class FbOptionsExtension : RelationalOptionsExtension
    {
        private DbContextOptionsExtensionInfo _info;

        public FbOptionsExtension()
        {
        }

        protected FbOptionsExtension(FbOptionsExtension copyFrom)
            : base(copyFrom)
        {
        }

        public override DbContextOptionsExtensionInfo Info => _info ??= new ExtensionInfo(this);

        protected override RelationalOptionsExtension Clone() => new FbOptionsExtension(this);

        public override void ApplyServices(IServiceCollection services) => services.AddEntityFrameworkFirebird();

        private sealed class ExtensionInfo : RelationalExtensionInfo
        {
            public ExtensionInfo(IDbContextOptionsExtension extension)
                : base(extension)
            {
            }

            public override bool ShouldUseSameServiceProvider(DbContextOptionsExtensionInfo other) => other is ExtensionInfo;

            public override void PopulateDebugInfo(IDictionary<string, string> debugInfo)
                => debugInfo["Firebird"] = "1";
        }
    }

    /// <summary>The Firebird-specific part of the options builder handed to UseFirebird's action.</summary>
    public class FbDbContextOptionsBuilder : RelationalDbContextOptionsBuilder<FbDbContextOptionsBuilder, FbOptionsExtension>
    {
        public FbDbContextOptionsBuilder(Microsoft.EntityFrameworkCore.DbContextOptionsBuilder optionsBuilder)
            : base(optionsBuilder)
        {
        }
    }
}
