/*
 * Widens the identity ID columns of USUXGRU and PERUSUARIOS to 64-bit and reshapes both tables'
 * primary keys. Up drops both keys, alters the columns, rebuilds the keys and then adds a foreign
 * key to USECASE. Down runs the reverse steps and restores the earlier key layout. The attributes
 * tie the migration to dbContext and give it the id that EF Core uses to order migrations.
 */
using FirebirdSql.EntityFrameworkCore.Firebird.Metadata;
using Microsoft.EntityFrameworkCore.Infrastructure;
using Microsoft.EntityFrameworkCore.Migrations;

#nullable disable

namespace DBContext.Migrations
{
    /// <summary>
    /// A later migration, after the initial one (test): the ID columns of USUXGRU and PERUSUARIOS become BIGINT.
    /// </summary>
    [DbContext(typeof(dbContext))]
    [Migration("20230714203852_test11")]
    public partial class test11 : Migration
    {
        /// <inheritdoc />
        protected override void Up(MigrationBuilder migrationBuilder)
        {
            // The keys are dropped before the ID columns are altered, because a column that
            // belongs to a primary key can't change type while the constraint exists.
            migrationBuilder.DropPrimaryKey(
                name: "PK_USUXGRU",
                table: "USUXGRU");

            migrationBuilder.DropPrimaryKey(
                name: "PK_PERUSUARIOS",
                table: "PERUSUARIOS");

            // Annotation and OldAnnotation name the same identity strategy, so value generation is
            // kept and only the storage width changes from 32 to 64 bits.
            migrationBuilder.AlterColumn<long>(
                name: "ID",
                table: "USUXGRU",
                type: "BIGINT",
                nullable: false,
                oldClrType: typeof(int),
                oldType: "INTEGER")
                .Annotation("Firebird:ValueGenerationStrategy", FbValueGenerationStrategy.IdentityColumn)
                .OldAnnotation("Firebird:ValueGenerationStrategy", FbValueGenerationStrategy.IdentityColumn);

            migrationBuilder.AlterColumn<long>(
                name: "ID",
                table: "PERUSUARIOS",
                type: "BIGINT",
                nullable: false,
                oldClrType: typeof(int),
                oldType: "INTEGER")
                .Annotation("Firebird:ValueGenerationStrategy", FbValueGenerationStrategy.IdentityColumn)
                .OldAnnotation("Firebird:ValueGenerationStrategy", FbValueGenerationStrategy.IdentityColumn);

            // USUXGRU is now keyed by ID alone, where Down restores the composite key (USUARI,
            // ID).
            migrationBuilder.AddPrimaryKey(
                name: "PK_USUXGRU",
                table: "USUXGRU",
                column: "ID");

            // ID is left out of this key, so each CASOUS and USUARI pair must be unique. Existing
            // rows that repeat a pair under different IDs make this step fail.
            migrationBuilder.AddPrimaryKey(
                name: "PK_PERUSUARIOS",
                table: "PERUSUARIOS",
                columns: new[] { "CASOUS", "USUARI" });

            // With Restrict, a USECASE row can't be deleted while any PERUSUARIOS row refers to
            // its CODIGO.
            migrationBuilder.AddForeignKey(
                name: "FK_PERUSUARIOS_CASOUS",
                table: "PERUSUARIOS",
                column: "CASOUS",
                principalTable: "USECASE",
                principalColumn: "CODIGO",
                onDelete: ReferentialAction.Restrict);
        }

        /// <inheritdoc />
        protected override void Down(MigrationBuilder migrationBuilder)
        {
            migrationBuilder.DropPrimaryKey(
                name: "PK_USUXGRU",
                table: "USUXGRU");

            migrationBuilder.DropPrimaryKey(
                name: "PK_PERUSUARIOS",
                table: "PERUSUARIOS");

            // Removes the foreign key that Up added, so the table returns to its state before this
            // migration.
            migrationBuilder.DropForeignKey(
                name: "FK_PERUSUARIOS_CASOUS",
                table: "PERUSUARIOS");

            // Narrowing back to INTEGER fails if any ID above 2,147,483,647 was stored while the
            // column was BIGINT.
            migrationBuilder.AlterColumn<int>(
                name: "ID",
                table: "USUXGRU",
                type: "INTEGER",
                nullable: false,
                oldClrType: typeof(long),
                oldType: "SIGNED INTEGER")
                .Annotation("Firebird:ValueGenerationStrategy", FbValueGenerationStrategy.IdentityColumn)
                .OldAnnotation("Firebird:ValueGenerationStrategy", FbValueGenerationStrategy.IdentityColumn);

            migrationBuilder.AlterColumn<int>(
                name: "ID",
                table: "PERUSUARIOS",
                type: "INTEGER",
                nullable: false,
                oldClrType: typeof(long),
                oldType: "SIGNED INTEGER")
                .Annotation("Firebird:ValueGenerationStrategy", FbValueGenerationStrategy.IdentityColumn)
                .OldAnnotation("Firebird:ValueGenerationStrategy", FbValueGenerationStrategy.IdentityColumn);

            migrationBuilder.AddPrimaryKey(
                name: "PK_USUXGRU",
                table: "USUXGRU",
                columns: new[] { "USUARI", "ID" });

            // The earlier three-column key makes each row unique by ID together with CASOUS and
            // USUARI.
            migrationBuilder.AddPrimaryKey(
                name: "PK_PERUSUARIOS",
                table: "PERUSUARIOS",
                columns: new[] { "ID", "CASOUS", "USUARI" });
        }
    }
}
