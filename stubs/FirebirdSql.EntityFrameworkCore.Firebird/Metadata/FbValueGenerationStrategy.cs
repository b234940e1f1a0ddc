// Stand-in for the FirebirdSql.EntityFrameworkCore.Firebird package: the value generation strategies named in the migrations' "Firebird:ValueGenerationStrategy" annotations.
namespace FirebirdSql.EntityFrameworkCore.Firebird.Metadata
{
    public enum FbValueGenerationStrategy
    {
        None,
        IdentityColumn
    }
}
