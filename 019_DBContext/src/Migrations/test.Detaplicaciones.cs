/*
 * Builds two Firebird tables for the migration's up step: DETAPLICACIONES, keyed by an
 * ORIGEN/DESTIN pair, and DETCANCELATORIOS, whose rows link a NUMINT to one such pair. The two
 * tables must be created in the order written.
 */
using FirebirdSql.EntityFrameworkCore.Firebird.Metadata;
using Microsoft.EntityFrameworkCore.Migrations;

#nullable disable

namespace DBContext.Migrations
{
    /// <inheritdoc />
    public partial class test : Migration
    {
        /// <inheritdoc />
        private void UpDetaplicaciones(MigrationBuilder migrationBuilder)
        {
            // This table is created first because the foreign key on DETCANCELATORIOS below refers
            // to its composite key.
            migrationBuilder.CreateTable(
                name: "DETAPLICACIONES",
                columns: table => new
                {
                    ORIGEN = table.Column<int>(type: "integer", nullable: false),
                    DESTIN = table.Column<int>(type: "integer", nullable: false)
                },
                constraints: table =>
                {
                    table.PrimaryKey("PK_DETAPLICACIONES", x => new { x.ORIGEN, x.DESTIN });
                });

            migrationBuilder.CreateTable(
                name: "DETCANCELATORIOS",
                columns: table => new
                {
                    NUMINT = table.Column<int>(type: "integer", nullable: false),
                    ORIGEN = table.Column<int>(type: "integer", nullable: false),
                    DESTIN = table.Column<int>(type: "integer", nullable: false)
                },
                constraints: table =>
                {
                    // With this three-column key, one ORIGEN/DESTIN pair can appear under several
                    // NUMINT values, but only once for each NUMINT.
                    table.PrimaryKey("PK_DETCANCELATORIOS", x => new { x.NUMINT, x.ORIGEN, x.DESTIN });
                    // Restrict blocks deleting a DETAPLICACIONES row while any DETCANCELATORIOS
                    // row still points to its pair.
                    table.ForeignKey(
                        name: "FK_DETCANCELATORIOS_APLICA",
                        columns: x => new { x.ORIGEN, x.DESTIN },
                        principalTable: "DETAPLICACIONES",
                        principalColumns: new[] { "ORIGEN", "DESTIN" },
                        onDelete: ReferentialAction.Restrict);
                    // CANCELATORIOS must already have a NUMINT column when this step runs, or
                    // creating this constraint fails.
                    table.ForeignKey(
                        name: "FK_DETCANCELATORIOS_NUMINT",
                        column: x => x.NUMINT,
                        principalTable: "CANCELATORIOS",
                        principalColumn: "NUMINT",
                        onDelete: ReferentialAction.Restrict);
                });
        }
    }
}
