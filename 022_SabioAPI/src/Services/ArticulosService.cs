using SylaVel;
using Comunes;
using SabioAPI.Interfaces;
using SabioAPI.UtilData;

namespace SabioAPI.Services
{
    /// <summary>
    /// Serves the stored images of the company named by the alias. The route carries no token, so
    /// the connection is set from that alias's settings instead of from the claims.
    /// </summary>
    public class ArticulosService : IArticulosService
    {
        private Entorno _entorno;
        private readonly IHttpContextAccessor _contextAccessor;
        private readonly IConfiguration _config;

        public ArticulosService(Entorno entorno, IHttpContextAccessor contextAccessor, IConfiguration config)
        {
            _entorno = entorno;
            _contextAccessor = contextAccessor;
            _config = config;
        }

        /// <summary>
        /// Null when the alias has no company in the settings or no image has that number.
        /// </summary>
        public async Task<byte[]> ObtenerImagenPorIdAsync(string alias, int nroImagen)
        {
            try
            {
                if (!_config.GetSection("Settings:Empresas:" + alias).Exists())
                {
                    return null;
                }

                FunComunes.setSession(alias, _config, _contextAccessor);
                FunComunes.setEntorno(ref _entorno, _contextAccessor);
                _entorno.Conectar();

                _entorno.DB.ClearAllParameters();
                _entorno.DB.AddParameter("@NUMERO", nroImagen);
                byte[] imagen = await _entorno.DB.GetBytesAsync("SELECT IMAGEN_ FROM IMAGENES WHERE NUMERO_ = @NUMERO");

                return imagen != null && imagen.Length > 0 ? imagen : null;
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "Error al obtener la imagen " + nroImagen + " de " + alias);
                return null;
            }
        }
    }
}
