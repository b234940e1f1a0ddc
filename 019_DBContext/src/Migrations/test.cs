/*
 * Defines an Entity Framework Core migration that builds a database schema and tears it down
 * again. Up passes the same MigrationBuilder to seven helper methods in a fixed sequence, and each
 * helper adds its own table operations. Down removes one foreign key and then drops the tables one
 * at a time. The builder records operations in the order they are added, and EF Core runs them in
 * that order. That makes the call sequence in both methods what keeps every foreign key pointing
 * at a table that exists.
 */
using Microsoft.EntityFrameworkCore.Migrations;

namespace DBContext.Migrations
{
    /// <inheritdoc />
    public partial class test : Migration
    {
        /// <summary>
        /// The initial migration's Up, whose parts stand in the files beside this one: each table is created after
        /// the tables its foreign keys point to in this migration (DETASIENTOS before the movements on its lines).
        /// </summary>
        protected override void Up(MigrationBuilder migrationBuilder)
        {
            // Swapping two of these calls changes the order in which the tables are created. A
            // table whose keys point to one created later would then fail to build.
            UpParametrosPergrupos(migrationBuilder);
            UpDetasientos(migrationBuilder);
            UpDetaplicaciones(migrationBuilder);
            UpMovbancos(migrationBuilder);
            UpMovcheques3(migrationBuilder);
            UpMovchequespro(migrationBuilder);
            // MOVCUPONES is created last, and Down drops it before tables such as CUPONES,
            // DETAPLICACIONES and DETASIENTOS.
            UpMovcupones(migrationBuilder);
        }

        /// <inheritdoc />
        protected override void Down(MigrationBuilder migrationBuilder)
        {
            // This constraint is removed before any drop. UNIDADNEGOCIO is dropped ahead of
            // PLANCUENTAS below, and that drop would be rejected while PLANCUENTAS still held this
            // key.
            migrationBuilder.DropForeignKey(
                name: "FK_PLANCUENTAS_UNINEG",
                table: "PLANCUENTAS");

            // Tables holding foreign keys are dropped before the tables they reference. The
            // database refuses to drop a table that a remaining constraint still points to.
            migrationBuilder.DropTable(
                name: "ASIXCAJA");

            // The claim, login, user-role and token tables reference AspNetRoles and AspNetUsers,
            // so they go before those two tables are dropped further down.
            migrationBuilder.DropTable(
                name: "AspNetRoleClaims");

            migrationBuilder.DropTable(
                name: "AspNetUserClaims");

            migrationBuilder.DropTable(
                name: "AspNetUserLogins");

            migrationBuilder.DropTable(
                name: "AspNetUserRoles");

            migrationBuilder.DropTable(
                name: "AspNetUserTokens");

            migrationBuilder.DropTable(
                name: "AUTOASIENTO");

            migrationBuilder.DropTable(
                name: "DET_MOV_ARTICULOS");

            migrationBuilder.DropTable(
                name: "DETCANCELATORIOS");

            migrationBuilder.DropTable(
                name: "DETCONXNOCONXART");

            migrationBuilder.DropTable(
                name: "DETRETENCIONES");

            migrationBuilder.DropTable(
                name: "LOGS");

            // The four movement tables are dropped well ahead of DETAPLICACIONES and DETASIENTOS,
            // the reverse of Up.
            migrationBuilder.DropTable(
                name: "MOVBANCOS");

            migrationBuilder.DropTable(
                name: "MOVCHEQUES3");

            migrationBuilder.DropTable(
                name: "MOVCHEQUESPRO");

            migrationBuilder.DropTable(
                name: "MOVCUPONES");

            migrationBuilder.DropTable(
                name: "PARAMETROS");

            migrationBuilder.DropTable(
                name: "PERGRUPO");

            migrationBuilder.DropTable(
                name: "PERUSUARIOS");

            migrationBuilder.DropTable(
                name: "PRECIOS_X_LISTAPRE");

            migrationBuilder.DropTable(
                name: "USUXGRU");

            migrationBuilder.DropTable(
                name: "MOVCAJAS");

            migrationBuilder.DropTable(
                name: "AspNetRoles");

            migrationBuilder.DropTable(
                name: "AspNetUsers");

            migrationBuilder.DropTable(
                name: "MOV_ARTICULOS");

            migrationBuilder.DropTable(
                name: "DETAPLICACIONES");

            migrationBuilder.DropTable(
                name: "CANCELATORIOS");

            migrationBuilder.DropTable(
                name: "DETMOVCONTABLES");

            migrationBuilder.DropTable(
                name: "DETMOVNOCONART");

            migrationBuilder.DropTable(
                name: "CHEQUESPRO");

            migrationBuilder.DropTable(
                name: "CUPONES");

            migrationBuilder.DropTable(
                name: "USECASE");

            migrationBuilder.DropTable(
                name: "GRUPOS");

            migrationBuilder.DropTable(
                name: "CAJAS");

            migrationBuilder.DropTable(
                name: "MOVCONTABLES");

            // DETASIENTOS is dropped only after MOVBANCOS, MOVCHEQUES3, MOVCHEQUESPRO and
            // MOVCUPONES, whose rows point at its lines.
            migrationBuilder.DropTable(
                name: "DETASIENTOS");

            migrationBuilder.DropTable(
                name: "ARTICULOS");

            migrationBuilder.DropTable(
                name: "MOVNOCONTABLES");

            migrationBuilder.DropTable(
                name: "CHEQUERAS");

            migrationBuilder.DropTable(
                name: "ARBOL");

            migrationBuilder.DropTable(
                name: "ASIENTOS");

            migrationBuilder.DropTable(
                name: "TIPOMOV");

            migrationBuilder.DropTable(
                name: "COMPROBANTES");

            migrationBuilder.DropTable(
                name: "LISTAPRECIOS");

            migrationBuilder.DropTable(
                name: "CUEBANCOS");

            migrationBuilder.DropTable(
                name: "CENTROS_COSTO");

            migrationBuilder.DropTable(
                name: "CUENTAS");

            migrationBuilder.DropTable(
                name: "USUARIOS");

            migrationBuilder.DropTable(
                name: "UNIDADNEGOCIO");

            migrationBuilder.DropTable(
                name: "PLANCUENTAS");

            // EMPRESAS is the final drop, so any table above that keeps a foreign key to it is
            // already gone.
            migrationBuilder.DropTable(
                name: "EMPRESAS");
        }
    }
}
