/*
 * List response for ICuentasService reads; Cuentas starts as an empty collection.
 */
using SabioAPI.DTOs.DTOModels;

namespace SabioAPI.DTOs.Cuentas
{
    public class ObtenerCuentasResponseDTO : ResponseModelDTO
    {
        public List<CuentaDTO> Cuentas { get; set; } = [];
    }
}
