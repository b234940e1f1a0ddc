/*
 * Defines a private step of the partial migration class test that creates the MOVCHEQUES3 table,
 * linking each row to a line of DETASIENTOS.
 */
using Microsoft.EntityFrameworkCore.Infrastructure;
using Microsoft.EntityFrameworkCore.Metadata;
using Microsoft.EntityFrameworkCore.Migrations;

#nullable disable

namespace DBContext.Migrations
{
    /// <inheritdoc />
    public partial class test : Migration
    {
        /// <inheritdoc />
        private void UpMovcheques3(MigrationBuilder migrationBuilder)
        {
            // All three columns are required; NUMERIC(13, 0) holds whole numbers of up to 13
            // digits.
            migrationBuilder.CreateTable(
                name: "MOVCHEQUES3",
                columns: table => new
                {
                    NUMINT = table.Column<decimal>(type: "NUMERIC(13, 0)", nullable: false),
                    ASIENT = table.Column<decimal>(type: "NUMERIC(13, 0)", nullable: false),
                    REGLON = table.Column<int>(type: "INTEGER", nullable: false)
                },
                constraints: table =>
                {
                    // The composite key lets one NUMINT repeat, but only with a different ASIENT
                    // each time.
                    table.PrimaryKey("PK_MOVCHEQUES3", x => new { x.NUMINT, x.ASIENT });
                    // Each (ASIENT, REGLON) pair must match an existing DETASIENTOS (NUMERO,
                    // REGLON) row, so that table must exist first. Restrict blocks deleting a
                    // referenced DETASIENTOS row.
                    table.ForeignKey(
                        name: "FK_MOVCHEQUES3_ASIENT",
                        columns: x => new { x.ASIENT, x.REGLON },
                        principalTable: "DETASIENTOS",
                        principalColumns: new[] { "NUMERO", "REGLON" },
                        onDelete: ReferentialAction.Restrict);
                });
        }
    }
}
