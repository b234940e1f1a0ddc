using AutoMapper;
using BE_Comprobantes;
using SylaVel;
using Comunes;
using DBContext;
using SabioAPI.DTOs.AprovisionamientoStock;
using SabioAPI.DTOs.DTOModels;
using SabioAPI.DTOs.Lecturas;
using SabioAPI.Interfaces;
using SabioAPI.UtilData;

namespace SabioAPI.Services
{
    /// <summary>
    /// Moves the read articles from one stock position to another with one stock voucher, set up
    /// from the APIPOSTLEC parameter as the readings are: each line leaves the initial position and
    /// enters the final one.
    /// </summary>
    public class AprovisionamientoService : BaseService, IAprovisionamientoService
    {
        public AprovisionamientoService(Entorno entorno, dbContext context, IHttpContextAccessor httpContextAccessor, IConfiguration configuration, IMapper mapper) : base(entorno, context, httpContextAccessor, configuration, mapper)
        {
        }

        public async Task<ResponseModelDTO> AprovisionarAsync(EnviarAprovisionamientoRequestDTO dto)
        {
            ResponseModelDTO r = new ResponseModelDTO();
            try
            {
                r.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);
                if (r.Errors != null)
                {
                    return r;
                }

                if (!_entorno.PH.Setear("APIPOSTLEC"))
                {
                    return Error(500, "No se pudo setear el parametro APIPOSTLEC.", "_entorno.PH.Setear()");
                }

                AprovisionDTO aprovision = dto.aprovision;
                LecturaDTO lectura = aprovision.articulos;

                BEComproStock cs = new BEComproStock(_entorno);
                cs.Codigo = _entorno.PH.TEXTO2_.Substring(_entorno.PH.TEXTO2_.Length - 3);
                _entorno.UseCase = _entorno.PH.TEXTO1_;
                cs.MovArticulos.FECHA_ = lectura.FECHA ?? DateTime.Today;
                cs.MovArticulos.COMPRO_ = cs.Codigo;
                cs.MovArticulos.DEPOSI_ = _entorno.Usuario.DEPOSI_;
                cs.MovArticulos.OBSERV_ = lectura.OBSERV;
                cs.PtoVta = _entorno.Usuario.PTOVTA_ == 0 ? (short)_entorno.PH.NUMER1_ : _entorno.Usuario.PTOVTA_;
                cs.Letra = _entorno.PH.MEMO1_;
                cs.GetProximoNro();
                if (cs.Numero == 0)
                {
                    return Error(404, "No se pudo setear el talonario.", "ComproStock.GetProximoNro()");
                }
                cs.MovArticulos.NROCOM_ = cs.NroComGrabacion;

                foreach (DetalleLecturaDTO item in lectura.DetalleLectura)
                {
                    if (!cs.AddArtFromAPI(item.SERIALID, -item.QUANTITY, -item.WEIGHT, item.PRODUCTID, aprovision.ubicacionInicial, true)
                        || !cs.AddArtFromAPI(item.SERIALID, item.QUANTITY, item.WEIGHT, item.PRODUCTID, aprovision.ubicacionFinal, true))
                    {
                        return Error(404, "No se pudo agregar el articulo " + item.PRODUCTID + ".", "ComproStock.AddArtFromAPI()");
                    }
                }

                string strErr = "";
                if (cs.Grabar(ref strErr) == 0)
                {
                    MyLogger.logger.Error("No se pudo grabar el aprovisionamiento. " + strErr);
                    return Error(404, "No se pudo grabar el aprovisionamiento. " + strErr, "ComproStock.Grabar()");
                }

                MyLogger.logger.Information("Se grabo el aprovisionamiento de la posicion {ini} a la {fin}.", aprovision.ubicacionInicial, aprovision.ubicacionFinal);
                return r;
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "Error al grabar el aprovisionamiento.");
                return Error(500, "Error al grabar el aprovisionamiento. " + ex.Message, "AprovisionarAsync()");
            }
        }

        private static ResponseModelDTO Error(int code, string detail, string source)
        {
            return new ResponseModelDTO
            {
                Success = false,
                Errors = new ErrorDetailModel
                {
                    State = code == 500 ? "Internal Server Error" : "Not Found",
                    Code = code,
                    Type = "https://httpstatuses.com/" + code,
                    Detail = detail,
                    Errors = new List<ErrorModel> { new ErrorModel { Code = code, Title = detail, Detail = detail, Source = source } }
                }
            };
        }
    }
}
