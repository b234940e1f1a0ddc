using FirebirdSql.EntityFrameworkCore.Firebird.Metadata;
using Microsoft.EntityFrameworkCore.Infrastructure;
using Microsoft.EntityFrameworkCore.Metadata;
using Microsoft.EntityFrameworkCore.Migrations;
using DBContext;

#nullable disable

namespace DBContext.Migrations
{
    /// <inheritdoc />
    [DbContext(typeof(dbContext))]
    [Migration("20230714203851_test")]
    public partial class test : Migration
    {
    }
}
