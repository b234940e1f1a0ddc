/*
 * Decides whether the installation's subscription is valid by combining an encrypted per-company
 * control file with an HTTP check. Check resets the state, reads the control file, and then posts
 * company, database, user and branch data to UrlAPI. The server's status string then sets EstaOK_
 * either way. If the post or any later step throws, the control-file result stands. A valid answer
 * rewrites the control file and sets Fecha to server time. Any other answer overwrites the file
 * and backdates Fecha a year. EstadoComer can come from either source, and it drives the
 * commercial flags and the report text.
 */
using Comunes;
using Newtonsoft.Json.Linq;
using System;
using System.Diagnostics;
using System.IO;
using System.Threading.Tasks;

namespace SylaVel
{
    public class BESuscripcion
    {

        public Entorno EN;


        /// <summary>
        /// Holds the result of the last Check; callers read it through EstaOK, which can override
        /// it.
        /// </summary>
        private bool EstaOK_ = false;

        public string UrlAPI { get; set; } = a.ai.끮끜();

        /// <summary>
        /// Indica fecha del último chequeo
        /// </summary>
        public DateTime Fecha { get; private set; } = Comunes.FuncionesComunes.Now();
        /// <summary>
        /// Indica Estado de la suscripcion y el detalle del problema
        /// </summary>
        public string EstadoSuscrip { get; private set; } = a.ai.끣();
        /// <summary>
        /// Indica Estado Comercial y el detalle del problema
        /// </summary>
        public string EstadoComer { get; private set; } = a.ai.끣();
        public bool Testing { get; private set; } = false;

        public BESuscripcion(Entorno valEN)
        {
            EN = valEN;
        }

        /// <summary>
        /// Returns true while a debugger is attached or while Check is running; otherwise it
        /// returns the stored result of the last Check.
        /// </summary>
        public bool EstaOK
        {
            get
            {
                if (Debugger.IsAttached || IsChecking)
                {
                    return true;
                }
                else
                {
                    return EstaOK_;
                }
            }
        }

        /// <summary>
        /// Set only after Check's debugger shortcut, and cleared in Check's finally block even when
        /// the check throws.
        /// </summary>
        public bool IsChecking { get; private set; }

        /// <summary>
        /// Each commercial flag is a substring test on EstadoComer converted to upper case. The
        /// day-range flags also require this one, so a status that matches only a day marker yields
        /// false.
        /// </summary>
        public bool TieneFacturasVencidas
        {
            get
            {
                return EstadoComer.ToUpper().Contains(a.ai.끮뀰());
            }
        }

        public bool TieneFacturasVencidas30dias
        {
            get
            {
                return TieneFacturasVencidas && EstadoComer.ToUpper().Contains(a.ai.끮끴());
            }
        }

        public bool TieneFacturasVencidas60dias
        {
            get
            {
                return TieneFacturasVencidas && EstadoComer.ToUpper().Contains(a.ai.끮끦());
            }
        }

        public bool TieneFacturasVencidas90dias
        {
            get
            {
                return TieneFacturasVencidas && EstadoComer.ToUpper().Contains(a.ai.끮끎());
            }
        }

        public bool EstaEnMonopuesto
        {
            get
            {
                return EstadoComer.ToUpper().Contains(a.ai.끮뀸());
            }
        }

        public bool EstaSinServicio
        {
            get
            {
                return EstadoComer.ToUpper().Contains(a.ai.끮끩());
            }
        }

        /// <summary>
        /// Never throws from its body: exceptions are logged and turned into EstadoSuscrip text,
        /// and the method returns whatever EstaOK_ holds at that point.
        /// </summary>
        public bool Check()
        {
            try
            {

                // Cleared up front so that a run which fails early does not report the previous
                // status.
                this.EstadoSuscrip = a.ai.끣();
                this.EstaOK_ = false;


                // With a debugger attached, the file and HTTP checks are skipped and the
                // subscription is marked valid with the current date.
                if (Debugger.IsAttached)
                {
                    this.EstaOK_ = true;
                    this.Fecha = FuncionesComunes.Now();
                    this.EstadoSuscrip = a.ai.끮뀫();
                    return true;
                }

                this.IsChecking = true;

                // Provisional result: both branches below overwrite EstaOK_, so this value
                // survives only if the post or a later step throws.
                this.EstaOK_ = this.CheckArchivoLocal();

                JToken Resp = FuncionesHTTP.HttpPost(this.UrlAPI, this.CrearCheckObject());

                // Each field is copied only when present. A response lacking one keeps the earlier
                // value, so EstadoComer may still hold what CheckArchivoLocal read.
                if (Resp[a.ai.끮끂()] != null)
                {
                    EstadoSuscrip = Resp[a.ai.끮끂()].ToString();
                }

                if (Resp[a.ai.끮끏()] != null)
                {
                    EstadoComer = Resp[a.ai.끮끏()].ToString();
                }

                if (Resp[a.ai.끮끤()] != null)
                {
                    Testing = FuncionesComunes.NNBoolean(Resp[a.ai.끮끤()].ToString());
                }

                // Only an exact, case-sensitive match with the expected status counts as valid.
                if (EstadoSuscrip == a.ai.끮뀫())
                {
                    this.EstaOK_ = true;

                    JObject Controlobj = CrearControlJson(EstadoComer, Testing);

                    // Stores the current commercial status, testing flag, server date and hardware
                    // ID, so a later check whose post throws can still pass on the file.
                    this.GrabarArchivoControl(Controlobj.ToString());

                    this.Fecha = this.EN.FechaServer();
                }
                else
                {
                    this.EstaOK_ = false;

                    FuncionesComunes.WriteLog(new Exception(a.ai.끮뀃()), a.ai.끮뀄() + EN.Empresa.CUIT_ + a.ai.뀸() + EstadoSuscrip);

                    // Replaces the stored control record, so a later check no longer finds the
                    // previous valid record.
                    this.GrabarArchivoControl(a.ai.끣());
                    // Pushed back 365 days to mark the failure, the same backdating
                    // CheckArchivoLocal uses in its failure branches.
                    this.Fecha = this.EN.FechaServer().AddDays(-365);

                }
            }
            catch (Exception e)
            {

                // Joins the exception message with the inner exception's message when there is
                // one; EstaOK_ keeps the value it had when the exception occurred.
                this.EstadoSuscrip = e.Message + a.ai.뀻꿽() + FuncionesComunes.NNString(FuncionesComunes.IIf(e.InnerException != null, e.InnerException.Message, a.ai.끣()));
                FuncionesComunes.WriteLog(e, a.ai.끮뀕() + EN.Empresa.CUIT_);

            }
            finally
            {
                this.IsChecking = false;
            }

            return this.EstaOK_;
        }

        public string InformeSuscripcionNoValida()
        {
            return a.ai.끮뀁();
        }

        /// <summary>
        /// Later tests overwrite earlier ones, so with several flags set the overdue-invoice text
        /// wins, then EstaSinServicio's, then EstaEnMonopuesto's; a fixed suffix is always
        /// appended.
        /// </summary>
        public string InformeEstadoComercial()
        {
            string ret = a.ai.끣();
            if (EstaEnMonopuesto)
            {
                ret = a.ai.끮꿷();
            }
            if (EstaSinServicio)
            {
                ret = a.ai.끮뀡();
            }
            if (TieneFacturasVencidas)
            {
                ret = a.ai.끮뀠();
            }

            return ret + a.ai.끮뀊();

        }

        /// <summary>
        /// Runs the synchronous Check on a thread-pool thread via Task.Run and returns its result.
        /// </summary>
        public async Task<bool> CheckAsync()
        {
            return await Task.Run(() => Check());
        }

        /// <summary>
        /// Builds the anonymous payload that Check posts. Suc.Validar runs after NUMERO_ is set
        /// from EN.UH and before NOMBRE_ is read into basen.
        /// </summary>
        private object CrearCheckObject()
        {
            SUCURSALES Suc = new SUCURSALES(EN);

            Suc.NUMERO_ = FuncionesComunes.NNInt16(EN.UH.GetNumSucursal());

            Suc.Validar();

            // tipoprog is 3 in server mode with lite mode, 1 in server mode without it, and 2 when
            // not in server mode; latitude and longitude are always sent as zero.
            var Request = new
            {
                tipoprog = FuncionesComunes.NNInt32(FuncionesComunes.IIf(EN.ModoServer, FuncionesComunes.IIf(EN.ModoLite, 3, 1), 2)),
                cuit = EN.Empresa.CUIT_,
                empresa = EN.Empresa.NOMBRE_,
                denomi = EN.Empresa.DENOMI_,
                telefonos = EN.Empresa.TELEFO_,
                mail = EN.Empresa.MAIL_,
                dbname = EN.DB.GetDBName(),
                hardwareid = FuncionesComunes.HardwareID,
                sysinfo = FuncionesComunes.SysInfo,
                sysversion = EN.Version,
                usuario = EN.Usuario.LOGIN_,
                basenum = Suc.NUMERO_,
                basen = Suc.NOMBRE_,
                ip = FuncionesComunes.GetIPExterna(),
                latitud = 0,
                longitud = 0,
                anydeskid = FuncionesComunes.GetAnyDeskID()
            };

            return Request;
        }

        /// <summary>
        /// A failure while adding any field is rethrown wrapped, and Check's catch turns it into
        /// EstadoSuscrip text.
        /// </summary>
        private JObject CrearControlJson(string estado, bool testing)
        {
            JObject obj = new JObject();
            try
            {
                obj.Add(a.ai.끮뀇(), EN.Empresa.CUIT_);
                obj.Add(a.ai.끮뀹(), estado);
                obj.Add(a.ai.끮뀅(), testing);
                obj.Add(a.ai.끮뀢(), EN.FechaServer());
                obj.Add(a.ai.끮끲(), FuncionesComunes.HardwareID);
            }
            catch (Exception ex)
            {
                throw new Exception(a.ai.끮뀗(), ex);
            }
            return obj;
        }

        /// <summary>
        /// Null or empty text yields an empty JObject whose HasValues is false; text that cannot be
        /// parsed throws, and CheckArchivoLocal's catch turns that into false.
        /// </summary>
        private JObject ObtenerControlJson(string txt)
        {
            JObject objret = new JObject();
            try
            {
                if (!string.IsNullOrEmpty(txt)) objret = JObject.Parse(txt);

            }
            catch (Exception)
            {
                throw new Exception(a.ai.끮뀮());
            }

            return objret;
        }

        /// <summary>
        /// Returns true only when the decrypted record has values, is at most 60 days old by server
        /// time, and stores this machine's hardware ID and the company CUIT. On success it also
        /// loads Fecha and EstadoComer from the file. Example: a record dated 61 days before
        /// FechaServer gives Days = 61 and returns false.
        /// </summary>
        private bool CheckArchivoLocal()
        {
            // The file name depends on the company: the CUIT is trimmed and upper-cased, and
            // GrabarArchivoControl builds the identical name.
            string fname = FuncionesComunes.LOCAL_PATH + a.ai.끮뀈()
                + this.EN.Empresa.CUIT_.Trim().ToUpper() + a.ai.끮뀍();
            try
            {

                if (!File.Exists(fname)) return false;

                string txt = File.ReadAllText(fname);

                if (String.IsNullOrEmpty(txt)) return false;

                JObject objtxt = ObtenerControlJson(EncriptadorWS.DesEncriptarCadena(txt));

                if (objtxt.HasValues)
                {

                    // Fecha is taken from the file before the age test, so an expired record
                    // leaves Fecha at its stored date rather than backdated. A missing key makes
                    // the indexer return null, ToString then throws, and the catch below handles
                    // it.
                    DateTime fecchcontrol = FuncionesComunes.NNDate(objtxt[a.ai.끮뀢()].ToString());

                    this.Fecha = fecchcontrol;

                    if ((EN.FechaServer() - fecchcontrol).Days > 60) return false;

                    string guidhard = FuncionesComunes.NNString(objtxt[a.ai.끮끲()].ToString());

                    if (FuncionesComunes.HardwareID == guidhard)
                    {
                        string cuitchec = FuncionesComunes.NNString(objtxt[a.ai.끮뀇()].ToString());
                        if (EN.Empresa.CUIT_ == cuitchec)
                        {

                            string estadocom = FuncionesComunes.NNString(objtxt[a.ai.끮뀹()].ToString());

                            this.EstadoComer = estadocom;

                            return true;
                        }
                        else
                        {
                            this.Fecha = this.EN.FechaServer().AddDays(-365);
                            return false;
                        }

                    }
                    else
                    {
                        this.Fecha = this.EN.FechaServer().AddDays(-365);
                        return false;
                    }

                }
                else
                {
                    this.Fecha = this.EN.FechaServer().AddDays(-365);
                    return false;
                }

            }
            catch (Exception e)
            {
                // The message stays in EstadoSuscrip until Check overwrites it from the server
                // response.
                this.EstadoSuscrip = e.Message;
                this.Fecha = this.EN.FechaServer().AddDays(-365);
                return false;
            }

        }

        private void GrabarArchivoControl(string txt)
        {
            try
            {

                string fname = FuncionesComunes.LOCAL_PATH + a.ai.끮뀈()
                    + this.EN.Empresa.CUIT_.Trim().ToUpper() + a.ai.끮뀍();

                // Dispose releases the handle that File.Create returns before WriteAllText opens
                // the same file.
                if (!File.Exists(fname)) File.Create(fname).Dispose();

                File.WriteAllText(fname, EncriptadorWS.EncriptarCadena(txt));

            }
            catch (Exception e)
            {
                // The wrapped error propagates into Check, whose catch logs it.
                throw new Exception(a.ai.끮끝(), e);
            }

        }

    }
}
