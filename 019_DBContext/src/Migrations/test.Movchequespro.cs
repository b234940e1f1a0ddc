using Microsoft.EntityFrameworkCore.Infrastructure;
using Microsoft.EntityFrameworkCore.Migrations;
using DBContext;

#nullable disable

namespace DBContext.Migrations
{
    /// <inheritdoc />
    public partial class test : Migration
    {
        /// <inheritdoc />
        private void UpMovchequespro(MigrationBuilder migrationBuilder)
        {
            // The table's four INTEGER columns are all required, so every row must name a cheque,
            // a number, an entry and an entry line.
            migrationBuilder.CreateTable(
                name: "MOVCHEQUESPRO",
                columns: table => new
                {
                    CHEQUE = table.Column<int>(type: "INTEGER", nullable: false),
                    NUMERO = table.Column<int>(type: "INTEGER", nullable: false),
                    ASIENT = table.Column<int>(type: "INTEGER", nullable: false),
                    REGLON = table.Column<int>(type: "INTEGER", nullable: false)
                },
                constraints: table =>
                {
                    // With this key a cheque and number pair can be linked at most once per ASIENT
                    // value, so two REGLON lines of the same entry cannot both reference it.
                    table.PrimaryKey("PK_MOVCHEQUESPRO", x => new { x.CHEQUE, x.NUMERO, x.ASIENT });
                    // ASIENT pairs with DETASIENTOS.NUMERO and REGLON with DETASIENTOS.REGLON.
                    // Restrict blocks deleting a detail line while any row here references it.
                    table.ForeignKey(
                        name: "FK_MOVCHEQUESPRO_ASIENT",
                        columns: x => new { x.ASIENT, x.REGLON },
                        principalTable: "DETASIENTOS",
                        principalColumns: new[] { "NUMERO", "REGLON" },
                        onDelete: ReferentialAction.Restrict);
                    // Restrict blocks deleting a cheque that still has rows here.
                    table.ForeignKey(
                        name: "FK_MOVCHEQUESPRO_CHENUM",
                        columns: x => new { x.CHEQUE, x.NUMERO },
                        principalTable: "CHEQUESPRO",
                        principalColumns: new[] { "CHEQUE", "NUMERO" },
                        onDelete: ReferentialAction.Restrict);
                });
        }
    }
}
