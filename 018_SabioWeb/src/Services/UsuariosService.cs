/*
 * Lists application users. One Entorno is created from the factory when the service is built and
 * is reused by every call. ObtenerUsuarios queries the USUARIOS table and maps each row to a
 * UsuarioModel.
 */
using SylaVel;
using Comunes.Models;
using System.Data;

namespace SabioWeb.Services
{
    public class UsuariosService
    {

        private readonly Entorno EN;
        private readonly EntornoFactoryService _entornoFactoryService;
        public UsuariosService(EntornoFactoryService entornoFactoryService)
        {
            _entornoFactoryService = entornoFactoryService;
            EN = _entornoFactoryService.GetNuevoEntorno("");
        }

        public List<UsuarioModel> ObtenerUsuarios()
        {
            var tablaUsuarios = new USUARIOS(EN);
            // Consultar fills tablaUsuarios.dt in place, and the loop below reads that same table.
            tablaUsuarios.Consultar(tablaUsuarios.dt);

            List<UsuarioModel> usuarios = new();
            foreach (System.Data.DataRow r in tablaUsuarios.dt.Rows)
            {
                // NUMERO and AREA are read as Int16, so Field throws if a column holds another
                // type or a null. NOMBRE and LOGIN are asserted non-null.
                usuarios.Add(new UsuarioModel
                {
                    Numero = r.Field<Int16>("NUMERO"),
                    Nombre = r.Field<string>("NOMBRE")!,
                    Login = r.Field<string>("LOGIN")!,
                    Area = r.Field<Int16>("AREA"),
                });
            }

            return usuarios;
        }
    }
}
