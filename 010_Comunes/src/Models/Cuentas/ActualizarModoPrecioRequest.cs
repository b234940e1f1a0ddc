/*
 * Request object carrying a single integer ModoPrecio; no range is checked here.
 */
namespace Comunes.Models.Cuentas
{
    public class ActualizarModoPrecioRequest
    {
        public int ModoPrecio { get; set; }
        
    }

}
