/*
 * Defines the MOVBANCOS table for the partial "test" migration, where each row ties a CUEBANCOS
 * entry to one DETASIENTOS line.
 */
using Microsoft.EntityFrameworkCore.Infrastructure;
using  Microsoft.EntityFrameworkCore.Migrations;

#nullable disable

namespace  DBContext.Migrations
{
    /// <inheritdoc />
    public partial class test : Migration
    {
        /// <summary>
        /// This is private, so it runs only when another member of the partial class calls it, and
        /// that must happen after DETASIENTOS and CUEBANCOS exist.
        /// </summary>
        private void UpMovbancos(MigrationBuilder migrationBuilder)
        {
            migrationBuilder.CreateTable(
                name: "MOVBANCOS",
                columns: table => new
                {
                    NUMERO = table.Column<int>(type: "INTEGER", nullable: false),
                    ASIENT = table.Column<int>(type: "INTEGER", nullable: false),
                    REGLON = table.Column<int>(type: "INTEGER", nullable: false)
                },
                constraints: table =>
                {
                    // Each row is identified by all three columns, so (5, 12, 3) can be stored
                    // only once.
                    table.PrimaryKey("PK_MOVBANCOS", x => new { x.NUMERO, x.ASIENT, x.REGLON });
                    // The (ASIENT, REGLON) pair must match an existing DETASIENTOS (NUMERO,
                    // REGLON), and Restrict blocks deleting that line while it is referenced.
                    table.ForeignKey(
                        name: "FK_MOVBANCOS_ASIENT",
                        columns: x => new { x.ASIENT, x.REGLON },
                        principalTable: "DETASIENTOS",
                        principalColumns: new[] { "NUMERO", "REGLON" },
                        onDelete: ReferentialAction.Restrict);
                    // NUMERO must match a CUEBANCOS row.
                    table.ForeignKey(
                        name: "FK_MOVBANCOS_NUMERO",
                        column: x => x.NUMERO,
                        principalTable: "CUEBANCOS",
                        principalColumn: "NUMERO",
                        onDelete: ReferentialAction.Restrict);
                });
        }
    }
}
