/*
 * Creates two tables as one step of a database migration: DETCONXNOCONXARTI stands alone, while
 * MOVCUPONES ties each row to a CUPONES row and to a DETASIENTOS line through foreign keys,
 * followed by a unique index on MOVCUPONES. The CUPONES and DETASIENTOS tables, keyed on the
 * referenced columns, must already exist when this runs.
 */
using Microsoft.EntityFrameworkCore.Infrastructure;
using Microsoft.EntityFrameworkCore.Migrations;

#nullable disable

namespace DBContext.Migrations
{
    /// <inheritdoc />
    public partial class test : Migration
    {
        /// <inheritdoc />
        private void UpMovcupones(MigrationBuilder migrationBuilder)
        {
            migrationBuilder.CreateTable(
                name: "DETCONXNOCONXARTI",
                columns: table => new
                {
                    ASIENT = table.Column<int>(type: "integer", nullable: false),
                    REGLON = table.Column<int>(type: "integer", nullable: false),
                    COD_ARTIC = table.Column<string>(type: "char(25)", nullable: true),
                    DESCRipCION = table.Column<string>(type: "char(40)", nullable: true),
                    NUMINT = table.Column<string>(type: "integer", nullable: false)
                },
                constraints: table =>
                {
                    // The key spans all three columns, so the same ASIENT and REGLON may appear
                    // again as long as NUMINT differs.
                    table.PrimaryKey("PK_DETCONXNOCONXART", x => new { x.ASIENT, x.REGLON, x.NUMINT });
                });

            migrationBuilder.CreateTable(
                name: "MOVCUPONES",
                columns: table => new
                {
                    ASIENT = table.Column<int>(type: "integer", nullable: false),
                    REGLON = table.Column<int>(type: "integer", nullable: false),
                    NUMERO = table.Column<string>(type: "integer", nullable: false),
                    NUMINT = table.Column<int>(type: "integer", nullable: false)
                },
                constraints: table =>
                {
                    // REGLON is not in the key, so one NUMINT can appear only once per ASIENT, on
                    // a single line.
                    table.PrimaryKey("PK_MOVCUPONES", x => new { x.NUMINT, x.ASIENT });
                    // Restrict makes deleting a CUPONES row fail while MOVCUPONES rows still
                    // reference its NUMINT.
                    table.ForeignKey(
                        name: "FK_MOVCUPON_REFERENCE_CUPONES",
                        column: x => x.NUMINT,
                        principalTable: "CUPONES",
                        principalColumn: "NUMINT",
                        onDelete: ReferentialAction.Restrict);
                    // Columns pair by position: ASIENT 7 with REGLON 2 must match a DETASIENTOS
                    // row with NUMERO 7 and REGLON 2.
                    table.ForeignKey(
                        name: "FK_MOVCUPON_REFERENCE_DETASIEN",
                        columns: x => new { x.ASIENT, x.REGLON },
                        principalTable: "DETASIENTOS",
                        principalColumns: new[] { "NUMERO", "REGLON" },
                        onDelete: ReferentialAction.Restrict);
                });

            // Rejects a second row with the same NUMINT and ASIENT pair.
            migrationBuilder.CreateIndex(
                name: "REFERENCE_DETASIENTOSMOVCUPONES",
                table: "MOVCUPONES",
                columns: new[] { "NUMINT", "ASIENT" },
                unique: true);
        }
    }
}
