/*
 * Creates the DETASIENTOS table for this migration, keyed by the pair NUMERO and REGLON and tied
 * to ASIENTOS and CENTROS_COSTO by foreign keys that block deletion of referenced rows.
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
        private void UpDetasientos(MigrationBuilder migrationBuilder)
        {
            migrationBuilder.CreateTable(
                name: "DETASIENTOS",
                columns: table => new
                {
                    NUMERO = table.Column<int>(nullable: false),
                    REGLON = table.Column<int>(nullable: false),
                    CENCOS = table.Column<int>(nullable: true)
                },
                constraints: table =>
                {
                    // A row is identified by the pair, so NUMERO 10 may hold REGLON 1 and 2, but a
                    // second row with 10 and 1 is rejected.
                    table.PrimaryKey("PK_DETASIENTOS", x => new { x.NUMERO, x.REGLON });
                    // CENCOS is nullable, so a row without a cost centre passes this check.
                    table.ForeignKey(
                        name: "FK_DETASIENTOS_CENCOS",
                        x => x.CENCOS,
                        principalTable: "CENTROS_COSTO",
                        principalColumn: "NUMERO",
                        onDelete: ReferentialAction.Restrict);
                    // NUMERO is both part of the key and a reference, so every row needs an
                    // existing ASIENTOS row.
                    table.ForeignKey(
                        name: "FK_DETASIENTOS_NUMERO",
                        x => x.NUMERO,
                        principalTable: "ASIENTOS",
                        principalColumn: "NUMERO",
                        onDelete: ReferentialAction.Restrict);
                });
        }
    }
}
