using System.IO;

namespace JaldaVan.ServiciosEncriptados
{
    /// <summary>
    /// The WSAA access ticket of the vouchers' library, asked for with the path of the signer
    /// certificate (PKCS#12) that the tasks' settings name.
    /// </summary>
    public class LoginTicket : BE_Ws_Afip.LoginTicket
    {
        public string ObtenerLoginTicketResponse(string servicio, string urlWsaa, string rutaCertificado, bool verbose, string cuit, string password)
        {
            return ObtenerLoginTicketResponse(servicio, urlWsaa, File.ReadAllBytes(rutaCertificado), verbose, cuit, password);
        }
    }
}
