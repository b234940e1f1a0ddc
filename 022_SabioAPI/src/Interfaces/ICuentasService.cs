/*
 * Synchronous account operations: list, fetch, modify, register and delete accounts, plus a client
 * listing. Reads return ObtenerCuentasResponseDTO, and writes return a plain ResponseModelDTO.
 */
using SabioAPI.DTOs.Cuentas;
using SabioAPI.DTOs.DTOModels;

namespace SabioAPI.Interfaces
{
    public interface ICuentasService
    {
        public ObtenerCuentasResponseDTO ObtenerCuentas();
        /// <summary>
        /// Returns the list-shaped response even when it looks up a single id.
        /// </summary>
        public ObtenerCuentasResponseDTO ObtenerCuenta(int id);
        public ResponseModelDTO ModificarCuenta(CuentaDTO cuenta);
        public ResponseModelDTO RegistrarCuenta(CuentaDTO cuenta);
        public ResponseModelDTO BorrarCuenta(int id);
        public ObtenerCuentasResponseDTO ObtenerClientes();
    }
}
