/*
 * Takes accounting movements that arrive as XML DataSets and inserts them into the local database,
 * or deletes or annuls (and recovers) them. Each public method calls
 * FunComunes.ReestablecerConexion and returns that call's errors if there are any. Otherwise it
 * reads the XML and hands the rows to a private worker: GuardarMovContables, Eliminar or Anular.
 * Any exception from these steps becomes a 500 error in a ResponseModelDTO. Each worker runs its
 * writes between InicioTransaccion and FinTransaccion, and calls RollbackTransaccion before
 * rethrowing. Records from the sending side keep their source numbers in TRANID/ASINUM-style
 * fields and are matched again by those numbers together with the asiento's ASIDEP_.
 */
using AutoMapper;
using BE_Cuentas;
using SylaVel;
using Comunes;
using Microsoft.AspNetCore.Http;
using Microsoft.Extensions.Configuration;
using SabioAPI.DTOs.DTOModels;
using SabioAPI.DTOs.Transacciones;
using SabioAPI.Interfaces.Transacciones;
using SabioAPI.UtilData;
using System;
using System.Data;
using System.IO;

namespace SabioAPI.Services.Transacciones
{
    /// <summary>
    /// Extends BaseService, which supplies _entorno, _config, _contextAccessor and _context. Each
    /// public method reports failure through the returned ResponseModelDTO and does not throw to
    /// its caller.
    /// </summary>
    public class ContablesService: BaseService, IContablesService
    {
        /// <summary>
        /// The Entorno passed to the constructor. All reads and writes in the worker methods go
        /// through this reference. The base field _entorno is the one passed by reference to
        /// ReestablecerConexion.
        /// </summary>
        private Entorno _entornoInicial;
        /// <summary>
        /// Hands the dependencies to BaseService in that constructor's own order (context,
        /// accessor, configuration, mapper) and keeps the entorno reference for the workers.
        /// </summary>
        public ContablesService(Entorno entorno,DBContext.dbContext context, IMapper mapper, IHttpContextAccessor httpContextAccessor, IConfiguration configuration) : base(entorno, context, httpContextAccessor, configuration, mapper)
        {
            _entornoInicial = entorno;
        }

        /// <summary>
        /// dto.dataset must be an XML DataSet with the table names GuardarMovContables reads, such
        /// as USUARIOS, CUENTAS, ASIENTOS, DETASIENTOS and MOVCONTABLES. When dto.tipoctadestino is
        /// nonzero it overrides the account type. The asiento number returned by
        /// GuardarMovContables is not passed back; the caller only sees Success.
        /// </summary>
        public ResponseModelDTO InsertarMovimientoContable(TransacContableDTO dto)
        {
            ResponseModelDTO resp = new ResponseModelDTO();
            try
            {
                //Reestablecer Conexion
                resp.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);
                // A non-null error object from the reconnection ends the call here, before any XML
                // is read, with Success left at the DTO's default.
                if (resp.Errors != null)
                {
                    return resp;
                }
                //Lectura del Dataset
                DataSet ds = new DataSet();
                // ReadXml builds tables and columns from the string, including any inline schema.
                // Malformed XML throws and is reported by the catch below. The reader is disposed
                // before the save starts.
                using (StringReader theReader = new StringReader(dto.dataset))
                {
                    ds.ReadXml(theReader);
                }
                // Proceso de envio
                GuardarMovContables(ds, _entornoInicial, dto.tipoctadestino);
                // Reached only when GuardarMovContables returns. Every failure inside it arrives
                // here as an exception, after its own rollback.
                resp.Success = true;
            }
            catch (Exception ex)
            {
                // Covers XML errors, reconnection exceptions and the exceptions
                // GuardarMovContables rethrows. The message is stored twice: once as Detail of the
                // error object and once, with a Spanish prefix, in its Errors list.
                resp.Success = false;
                resp.Errors = new ErrorDetailModel()
                { State = "500", Type = "Exception", Detail = ex.Message };
                resp.Errors.Errors.Add(new ErrorModel()
                { Code = 500, Detail = "Se produjo la siguiente excepcion: " + ex.Message });
            }
            return resp;
        }

        /// <summary>
        /// elkey is an XML DataSet whose first table's first row holds pkdest, pknume and NUMDES.
        /// pkdest is the local asiento to delete. When it is missing or zero, it is recovered from
        /// the transacciones log through plantran, using pknume and the destination NUMDES.
        /// </summary>
        public ResponseModelDTO EliminarMovimientoContable(string elkey)
        {
            ResponseModelDTO resp = new ResponseModelDTO();
            try
            {
                //Reestablecer Conexion
                resp.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);
                if (resp.Errors != null)
                {
                    return resp;
                }
                DataRow row = null;
                using (StringReader theReader = new StringReader(elkey))
                {
                    DataSet ds = new DataSet();
                    ds.ReadXml(theReader);
                    // Only the first row of the first table is used. An XML string with no rows
                    // throws IndexOutOfRangeException, which the catch turns into a 500 response.
                    row = ds.Tables[0].Rows[0];
                }
                // TryParse folds a non-numeric or empty pkdest into 0; a DBNull value gives an
                // empty string from ToString. Example: pkdest "1532" gives 1532 and skips the
                // lookup, while pkdest "" gives 0 and triggers it.
                int para = int.TryParse(row["pkdest"].ToString(), out int v) ? v : 0;
                if (para==0)
                {
                    // Looks for the asiento that an INSERT of source table ASIMANUAL with this
                    // pknume produced for destination NUMDES. A 0 result is treated as "never
                    // inserted" and the call aborts.
                    _entornoInicial.DB.AddParameter("@1", "ASIMANUAL");
                    _entornoInicial.DB.AddParameter("@2", "INSERT");
                    _entornoInicial.DB.AddParameter("@3", row["pknume"]);
                    _entornoInicial.DB.AddParameter("@4", row["NUMDES"]);
                    para = _entornoInicial.DB.GetNumber("select t.pkdest from transacciones t inner join plantran p on t.numpla=p.numero where p.tabla=@1 and t.accion=@2 and t.pknume=@3 and p.destin=@4 ");
                    // The exception's Source is set to CANCELAR, but the catch below reads only
                    // Message.
                    if (para ==0 )
                        throw new Exception("No se puede eliminar hasta que se haya insertado.") { Source = "CANCELAR" };
                }
                // Eliminar either returns true after committing or throws after rolling back. A
                // thrown message reaches the client through the catch, not through this else
                // branch.
                if (Eliminar(para, _entornoInicial))
                {
                    resp.Success = true;
                }
                else
                {
                    resp.Success = false;
                    resp.Errors = new ErrorDetailModel()
                    { State = "500", Type = "Exception", Detail = "No se pudo eliminar el movimiento contable." };
                    resp.Errors.Errors.Add(new ErrorModel()
                    { Code = 500, Detail = "No se pudo eliminar el movimiento contable." });
                }
            }
            catch (Exception ex)
            {
                resp.Success = false;
                resp.Errors = new ErrorDetailModel()
                { State = "500", Type = "Exception", Detail = ex.Message };
                resp.Errors.Errors.Add(new ErrorModel()
                { Code = 500, Detail = "Se produjo la siguiente excepcion: " + ex.Message });
            }
            return resp;
        }

        /// <summary>
        /// Uses the same XML key as EliminarMovimientoContable. The fallback lookup uses source
        /// table MOVCONTABLES instead of ASIMANUAL. The movement is annulled with Anular rather
        /// than deleted, and the annulment date is chosen below.
        /// </summary>
        public ResponseModelDTO AnularMovimientoContable(string elkey)
        {
            ResponseModelDTO resp = new ResponseModelDTO();
            try
            {
                //Reestablecer Conexion
                resp.Errors = FunComunes.ReestablecerConexion(ref _entorno, _config, _contextAccessor, _context);
                if (resp.Errors != null)
                {
                    return resp;
                }
                DataRow row = null;
                using (StringReader theReader = new StringReader(elkey))
                {
                    DataSet ds = new DataSet();
                    ds.ReadXml(theReader);
                    row = ds.Tables[0].Rows[0];
                }
                int para = int.TryParse(row["pkdest"].ToString(), out int v) ? v : 0;
                if (para == 0)
                {
                    _entornoInicial.DB.AddParameter("@1", "MOVCONTABLES");
                    _entornoInicial.DB.AddParameter("@2", "INSERT");
                    _entornoInicial.DB.AddParameter("@3", row["pknume"]);
                    _entornoInicial.DB.AddParameter("@4", row["NUMDES"]);
                    para = _entornoInicial.DB.GetNumber("select t.pkdest from transacciones t inner join plantran p on t.numpla=p.numero where p.tabla=@1 and t.accion=@2 and t.pknume=@3 and p.destin=@4 ");
                    if (para == 0)
                        throw new Exception("No se puede eliminar hasta que se haya insertado.");
                }
                // Clears the parameters bound for the fallback lookup, so that only @1 = pknume is
                // sent with the count query.
                _entornoInicial.DB.ClearAllParameters();
                _entornoInicial.DB.AddParameter("@1", row["pknume"]);
                // Counts movcontables rows whose asient equals the source pknume. The count picks
                // the FecAnu passed to Anular: a stored date when a row exists, the current time
                // otherwise.
                int nrMovs = _entornoInicial.DB.GetNumber("select count(*) from movcontables m where m.asient=@1");
                if (nrMovs > 0 )
                {
                    _entornoInicial.DB.AddParameter("@1", row["pknume"]);
                    // The fecanu of that movcontables row becomes FecAnu. Anular treats a DateTime
                    // default value as recovery and any other date as annulment, so this value
                    // decides which of the two happens.
                    DateTime fecanu = _entornoInicial.DB.GetDate("select m.fecanu from movcontables m where m.asient=@1");
                    if (Anular(para, fecanu, _entornoInicial))
                    {
                        resp.Success = true;
                    }
                    else
                    {
                        resp.Success = false;
                        resp.Errors = new ErrorDetailModel()
                        { State = "500", Type = "Exception", Detail = "No se pudo anular el movimiento contable." };
                        resp.Errors.Errors.Add(new ErrorModel()
                        { Code = 500, Detail = "No se pudo anular el movimiento contable." });
                    }

                }
                else
                {
                    // With no movcontables row for pknume, the movement is annulled as of now. It
                    // is never recovered on this path.
                    if (Anular(para, DateTime.Now, _entornoInicial))
                    {
                        resp.Success = true;
                    }
                    else
                    {
                        resp.Success = false;
                        resp.Errors = new ErrorDetailModel()
                        { State = "500", Type = "Exception", Detail = "No se pudo anular el movimiento contable." };
                        resp.Errors.Errors.Add(new ErrorModel()
                        { Code = 500, Detail = "No se pudo anular el movimiento contable." });
                    }
                }
            }
            catch (Exception ex)
            {
                resp.Success = false;
                resp.Errors = new ErrorDetailModel()
                { State = "500", Type = "Exception", Detail = ex.Message };
                resp.Errors.Errors.Add(new ErrorModel()
                { Code = 500, Detail = "Se produjo la siguiente excepcion: " + ex.Message });
            }
            return resp;
        }

        /// <summary>
        /// Rebuilds one accounting movement from the DataSet in one transaction and returns the new
        /// local asiento number. Master data is matched locally or added first: user, cost centres,
        /// price list, account with its lookups, and holder. Then come the asiento, its detail, the
        /// movcontables header, and every linked record stamped with the local ams.NUMERO_. A
        /// required table absent from ds makes ds.Tables[...] null and throws, which rolls back all
        /// inserts.
        /// </summary>
        private int GuardarMovContables(DataSet ds, Entorno ENr, short tipoCtaDestino = 0)
        {
            // Receives the error text from usr.Agregar by reference; it is used only in the
            // exception message.
            string S = "";
            try
            {
                // Every insert below runs after this call. The catch at the end calls
                // RollbackTransaccion and rethrows, so a failure at any later step undoes the
                // steps before it.
                ENr.DB.InicioTransaccion();
                //
                // Usuario
                //
                USUARIOS usr = new USUARIOS(ENr);
                // Only the first USUARIOS row is read, and the table must have one.
                usr.SetProperty(ds.Tables["USUARIOS"].Rows[0]);
                ENr.DB.ClearAllParameters();
                ENr.DB.AddParameter("@1", usr.LOGIN_);
                // The user is matched locally by login, and 0 means not found. The cast to short
                // keeps only the low 16 bits of the returned number.
                usr.NUMERO_ = (short)ENr.DB.GetNumber("select numero from usuarios where login=@1");
                // Short-circuit: Agregar runs only when no local user matched, and its error text
                // fills S for the message.
                if (usr.NUMERO_ == 0 && !usr.Agregar(true, ref S))
                {
                    throw new Exception($"No se pudo agregar el usuario responsable: {usr.LOGIN_}\r\n{S}\r\n");
                }
                //
                // Centros de costo
                //
                CENTROS_COSTO cco = new CENTROS_COSTO(ENr);
                // One CENTROS_COSTO object is reused for every row. Agregar runs only for rows
                // where Validar returns false.
                foreach (DataRow cen in ds.Tables["CENTROS_COSTO"].Rows)
                {
                    cco.SetProperty(cen);
                    if (!cco.Validar() && !cco.Agregar())
                    {
                        throw new Exception($"Error al agregar el centro de costo: {cen["nombre"].ToString()}");
                    }
                }
                //
                // Lista de Precios
                //
                LISTAPRECIOS lpr = new LISTAPRECIOS(ENr);
                // Only the first LISTAPRECIOS row is used. It is added when Validar returns false.
                lpr.SetProperty(ds.Tables["LISTAPRECIOS"].Rows[0]);
                if (!lpr.Validar() && !lpr.Agregar())
                {
                    throw new Exception($"Error al agregar la lista de precio: {lpr.DESCRI_}");
                }
                //
                // Cuentas
                //
                CUENTAS cli = new CUENTAS(ENr);
                // The incoming NUMINT_ is the sender's number. It is saved in NROPRO_ before
                // NUMINT_ is replaced by the local match below.
                cli.SetProperty(ds.Tables["CUENTAS"].Rows[0]);
                cli.NROPRO_ = cli.NUMINT_;
                ENr.DB.ClearAllParameters();
                // A tipoCtaDestino of 0 keeps the type from the row; any other value replaces it.
                // Example: a row of type 1 and tipoCtaDestino 2 give type 2 for the match and for
                // any new account.
                cli.TIPO_ = tipoCtaDestino == 0 ? cli.TIPO_ : tipoCtaDestino;
                ENr.DB.AddParameter("@1", cli.TIPO_);
                // With IDENTI_ 1 and a non-empty CUIT, the account is matched by type, VAT regime
                // and CUIT. Otherwise it is matched by type, name, address and phone, with null
                // address or phone compared as empty strings.
                if (cli.IDENTI_ == 1 && cli.CUIT_.Length > 0)
                {
                    ENr.DB.AddParameter("@2", cli.REGIVA_);
                    ENr.DB.AddParameter("@3", cli.CUIT_);
                    DataTable tcli = ENr.Query("select numint,nombre from cuentas where tipo=@1 and regiva=@2 and cuit=@3 ");
                    // Reset to 0 so that, when no row matches, the account is created further
                    // down.
                    cli.NUMINT_ = 0;
                    if (tcli.Rows.Count > 0)
                    {
                        // The first row is the default. When several accounts share the CUIT, a
                        // row whose name equals NOMBRE_ wins, and the last such row wins if there
                        // are several. Example: rows (10,A), (11,B), (12,B) with name B give 12;
                        // with name C they give 10.
                        cli.NUMINT_ = FuncionesComunes.NNInt32(tcli.Rows[0]["NUMINT"]);
                        if (tcli.Rows.Count > 1)
                        {
                            foreach (DataRow rtroC in tcli.Rows)
                            {
                                if (FuncionesComunes.NNString(rtroC["nombre"]) == cli.NOMBRE_)
                                {
                                    cli.NUMINT_ = FuncionesComunes.NNInt32(rtroC["numint"]);
                                }
                            }
                        }
                    }
                }
                else
                {
                    // Only @1 and @4 to @6 are bound for this query. "first 1" picks one account
                    // when several match.
                    ENr.DB.AddParameter("@4", cli.NOMBRE_);
                    ENr.DB.AddParameter("@5", cli.DOMICI_);
                    ENr.DB.AddParameter("@6", cli.TELEFO_);
                    cli.NUMINT_ = ENr.DB.GetNumber("select first 1 numint from cuentas where tipo=@1 and nombre=@4 and coalesce(domici,'')=@5 and coalesce(telefo,'')=@6 ");
                }
                //
                //  Actividades
                //
                ACTIVIDADES act = new ACTIVIDADES(ENr);
                // Activity, category, locality, seller and zone are checked by the account's own
                // numbers. A missing one is filled from the first row of its table and added.
                // These checks run whether or not the account itself already exists locally.
                act.NUMERO_ = cli.ACTIVI_;
                if (!act.Validar())
                {
                    act.SetProperty(ds.Tables["ACTIVIDADES"].Rows[0]);
                    if (!act.Agregar())
                    {
                        throw new Exception($"No se pudo agregar la actividad: {act.NOMBRE_}");
                    }
                }
                CATEGORIAS cat = new CATEGORIAS(ENr);
                cat.NUMERO_ = cli.CATEGO_;
                if (!cat.Validar())
                {
                    cat.SetProperty(ds.Tables["CATEGORIAS"].Rows[0]);
                    if (!cat.Agregar())
                    {
                        throw new Exception($"No se pudo agregar la categoria: {cat.NOMBRE_}");
                    }
                }
                LOCALIDADES loc = new LOCALIDADES(ENr);
                loc.NUMERO_ = cli.LOCALI_;
                if (!loc.Validar())
                {
                    loc.SetProperty(ds.Tables["LOCALIDADES"].Rows[0]);
                    if (!loc.Agregar())
                    {
                        throw new Exception($"No se pudo agregar la localidad: {loc.NOMBRE_}");
                    }
                }
                VENDEDORES ven = new VENDEDORES(ENr);
                ven.NUMERO_ = cli.VENDED_;
                if (!ven.Validar())
                {
                    // The account's seller comes from table VENPER. Table VENDEDORES is read later
                    // for the MOVVENTAS rows.
                    ven.SetProperty(ds.Tables["VENPER"].Rows[0]);
                    if (!ven.Agregar())
                    {
                        throw new Exception($"No se pudo agregar el vendedor: {ven.NOMBRE_}");
                    }
                }
                ZONAS zon = new ZONAS(ENr);
                zon.NUMERO_ = cli.ZONA_;
                if (!zon.Validar())
                {
                    zon.SetProperty(ds.Tables["ZONAS"].Rows[0]);
                    if (!zon.Agregar())
                    {
                        throw new Exception($"No se pudo agregar la zona: {zon.NOMBRE_}");
                    }
                }
                // Only a new account gets a number: max(numero) within its type plus 1. Example: a
                // highest number of 57 for that type gives 58.
                if (cli.NUMINT_ == 0)
                {
                    ENr.DB.AddParameter("@1", cli.TIPO_);
                    cli.NUMERO_ = ENr.DB.GetNumber("select max(numero) from cuentas where tipo=@1 ") + 1;
                    // cli.NUMINT_ as left after this point, found or created, is what the header
                    // stores in CTACTE_.
                    if (!cli.Agregar())
                    {
                        throw new Exception($"No se pudo agregar la cta.cte.: {cli.NOMBRE_}");
                    }
                }
                //
                // Titular
                //
                CUENTAS tit = new CUENTAS(ENr);
                // A separate holder is processed only when the source movement's ctacte and numtit
                // differ. When they are equal, the holder is the account itself.
                if (FuncionesComunes.NNInt32(ds.Tables["MOVCONTABLES"].Rows[0]["ctacte"]) != FuncionesComunes.NNInt32(ds.Tables["MOVCONTABLES"].Rows[0]["numtit"]))
                {
                    tit.SetProperty(ds.Tables["TIT_CUENTAS"].Rows[0]);
                    ENr.DB.ClearAllParameters();
                    ENr.DB.AddParameter("@1", tit.TIPO_);
                    // Unlike the account match, a CUIT match here takes the first row, without a
                    // name tie-break.
                    if (tit.IDENTI_ == 1 && tit.CUIT_.Length > 0)
                    {
                        ENr.DB.AddParameter("@2", tit.REGIVA_);
                        ENr.DB.AddParameter("@3", tit.CUIT_);
                        tit.NUMINT_ = ENr.DB.GetNumber("select first 1 numint from cuentas where tipo=@1 and regiva=@2 and cuit=@3 ");
                    }
                    else
                    {
                        ENr.DB.AddParameter("@4", tit.NOMBRE_);
                        ENr.DB.AddParameter("@5", tit.DOMICI_);
                        ENr.DB.AddParameter("@6", tit.TELEFO_);
                        tit.NUMINT_ = ENr.DB.GetNumber("select first 1 numint from cuentas where tipo=@1 and nombre=@4 and coalesce(domici,'')=@5 and coalesce(telefo,'')=@6 ");
                    }
                    // The holder's lookups come from the TIT_-prefixed tables and are checked only
                    // when the holder itself is new.
                    if (tit.NUMINT_ == 0)
                    {
                        ACTIVIDADES acti = new ACTIVIDADES(ENr);
                        acti.NUMERO_ = tit.ACTIVI_;
                        if (!acti.Validar())
                        {
                            acti.SetProperty(ds.Tables["TIT_ACTIVIDADES"].Rows[0]);
                            if (!acti.Agregar())
                            {
                                throw new Exception($"No se pudo agregar la actividad: {acti.NOMBRE_}");
                            }
                        }
                        CATEGORIAS catg = new CATEGORIAS(ENr);
                        catg.NUMERO_ = tit.CATEGO_;
                        if (!catg.Validar())
                        {
                            catg.SetProperty(ds.Tables["TIT_CATEGORIAS"].Rows[0]);
                            if (!catg.Agregar())
                            {
                                throw new Exception($"No se pudo agregar la categoria: {catg.NOMBRE_}");
                            }
                        }
                        LOCALIDADES locl = new LOCALIDADES(ENr);
                        locl.NUMERO_ = tit.LOCALI_;
                        if (!locl.Validar())
                        {
                            locl.SetProperty(ds.Tables["TIT_LOCALIDADES"].Rows[0]);
                            if (!locl.Agregar())
                            {
                                throw new Exception($"No se pudo agregar la localidad: {locl.NOMBRE_}");
                            }
                        }
                        VENDEDORES venr = new VENDEDORES(ENr);
                        venr.NUMERO_ = tit.VENDED_;
                        if (!venr.Validar())
                        {
                            venr.SetProperty(ds.Tables["TIT_VENPER"].Rows[0]);
                            if (!venr.Agregar())
                            {
                                throw new Exception($"No se pudo agregar el vendedor: {venr.NOMBRE_}");
                            }
                        }
                        ZONAS zonr = new ZONAS(ENr);
                        zonr.NUMERO_ = tit.ZONA_;
                        if (!zonr.Validar())
                        {
                            zonr.SetProperty(ds.Tables["TIT_ZONAS"].Rows[0]);
                            if (!zonr.Agregar())
                            {
                                throw new Exception($"No se pudo agregar la zona: {zonr.NOMBRE_}");
                            }
                        }
                        ENr.DB.AddParameter("@1", tit.TIPO_);
                        // Numbered the same way as a new account: max(numero) for the holder's
                        // type plus 1.
                        tit.NUMERO_ = ENr.DB.GetNumber("select max(numero) from cuentas where tipo=@1 ") + 1;
                        if (!tit.Agregar())
                        {
                            throw new Exception($"No se pudo agregar el titular: {tit.NOMBRE_}");
                        }
                    }
                }
                else
                {
                    tit.NUMINT_ = cli.NUMINT_;
                }
                //
                // Asientos
                //
                ASIENTOS ams = new ASIENTOS(ENr);
                // The source asiento number moves to ASINUM_ and NUMERO_ is zeroed before Agregar.
                // ams.NUMERO_ as left by Agregar is the local number that every later record
                // points at, so this step must come before all of them. RESPON_ is the local user
                // number found above.
                ams.SetProperty(ds.Tables["ASIENTOS"].Rows[0]);
                ams.ASINUM_ = ams.NUMERO_;
                ams.NUMERO_ = 0;
                ams.RESPON_ = usr.NUMERO_;
                if (!ams.Agregar())
                {
                    throw new Exception("Error al agregar el Asiento.");
                }
                DETASIENTOS dts = new DETASIENTOS(ENr);
                // One DETASIENTOS object is reused. SetProperty overwrites it for each row before
                // it is pointed at the local asiento.
                foreach (DataRow das in ds.Tables["DETASIENTOS"].Rows)
                {
                    dts.SetProperty(das);
                    dts.NUMERO_ = ams.NUMERO_;
                    if (!dts.Agregar())
                    {
                        throw new Exception($"Error al agregar el detalle del asiento: {dts.REGLON_}-{dts.CUENTA_}");
                    }
                }
                //
                // Comprobante Contable
                //
                MOVCONTABLES mct = new MOVCONTABLES(ENr);
                // The header comes from the first MOVCONTABLES row. Its asiento, account and
                // holder are replaced by local numbers before it is added.
                mct.SetProperty(ds.Tables["MOVCONTABLES"].Rows[0]);
                mct.ASIENT_ = ams.NUMERO_;
                mct.CTACTE_ = cli.NUMINT_;
                mct.NUMTIT_ = tit.NUMINT_;
                if (!mct.Agregar())
                {
                    throw new Exception($"Error al agregar la cabecera del comprobante: {mct.COMPRO_}-{mct.NROCOM_}");
                }
                //
                // Detalle de impuestos
                //
                if (ds.Tables.Contains("DETIMPUESTOS"))
                {
                    // The DETIMPUESTOS table is optional. When it is present, every row is added
                    // against the local asiento.
                    DETIMPUESTOS dvr = new DETIMPUESTOS(ENr);
                    foreach (DataRow dvs in ds.Tables["DETIMPUESTOS"].Rows)
                    {
                        dvr.SetProperty(dvs);
                        dvr.ASIENTO_ = ams.NUMERO_; // se reasigna el numero de asiento
                        if (!dvr.Agregar())
                        {
                            throw new Exception($"Error al agregar el detalle de impuestos del comprobante: {mct.COMPRO_}-{mct.NROCOM_}");
                        }
                    }
                }

                DETMOVCONTABLES dmc = new DETMOVCONTABLES(ENr);
                // For each item, its article (when the ARTICULOS table exists) and its
                // counter-asiento are resolved before the item is added.
                foreach (DataRow row in ds.Tables["DETMOVCONTABLES"].Rows)
                {
                    dmc.SetProperty(row);
                    //
                    // Articulo
                    //
                    if (ds.Tables.Contains("ARTICULOS"))
                    {
                        ARTICULOS art = new ARTICULOS(ENr);
                        // Selects the article by code. Single quotes are doubled for the filter
                        // expression, so O'B becomes 'O''B', and a null code filters on ''.
                        // DefaultView[0] throws when no article row matches.
                        ds.Tables["ARTICULOS"].DefaultView.RowFilter = "CODIGO='" + (dmc.CODART_ ?? "").Replace("'", "''") + "'";
                        art.SetProperty(ds.Tables["ARTICULOS"].DefaultView[0].Row);
                        // For an article that does not validate, its subrubro, rubro, model, brand
                        // and location rows are located. Rubro is found through the subrubro and
                        // brand through the model. Missing ones are added parents first (rubro
                        // before subrubro, brand before model), then the article.
                        if (!art.Validar())
                        {
                            SUBRUBROS_ART sub = new SUBRUBROS_ART(ENr);
                            RUBROS_ART rub = new RUBROS_ART(ENr);
                            MODELO mod = new MODELO(ENr);
                            MARCA mar = new MARCA(ENr);
                            UBICACIONES_ART ubi = new UBICACIONES_ART(ENr);
                            // Each of these filters must leave at least one row, or DefaultView[0]
                            // throws and the whole save rolls back.
                            ds.Tables["SUBRUBROS_ART"].DefaultView.RowFilter = "NUMERO=" + art.SUBRUB_.ToString();
                            sub.SetProperty(ds.Tables["SUBRUBROS_ART"].DefaultView[0].Row);
                            ds.Tables["RUBROS_ART"].DefaultView.RowFilter = "NUMERO=" + sub.RUBRO_.ToString();
                            rub.SetProperty(ds.Tables["RUBROS_ART"].DefaultView[0].Row);
                            ds.Tables["MODELO"].DefaultView.RowFilter = "NUMERO=" + art.MODELO_.ToString();
                            mod.SetProperty(ds.Tables["MODELO"].DefaultView[0].Row);
                            ds.Tables["MARCA"].DefaultView.RowFilter = "NUMERO=" + mod.MARCA_.ToString();
                            mar.SetProperty(ds.Tables["MARCA"].DefaultView[0].Row);
                            ds.Tables["UBICACIONES_ART"].DefaultView.RowFilter = "NUMERO=" + art.UBICAC_.ToString();
                            ubi.SetProperty(ds.Tables["UBICACIONES_ART"].DefaultView[0].Row);
                            if (!rub.Validar())
                            {
                                if (!rub.Agregar())
                                {
                                    throw new Exception($"Error al agregar el rubro {rub.NOMBRE_}");
                                }
                            }
                            if (!sub.Validar())
                            {
                                if (!sub.Agregar())
                                {
                                    throw new Exception($"Error al agregar el subrubro {sub.NOMBRE_}");
                                }
                            }
                            if (!mar.Validar())
                            {
                                if (!mar.Agregar())
                                {
                                    throw new Exception($"Error al agregar la marca {mar.NOMBRE_}");
                                }
                            }
                            if (!mod.Validar())
                            {
                                if (!mod.Agregar())
                                {
                                    throw new Exception($"Error al agregar el modelo {mod.NOMBRE_}");
                                }
                            }
                            if (!ubi.Validar())
                            {
                                if (!ubi.Agregar())
                                {
                                    throw new Exception($"Error al agregar la ubicacion {ubi.NOMBRE_}");
                                }
                            }
                            if (!art.Agregar())
                            {
                                throw new Exception($"Error al agregar el articulo {art.CODIGO_}-{art.DESCRI_}");
                            }
                        }
                    }
                    // A CTRASI_ different from ASIENT_ points at another source asiento. That
                    // asiento is translated to its local number through asidep/asinum; when none
                    // is found, the source ASIENT_ is used. Example: ASIENT_ 100 and CTRASI_ 90,
                    // with local asiento 4021 for source 90, give 4021. When CTRASI_ equals
                    // ASIENT_, it becomes the new local asiento.
                    if (dmc.ASIENT_ != dmc.CTRASI_)
                    {
                        ENr.DB.ClearAllParameters();
                        ENr.DB.AddParameter("@1", ams.ASIDEP_);
                        ENr.DB.AddParameter("@2", dmc.CTRASI_);
                        dmc.CTRASI_ = ENr.DB.GetNumber("select a.numero from asientos a where a.asidep=@1 and a.asinum=@2 ");
                        if (dmc.CTRASI_ == 0)
                        {
                            dmc.CTRASI_ = dmc.ASIENT_;
                        }
                    }
                    else
                    {
                        dmc.CTRASI_ = ams.NUMERO_;
                    }
                    // ASIENT_ is overwritten only after the comparison above, which needs the
                    // source value.
                    dmc.ASIENT_ = ams.NUMERO_;
                    if (!dmc.Agregar())
                    {
                        throw new Exception($"Error al agregar el item: {dmc.CODART_}-{dmc.DESCRI_}");
                    }
                }
                //
                // Asiento de caja
                //
                ASIXCAJA axc = new ASIXCAJA(ENr);
                if (ds.Tables.Contains("ASIXCAJA"))
                {
                    foreach (DataRow axs in ds.Tables["ASIXCAJA"].Rows)
                    {
                        // The cash box and the cash turn come from the first rows of CAJAS and
                        // MOVCAJAS, the same rows for every ASIXCAJA row.
                        CAJAS caj = new CAJAS(ENr);
                        caj.SetProperty(ds.Tables["CAJAS"].Rows[0]);
                        if (!caj.Validar())
                        {
                            caj.SetProperty(ds.Tables["CAJAS"].Rows[0]);
                            if (!caj.Agregar())
                            {
                                throw new Exception($"No se pudo agregar la caja: {caj.NOMBRE_}");
                            }
                        }
                        MOVCAJAS mca = new MOVCAJAS(ENr);
                        mca.SetProperty(ds.Tables["MOVCAJAS"].Rows[0]);

                        // Looks for the latest turn of that box on the turn's opening day,
                        // comparing year, month and day separately. A 0 result means none exists,
                        // and a default turn is added with the local user.
                        ENr.DB.ClearAllParameters();
                        ENr.DB.AddParameter("@1", caj.NUMERO_);
                        ENr.DB.AddParameter("@Y", mca.FECAPE_.Year);
                        ENr.DB.AddParameter("@M", mca.FECAPE_.Month);
                        ENr.DB.AddParameter("@D", mca.FECAPE_.Day);
                        mca.NROMOV_ = ENr.DB.GetNumber("select max(nromov) from movcajas where nrocaj=@1 and extract(year from fecape)=@Y and extract(month from fecape)=@M and extract(day from fecape)=@D ");
                        if (mca.NROMOV_ == 0)
                        {
                            mca.NROMOV_ = 0;
                            mca.USUARI_ = usr.NUMERO_;
                            if (!mca.Agregar())
                            {
                                throw new Exception("No se pudo agregar el turno de caja x defecto.");
                            }
                        }
                        // The cash-asiento row is tied to the local asiento and to the turn number
                        // in mca.NROMOV_.
                        axc.SetProperty(axs);
                        axc.ASIENT_ = ams.NUMERO_;
                        axc.NROMOV_ = mca.NROMOV_;
                        if (!axc.Agregar())
                        {
                            throw new Exception("Error al agregar el asiento x caja.");
                        }
                    }
                }
                // Recibos
                //
                COMPROBANTES cmp = new COMPROBANTES(ENr);
                // cmp.TIPO_ as left after Validar for the header's voucher code selects the
                // branches below for cheques, own cheques, coupons and serials.
                cmp.CODIGO_ = mct.COMPRO_;
                cmp.Validar();
                MOVCHEQUES3 mc3 = new MOVCHEQUES3(ENr);
                CHEQUES3 ch3 = new CHEQUES3(ENr);
                // For collections, each third-party cheque is added as a new copy, with the source
                // NUMINT_ kept in TRANID_ and the depot in TRANDE_. A movement with ESTADO_ 8
                // instead reuses the copy already made for that source. For payments, the copy is
                // always looked up. The movement is added only when a local cheque number above 0
                // is known.
                foreach (DataRow ch3r in ds.Tables["MOVCHEQUES3"].Rows)
                {
                    mc3.SetProperty(ch3r);
                    //
                    // Grabar Cheques 3ro
                    //
                    if (cmp.TIPO_ == (short)FuncionesComunes.ETipo.tcCobros)
                    {
                        ds.Tables["CHEQUES3"].DefaultView.RowFilter = "NUMINT=" + mc3.NUMINT_.ToString();
                        ch3.SetProperty(ds.Tables["CHEQUES3"].DefaultView[0].Row);
                        ch3.TRANID_ = ch3.NUMINT_;
                        ch3.TRANDE_ = ams.ASIDEP_;
                        // NUMINT_ is zeroed before Agregar; the source number survives in TRANID_
                        // for later lookups.
                        ch3.NUMINT_ = 0;
                        if (mc3.ESTADO_ == 8) // estado rechazado
                        {
                            ENr.DB.ClearAllParameters();
                            ENr.DB.AddParameter("@1", ams.ASIDEP_);
                            ENr.DB.AddParameter("@2", mc3.NUMINT_);// Interno del origen original ex tranid
                            // Rejected cheque: the local copy is the one whose TRANDE_ is this
                            // depot and whose TRANID_ is the source number. A 0 result skips the
                            // movement below.
                            ch3.NUMINT_ = ENr.DB.GetNumber("select first 1 c.numint from cheques3 c where c.trande=@1 and tranid=@2");
                        }
                        else if (!ch3.Agregar())
                        {
                            throw new Exception($"Error al agregar el cheque de 3ros: {ch3.NUMERO_}");
                        }
                    }
                    if (cmp.TIPO_ == (short)FuncionesComunes.ETipo.tcPagos)
                    {
                        ENr.DB.ClearAllParameters();
                        ENr.DB.AddParameter("@1", ams.ASIDEP_);
                        ENr.DB.AddParameter("@2", mc3.NUMINT_); //Interno del ORIGEN original ex tranid
                        ch3.NUMINT_ = ENr.DB.GetNumber("select first 1 c.numint from cheques3 c where c.trande=@1 and tranid=@2");
                    }
                    if (ch3.NUMINT_ > 0)
                    {
                        // The movement gets the local cheque, the local asiento and the cash turn
                        // from the ASIXCAJA step.
                        mc3.NUMINT_ = ch3.NUMINT_;
                        mc3.ASIENT_ = ams.NUMERO_;
                        mc3.CAJA_ = axc.NROMOV_;
                        if (!mc3.Agregar())
                        {
                            throw new Exception($"Error al agregar el estado al cheque de 3ros: {ch3.NUMERO_}");
                        }
                    }
                }
                if (cmp.TIPO_ == (short)FuncionesComunes.ETipo.tcPagos)
                {
                    // Payments only. Each bank account is matched by depot and source number or
                    // added. Its checkbooks are then matched by account and starting number or
                    // added. Their own cheques and cheque movements are added under the local
                    // checkbook.
                    CUEBANCOS ba1 = new CUEBANCOS(ENr);
                    CHEQUERAS cq1 = new CHEQUERAS(ENr);
                    CHEQUESPRO ch1 = new CHEQUESPRO(ENr);
                    MOVCHEQUESPRO mc1 = new MOVCHEQUESPRO(ENr);
                    foreach (DataRow ctas in ds.Tables["CUEBANCOS"].Rows)
                    {
                        ba1.SetProperty(ctas);
                        // TRANID_ keeps the source account number before NUMERO_ is replaced,
                        // because the CHEQUERAS filter below needs that source value.
                        ba1.TRANID_ = ba1.NUMERO_;
                        ENr.DB.AddParameter("@1", ams.ASIDEP_);
                        ENr.DB.AddParameter("@2", ba1.NUMERO_);// Aunque se llame tranid es el codigo
                        //interno del deposito, porque viene del sabio01/transacciones
                        ba1.NUMERO_ = (short)ENr.DB.GetNumber("select c.numero from cuebancos c where c.trande=@1 and c.tranid=@2");
                        // No local account for this depot and source number, so it is added with
                        // TRANDE_ set to the depot.
                        if (ba1.NUMERO_ == 0)
                        {
                            ba1.TRANDE_ = ams.ASIDEP_;
                            if (!ba1.Agregar())
                            {
                                throw new Exception($"No se pudo agregar la cta. bancaria: {ba1.CTABAN_}");
                            }
                        }
                        ds.Tables["CHEQUERAS"].DefaultView.RowFilter = "CUENTA=" + ba1.TRANID_.ToString(); // Aunque se llame tranid es el codigo interno de la cuenta
                        foreach (DataRowView cqv in ds.Tables["CHEQUERAS"].DefaultView)
                        {
                            cq1.SetProperty(cqv.Row);
                            // Both filters must be set while cq1.NUMERO_ still holds the source
                            // checkbook number, because the lookup below replaces it with the
                            // local one.
                            ds.Tables["CHEQUESPRO"].DefaultView.RowFilter = "CHEQUE=" + cq1.NUMERO_.ToString();
                            ds.Tables["MOVCHEQUESPRO"].DefaultView.RowFilter = "CHEQUE=" + cq1.NUMERO_.ToString();
                            cq1.CUENTA_ = ba1.NUMERO_;
                            ENr.DB.ClearAllParameters();
                            ENr.DB.AddParameter("@1", cq1.CUENTA_);
                            ENr.DB.AddParameter("@2", cq1.DESDE_);
                            cq1.NUMERO_ = (short)ENr.DB.GetNumber("select c.numero from chequeras c where c.cuenta=@1 and c.desde=@2 ");
                            // Short-circuit: Agregar runs only when no local checkbook matched.
                            // The number it leaves is what the cheques and movements are tied to.
                            if (cq1.NUMERO_ == 0 && !cq1.Agregar())
                            {
                                throw new Exception($"No se pudo agregar la chequera numeracion desde: {cq1.DESDE_}");
                            }
                            foreach (DataRowView chpv in ds.Tables["CHEQUESPRO"].DefaultView)
                            {
                                ch1.SetProperty(chpv.Row);
                                ch1.CHEQUE_ = cq1.NUMERO_;
                                if (!ch1.Agregar())
                                {
                                    throw new Exception($"No se pudo agregar el cheque propio: {ch1.NUMERO_}");
                                }
                            }
                            foreach (DataRowView mc1v in ds.Tables["MOVCHEQUESPRO"].DefaultView)
                            {
                                mc1.SetProperty(mc1v.Row);
                                mc1.ASIENT_ = ams.NUMERO_;
                                mc1.CHEQUE_ = cq1.NUMERO_;
                                if (!mc1.Agregar())
                                {
                                    throw new Exception($"No se pudo agregar el cheque propio: {mc1.NUMERO_}");
                                }
                            }
                        }
                    }
                }
                CUEBANCOS ba2 = new CUEBANCOS(ENr);
                // Runs for every voucher type. Each account in CUEBANCOS2 is matched or added as
                // above. The MOVBANCOS rows whose NUMERO equals the source account number are
                // added with the local account and asiento.
                foreach (DataRow bar in ds.Tables["CUEBANCOS2"].Rows)
                {
                    ba2.SetProperty(bar);
                    ba2.TRANID_ = ba2.NUMERO_;
                    ENr.DB.ClearAllParameters();
                    ENr.DB.AddParameter("@1", ams.ASIDEP_);
                    ENr.DB.AddParameter("@2", ba2.NUMERO_);
                    ba2.NUMERO_ = (short)ENr.DB.GetNumber("select c.numero from cuebancos c where c.trande=@1 and c.tranid=@2");
                    if (ba2.NUMERO_ == 0)
                    {
                        ba2.TRANDE_ = ams.ASIDEP_;
                        if (!ba2.Agregar())
                        {
                            throw new Exception($"No se pudo agregar la cta. bancaria: {ba2.CTABAN_}");
                        }
                    }
                    MOVBANCOS mvb = new MOVBANCOS(ENr);
                    // The filter uses TRANID_, the source number, because NUMERO_ already holds
                    // the local account.
                    ds.Tables["MOVBANCOS"].DefaultView.RowFilter = "NUMERO=" + ba2.TRANID_.ToString();
                    foreach (DataRowView mbrv in ds.Tables["MOVBANCOS"].DefaultView)
                    {
                        mvb.SetProperty(mbrv.Row);
                        mvb.NUMERO_ = ba2.NUMERO_;
                        mvb.ASIENT_ = ams.NUMERO_;
                        if (!mvb.Agregar())
                        {
                            throw new Exception($"Error al agregar el mov. bancario.: {mvb.OBSERV_}");
                        }
                    }
                }
                //
                // Registro Cupones
                //
                MOVCUPONES mtj = new MOVCUPONES(ENr);
                CUPONES tar = new CUPONES(ENr);
                // Card coupons follow the third-party cheque pattern. Collections and sales add a
                // copy keyed by depot and source number, and payments look up the existing copy.
                // The movement is added only when a local coupon number above 0 is known.
                foreach (DataRow tjs in ds.Tables["MOVCUPONES"].Rows)
                {
                    mtj.SetProperty(tjs);
                    if (cmp.TIPO_ == (short)FuncionesComunes.ETipo.tcCobros || cmp.TIPO_ == (short)FuncionesComunes.ETipo.tcVentas)
                    {
                        ds.Tables["CUPONES"].DefaultView.RowFilter = "NUMINT=" + mtj.NUMINT_.ToString();
                        tar.SetProperty(ds.Tables["CUPONES"].DefaultView[0].Row);
                        tar.TRANID_ = tar.NUMINT_;
                        tar.TRANDE_ = ams.ASIDEP_;
                        tar.NUMINT_ = 0;
                        if (!tar.Agregar())
                        {
                            throw new Exception($"Error al agregar el cupón de tarjeta: {tar.NUMTAR_}");
                        }
                    }
                    if (cmp.TIPO_ == (short)FuncionesComunes.ETipo.tcPagos)
                    {
                        ENr.DB.ClearAllParameters();
                        ENr.DB.AddParameter("@1", ams.ASIDEP_);
                        ENr.DB.AddParameter("@2", mtj.NUMINT_); //Interno del ORIGEN original ex tranid
                        tar.NUMINT_ = ENr.DB.GetNumber("select first 1 c.numint from cupones c where c.trande=@1 and tranid=@2");
                    }
                    if (tar.NUMINT_ > 0)
                    {
                        mtj.NUMINT_ = tar.NUMINT_;
                        mtj.ASIENT_ = ams.NUMERO_;
                        mtj.CAJA_ = axc.NROMOV_;
                        if (!mtj.Agregar())
                        {
                            throw new Exception($"Error al agregar el estado al cupón de tarjeta: {tar.NUMTAR_}");
                        }
                    }
                }
                //
                // Aplicaciones
                //
                DETAPLICACIONES dap = new DETAPLICACIONES(ENr);
                // Each application's origin becomes the local asiento. Its destination, a source
                // asiento number, is translated through asidep/asinum. Applications whose
                // destination has no local asiento (0) are skipped without an error.
                foreach (DataRow aps in ds.Tables["DETAPLICACIONES"].Rows)
                {
                    dap.SetProperty(aps);
                    dap.ORIGEN_ = ams.NUMERO_;
                    ENr.DB.ClearAllParameters();
                    ENr.DB.AddParameter("@1", ams.ASIDEP_);
                    ENr.DB.AddParameter("@2", dap.DESTIN_);
                    dap.DESTIN_ = ENr.DB.GetNumber("select a.numero from asientos a where a.asidep=@1 and a.asinum=@2");
                    if (dap.DESTIN_ > 0 && !dap.Agregar())
                    {
                        throw new Exception($"No se pudo agregar la aplicacion de $ {dap.MONTO_}");
                    }
                }
                //
                // Registro de seriales
                //
                MOVSERIALESCONTABLES msr = new MOVSERIALESCONTABLES(ENr);
                SERIALES sre = new SERIALES(ENr);
                // Each serial row is found in SERIALES by the source NROSER_ and matched locally
                // by its serial text. A new serial gets the account as supplier on purchases. The
                // relation is then tied to the local serial and asiento.
                foreach (DataRow srs in ds.Tables["MOVSERIALESCONTABLES"].Rows)
                {
                    msr.SetProperty(srs);
                    ds.Tables["SERIALES"].DefaultView.RowFilter = "NUMINT=" + msr.NROSER_.ToString();
                    sre.SetProperty(ds.Tables["SERIALES"].DefaultView[0].Row);
                    ENr.DB.ClearAllParameters();
                    ENr.DB.AddParameter("@1", sre.SERIAL_);
                    sre.NUMINT_ = ENr.DB.GetNumber("select numint from seriales where serial=@1");
                    if (sre.NUMINT_ == 0)
                    {
                        if (cmp.TIPO_ == (short)FuncionesComunes.ETipo.tcCompras) { sre.PROVEE_ = cli.NUMINT_; }
                        if (!sre.Agregar())
                        {
                            throw new Exception($"No se pudo agregar el serial: {sre.SERIAL_}");
                        }
                    }
                    msr.NROSER_ = sre.NUMINT_;
                    msr.ASIENT_ = ams.NUMERO_;
                    if (!msr.Agregar())
                    {
                        throw new Exception($"No se pudo agregar la relacion con el serial: {sre.SERIAL_}");
                    }
                }
                //
                // registro de vendedores
                //
                MOVVENTAS mvn = new MOVVENTAS(ENr);
                VENDEDORES ven1 = new VENDEDORES(ENr);
                // Sellers for MOVVENTAS come from the VENDEDORES table by number and are added
                // only when Validar fails. ven1.NUMERO_ after that step is stored in the relation.
                foreach (DataRow vns in ds.Tables["MOVVENTAS"].Rows)
                {
                    mvn.SetProperty(vns);
                    ds.Tables["VENDEDORES"].DefaultView.RowFilter = "NUMERO=" + mvn.VENDED_.ToString();
                    ven1.SetProperty(ds.Tables["VENDEDORES"].DefaultView[0].Row);
                    if (!ven1.Validar() && !ven1.Agregar())
                    {
                        throw new Exception($"No se pudo agregar el vendedor: {ven1.NOMBRE_}");
                    }
                    mvn.VENDED_ = ven1.NUMERO_;
                    mvn.ASIENT_ = ams.NUMERO_;
                    if (!mvn.Agregar())
                    {
                        throw new Exception($"No se pudo agregar la relacion con el vendedor: {ven1.NOMBRE_}");
                    }
                }
                //
                // Reglas entre NO contables y COntables
                //
                DETCONXNOCONXART dc3 = new DETCONXNOCONXART(ENr);
                // The source NUMINT_ is translated to the local detmovnoconart whose tranid is
                // that number and whose movement came from this depot. Rows with no local match
                // are skipped.
                foreach (DataRow cns in ds.Tables["DETCONXNOCONXART"].Rows)
                {
                    dc3.SetProperty(cns);
                    dc3.ASIENT_ = ams.NUMERO_;
                    dc3.REGLON_ = dc3.REGLON_;
                    ENr.DB.ClearAllParameters();
                    ENr.DB.AddParameter("@1", dc3.NUMINT_);
                    ENr.DB.AddParameter("@2", ams.ASIDEP_);
                    dc3.NUMINT_ = ENr.DB.GetNumber("select first 1 d.numint from detmovnoconart d " +
                                                   "     inner join movnocontables m on d.numero=m.numint" +
                                                   " where d.tranid=@1 and m.depori=@2 ");
                    if (dc3.NUMINT_ > 0 && !dc3.Agregar())
                    {
                        throw new Exception($"No se pudo agregar la regla de comprobante: {dc3.NUMINT_}");
                    }
                }
                //
                //
                // Asientos No Contables
                //.
                //
                NOCONXCON ncc = new NOCONXCON(ENr);
                // The source NUMNCO_ is translated through movnocontables depori/numori. Only
                // matched rows are linked to the local asiento.
                foreach (DataRow ras in ds.Tables["NOCONXCON"].Rows)
                {
                    ncc.SetProperty(ras);
                    ENr.DB.ClearAllParameters();
                    ENr.DB.AddParameter("@1", ams.ASIDEP_);
                    ENr.DB.AddParameter("@2", ncc.NUMNCO_);
                    ncc.NUMNCO_ = ENr.DB.GetNumber("select m.numint from movnocontables m where m.depori=@1 and m.numori=@2");
                    if (ncc.NUMNCO_ > 0)
                    {
                        ncc.NUMCON_ = ams.NUMERO_;
                        if (!ncc.Agregar())
                        {
                            throw new Exception($"No se pudo agregar la regla con no contable {ncc.NUMNCO_}");
                        }
                    }
                }
                //
                // Detalle de Retenciones
                //
                DETRETENCIONES dtr = new DETRETENCIONES(ENr);
                foreach (DataRow rts in ds.Tables["DETRETENCIONES"].Rows)
                {
                    dtr.SetProperty(rts);
                    // NUMINT_ is zeroed on every retention before Agregar, so the source number is
                    // not stored.
                    dtr.NUMINT_ = 0;
                    dtr.ASIENT_ = ams.NUMERO_;
                    if (!dtr.Agregar())
                    {
                        throw new Exception($"No se pudo agregar la retencion: {dtr.COMPRO_}-{dtr.NUMERO_}");
                    }
                }
                // Reached only when every step succeeded. The returned value is the local asiento
                // created above.
                ENr.DB.FinTransaccion();
                return ams.NUMERO_;
            }
            catch (Exception)
            {
                // Undoes every insert made since InicioTransaccion and rethrows the same exception
                // for the public method to report.
                ENr.DB.RollbackTransaccion();
                throw;
            }
        }

        /// <summary>
        /// Deletes a local movement and everything tied to its asiento in one transaction. The
        /// records removed are third-party and own cheques, coupons, bank movements, retentions,
        /// applications, article rules, serials, item detail, header and asiento. The
        /// over-invoicing counter-voucher is then deleted by recursion. Returns true after
        /// FinTransaccion, or throws after RollbackTransaccion.
        /// </summary>
        private bool Eliminar(int nAsi, Entorno EN)
        {
            bool MovElim = false;
            MOVCONTABLES mct = new MOVCONTABLES(EN);
            COMPROBANTES cmp = new COMPROBANTES(EN);
            mct.ASIENT_ = nAsi;
            //
            // Transaccion
            //
            try
            {
                EN.DB.InicioTransaccion();
                // The movement must exist for this asiento, or the call throws before anything is
                // deleted.
                if (!mct.Validar())
                {
                    throw new Exception($"Mov.Contable Inexistente. {nAsi}");
                }
                cmp.CODIGO_ = mct.COMPRO_;
                if (!cmp.Validar())
                {
                    throw new Exception($"Comprobante Inexistente: {mct.COMPRO_}");
                }
                // ds holds the rows of the current step and tr the rows of each per-row check.
                // Both tables are reused across the steps below.
                DataTable ds = new DataTable();
                DataTable tr = new DataTable();
                string Q = null;
                int n = 0;
                //
                // Cheques 3
                //
                EN.DB.ClearAllParameters();
                EN.DB.AddParameter("@1", mct.ASIENT_);
                // A third-party cheque with a later movement in a different state has moved on,
                // and deletion is refused. Otherwise the movements of this and later asientos are
                // removed. Example: cheque 77 with state 1 in asiento 500 and state 2 in 510.
                // Deleting 500 fails; deleting 510 removes only its own movement and keeps the
                // cheque.
                Q = "select * from movcheques3 m,cheques3 c where m.numint=c.numint and m.asient=@1";
                EN.DB.Query(Q, ds);
                if (ds.Rows.Count > 0)
                {
                    foreach (DataRow r in ds.Rows)
                    {
                        EN.DB.ClearAllParameters();
                        EN.DB.AddParameter("@1", mct.ASIENT_);
                        EN.DB.AddParameter("@2", r["NUMINT"]);
                        EN.DB.AddParameter("@3", r["ESTADO"]);
                        Q = "select * from movcheques3 m3 where m3.numint = @2 and m3.estado <> @3 and m3.asient > @1";
                        EN.DB.Query(Q, tr);
                        if (tr.Rows.Count > 0)
                        {
                            throw new Exception("El cheque " + FuncionesComunes.Trim(r["numero"].ToString()) + " ya fue utilizado. ");
                        }
                        EN.DB.ClearAllParameters();
                        EN.DB.AddParameter("@1", mct.ASIENT_);
                        EN.DB.AddParameter("@2", r["numint"]);
                        Q = "delete from movcheques3 where asient>=@1 and numint=@2";
                        if (!EN.DB.Execute(Q))
                        {
                            throw new Exception($"No se pudo eliminar el mov. del cheque 3ro: {r["numero"].ToString()}");
                        }
                        EN.DB.ClearAllParameters();
                        EN.DB.AddParameter("@1", r["numint"]);
                        Q = "select count(*) from movcheques3 where numint=@1";
                        n = EN.DB.GetNumber(Q);
                        // The cheque row is deleted only when no movement remains after the delete
                        // above.
                        if (n == 0)
                        {
                            EN.DB.AddParameter("@1", r["numint"]);
                            Q = "delete from cheques3 where numint=@1";
                            if (!EN.DB.Execute(Q))
                            {
                                throw new Exception($"No se pudo eliminar el cheque 3ro: {r["numero"].ToString()}");
                            }
                        }
                    }
                }
                //
                // Cheques Propios
                //
                EN.DB.AddParameter("@1", mct.ASIENT_);
                // The p_chequespro_1 procedure must still list the cheque under this asiento, or
                // it counts as used. The count is taken before the delete, so n of 1 or less
                // removes the cheque too. Example: n=2 keeps the cheque after removing this
                // movement.
                Q = "select * from movchequespro where asient=@1";
                EN.DB.Query(Q, ds);
                if (ds.Rows.Count > 0)
                {
                    foreach (DataRow r in ds.Rows)
                    {
                        EN.DB.AddParameter("@1", mct.ASIENT_);
                        EN.DB.AddParameter("@2", r["cheque"]);
                        EN.DB.AddParameter("@3", r["Numero"]);
                        Q = "select * from p_chequespro_1(0) where asient=@1 and cheque=@2 and numero=@3";
                        EN.DB.Query(Q, tr);
                        if (tr.Rows.Count == 0)
                        {
                            throw new Exception("El cheque " + r["numero"].ToString() + " ya fue utilizado. ");
                        }
                        EN.DB.AddParameter("@1", r["cheque"]);
                        EN.DB.AddParameter("@2", r["Numero"]);
                        Q = "select count(*) as canti from movchequespro where cheque=@1 and numero=@2";
                        n = EN.DB.GetNumber(Q);
                        EN.DB.AddParameter("@1", mct.ASIENT_);
                        EN.DB.AddParameter("@2", r["cheque"]);
                        EN.DB.AddParameter("@3", r["Numero"]);
                        Q = "delete from movchequespro where asient=@1 and cheque=@2 and numero=@3";
                        if (!EN.DB.Execute(Q))
                        {
                            throw new Exception($"No se pudo eliminar el mov. del cheque propio {r["numero"].ToString()}");
                        }
                        if (n <= 1)
                        {
                            EN.DB.AddParameter("@1", r["cheque"]);
                            EN.DB.AddParameter("@2", r["Numero"]);
                            Q = "delete from chequespro where cheque=@1 and numero=@2";
                            if (!EN.DB.Execute(Q))
                            {
                                throw new Exception($"No se pudo eliminar el cheque propio{r["numero"].ToString()}");
                            }
                        }
                    }
                }
                //
                // Tarjetas
                //
                EN.DB.AddParameter("@1", mct.ASIENT_);
                // Coupons follow the own-cheque pattern, checked through p_tarjetas. The coupon
                // row is removed when the count before the delete was 1 or less.
                Q = "select * from movcupones where asient = @1";
                EN.DB.Query(Q, ds);
                if (ds.Rows.Count > 0)
                {
                    foreach (DataRow r in ds.Rows)
                    {
                        EN.DB.AddParameter("@1", r["numint"]);
                        EN.DB.AddParameter("@2", mct.ASIENT_);
                        Q = "select * from p_tarjetas(0,0,0) where numint = @1 and asient = @2 ";
                        EN.DB.Query(Q, tr);
                        if (tr.Rows.Count == 0)
                        {
                            throw new Exception("El Cupón " + r["numint"].ToString() + " ya fue utilizado. ");
                        }
                        EN.DB.AddParameter("@1", r["numint"]);
                        Q = "select count(*) as canti from movcupones where numint=@1";
                        n = EN.DB.GetNumber(Q);
                        EN.DB.AddParameter("@1", r["numint"]);
                        EN.DB.AddParameter("@2", mct.ASIENT_);
                        Q = "delete from movcupones where numint=@1 and asient=@2 ";
                        if (!EN.DB.Execute(Q))
                        {
                            throw new Exception($"No se pudo eliminar el mov. del cupón {r["numint"].ToString()}");
                        }
                        if (n <= 1)
                        {
                            EN.DB.AddParameter("@1", r["numint"]);
                            Q = "delete from cupones where numint=@1";
                            if (!EN.DB.Execute(Q))
                            {
                                throw new Exception($"No se pudo eliminar el cupón{r["numint"].ToString()}");
                            }
                        }
                    }
                }
                //
                // Movimiento bancario
                //
                EN.DB.AddParameter("@1", mct.ASIENT_);
                // All bank movements of the asiento are deleted without a per-row check. A false
                // result aborts and rolls back.
                Q = "delete from movbancos where asient=@1";
                if (!EN.DB.Execute(Q))
                {
                    throw new Exception($"¡No se pudo eliminar el movimiento bancario!");
                }
                EN.DB.AddParameter("@1", mct.ASIENT_);
                Q = "delete from detretenciones where asient=@1";
                if (!EN.DB.Execute(Q))
                {
                    throw new Exception($"¡No se pudieron eliminar las retenciones!");
                }
                EN.DB.AddParameter("@1", mct.ASIENT_);
                // Actualiza la que forma de pago del comprobante destino a cta.cte (FORPAG=2) si tiene aplicaciones
                if (cmp.DETALL_ == (short)FuncionesComunes.EDetall.deCargaComp)
                {
                    MOVCONTABLES mct2 = new MOVCONTABLES(EN);
                    // The destinations are read before the delete below removes these application
                    // rows. Reversing the order would leave nothing to switch to current account.
                    EN.DB.Query("select destin from detaplicaciones where origen=@1", ds);
                    if (ds.Rows.Count > 0)
                    {
                        foreach (DataRow row in ds.Rows)
                        {
                            mct2.ASIENT_ = Comunes.FuncionesComunes.NNInt32(row["destin"]);
                            if (mct2.Validar() && mct2.FORPAG_ == (short)FuncionesComunes.EForPag.fpContado)
                            {
                                mct2.FORPAG_ = (short)FuncionesComunes.EForPag.fpCtaCte;
                                if (!mct2.Modificar())
                                {
                                    throw new Exception("No se pudo actualizar el comprobante destino a cta.cte.");
                                }
                            }
                        }
                    }
                    mct2 = null;
                }
                // Borra aplicaciones
                Q = "delete from detaplicaciones where origen=@1";
                if (!EN.DB.Execute(Q))
                {
                    throw new Exception($"¡No se pudieron eliminar las aplicaciones!");
                }
                EN.DB.AddParameter("@1", mct.ASIENT_);
                // Only article rules created from the accounting side are deleted (oricon 1, with
                // null counted as 0).
                Q = "delete from DETCONXNOCONXART where asient=@1 and coalesce(oricon,0)=1 ";
                if (!EN.DB.Execute(Q))
                {
                    throw new Exception($"¡No se pudo eliminar el detalle de las aplicaciones por artículos!");
                }
                //
                // Borra los nro de serie asignados y libera los nros de serie que hayan salido para otros clientes
                //
                if (cmp.TIPO_ == (short)FuncionesComunes.ETipo.tcVentas || (cmp.TIPO_ == (short)FuncionesComunes.ETipo.tcCompras && cmp.SIGSTK_ == "-"))
                {
                    // For sales, and for purchases whose stock sign is "-", the serial links are
                    // removed. Each freed serial's physical stock in v_art_2 must then be 0 or 1.
                    // Example: a stock of 2 throws and rolls back the whole deletion.
                    DataTable tbser = new DataTable();
                    EN.DB.AddParameter("@1", mct.ASIENT_);
                    // The serial numbers are read before the delete, which removes the rows they
                    // come from.
                    EN.DB.Query("select ms.nroser from MOVSERIALESCONTABLES ms where ms.asient=@1", tbser);
                    Q = "delete from MOVSERIALESCONTABLES where asient=@1 ";
                    if (!EN.DB.Execute(Q))
                    {
                        throw new Exception($"¡No se pudieron eliminar los nros. de serie por artículos!");
                    }
                    decimal stkN = 0;
                    if (tbser.Rows.Count > 0)
                    {
                        foreach (DataRow roser in tbser.Rows)
                        {
                            EN.DB.AddParameter("@1", roser["nroser"]);
                            stkN = EN.DB.GetNumber("select stkfis from v_art_2 where nroser=@1");
                            if (stkN < 0 || stkN > 1)
                            {
                                throw new Exception("No puede quedar un nro. de serie con stock: " + Comunes.FuncionesComunes.NNString(stkN));
                            }
                        }
                    }
                    tbser = null;
                }
                EN.DB.AddParameter("@1", mct.ASIENT_); // controla que no se elimine si forma parte de la liquidación
                // The settlement check runs before the detail is deleted, while its rows can still be
                // read. Throwing here rolls back the deletes made so far, so a settled entry stays
                // intact.
                Q = "select first 1 liq.nrocom from detmovcontables d inner join movcontables liq on d.liqpro=liq.asient where d.asient=@1";
                string nrocom = EN.DB.GetString(Q);
                // A null or empty result means no settlement includes this movement's items.
                if (!string.IsNullOrEmpty(nrocom))
                {
                    throw new Exception("No se puede eliminar porque forma parte de la liquidación: " + nrocom + "\r\n");
                }
                EN.DB.AddParameter("@1", mct.ASIENT_);
                // The item detail is removed before the header, and the asiento detail and asiento
                // after it, all by the same asiento number.
                Q = "delete from detmovcontables where asient=@1";
                if (!EN.DB.Execute(Q))
                {
                    throw new Exception($"¡No se pudo eliminar el detalle del comprobante!");
                }
                if (!mct.Eliminar())
                {
                    throw new Exception($"¡No se pudo eliminar la cabecera del comprobante!\rVerifique que no esté aplicado.");
                }
                EN.DB.AddParameter("@1", mct.ASIENT_);
                Q = "delete from detasientos where numero=@1";
                if (!EN.DB.Execute(Q))
                {
                    throw new Exception($"¡No se pudo eliminar el detalle del asiento!");
                }
                EN.DB.AddParameter("@1", mct.ASIENT_);
                Q = "delete from asientos where numero=@1";
                if (!EN.DB.Execute(Q))
                {
                    throw new Exception($"¡No se pudo eliminar la cabecera del asiento!");
                }
                // Borra contracomprobante de sobrefacturación de artículos
                if (EN.SetearParametro("ARTSOBREFA"))
                {
                    // When the ARTSOBREFA parameter is set, its MEMO1_ is the counter-voucher's
                    // code. A movement with that code whose contra is this asiento is deleted by a
                    // recursive call on the same EN. A result of 0 skips it.
                    EN.DB.AddParameter("@1", EN.Parametro.MEMO1_);
                    EN.DB.AddParameter("@2", mct.ASIENT_);
                    int pa = EN.DB.GetNumber("select first 1 asient from movcontables where compro=@1 and contra=@2");
                    if (pa != 0 && !Eliminar(pa, EN))
                    {
                        throw new Exception($"¡No se pudo anular el contracomprobante de la sobrefacturación!");
                    }
                }
                EN.DB.AddParameter("@1", mct.ASIENT_);
                // Items of other movements settled by this one (liqpro equal to its asiento) are
                // released by resetting liqpro to 0.
                Q = "update detmovcontables d set d.liqpro=0 where d.liqpro=@1";
                if (!EN.DB.Execute(Q))
                {
                    throw new Exception($"¡No se pudieron eliminar las liq. relacionadas!");
                }
                // Elimina el contra de RECIBOS con ret. x perc. municipal que se registra desvinculado de la LIQ
                if (EN.PH.Setear("PERMUNTUCU"))
                {
                    // When Setear("PERMUNTUCU") returns true, contra is cleared on every movement
                    // with nonzero retgan and dedne2 whose contra points at no movement or at an
                    // annulled one. The update covers all such movements, not only this asiento's.
                    Q = "update movcontables x set x.contra=0 where x.asient in (select m.asient "
                        + " from movcontables m"
                        + "       left join movcontables l on m.contra = l.asient"
                        + "  where m.retgan <> 0 and m.dedne2 <> 0 and"
                        + "        m.contra>0 and (l.ctacte is null or (not l.ctacte is null and not l.fecanu is null)))";
                    if (!EN.DB.Execute(Q))
                    {
                        throw new Exception($"¡No se pudieron eliminar las perc. municipales a liq. relacionadas!");
                    }
                }
                EN.DB.FinTransaccion();
                // MovElim becomes true only after FinTransaccion; any earlier failure leaves
                // through the catch instead.
                MovElim = true;
                ds = null;
                tr = null;
            }
            catch (Exception)
            {
                EN.DB.RollbackTransaccion();
                throw;
            }
            return MovElim;
        }

        /// <summary>
        /// Annuls a movement with FecAnu in one transaction, or recovers it when FecAnu is
        /// DateTime's default. Collections, payments and cash sales with a card (TARCRE_ &gt; 0)
        /// first undo their financial side: third-party cheques and coupons are removed, own
        /// cheques are marked Anulado, and bank movements, retentions and applications are deleted.
        /// Every voucher then has its article rules, settlements and sale serials released, gets a
        /// log entry, and is saved with the new FECANU_. The movement row itself is kept.
        /// </summary>
        public bool Anular(int nAsi, DateTime FecAnu, Entorno EN)
        {
            MOVCONTABLES mct = new MOVCONTABLES(EN);
            DataTable ds = new DataTable();
            DataTable tr = new DataTable();
            mct.ASIENT_ = nAsi;
            try
            {
                EN.DB.InicioTransaccion();
                if (!mct.Validar())
                {
                    throw new Exception($"Mov.Contable Inexistente. {nAsi}");
                }
                // The new date is held in memory and saved only by Modificar near the end.
                mct.FECANU_ = FecAnu;
                bool MovAnul = false;
                //
                // Operacion
                //
                COMPROBANTES cmp = new COMPROBANTES(EN);
                cmp.CODIGO_ = mct.COMPRO_;
                if (!cmp.Validar())
                {
                    throw new Exception("¡No pude validar el comprobante!");
                }
                string Q;
                if (cmp.TIPO_ == (short)FuncionesComunes.ETipo.tcCobros || cmp.TIPO_ == (short)FuncionesComunes.ETipo.tcPagos || (mct.FORPAG_ == (short)FuncionesComunes.EForPag.fpContado && mct.TARCRE_ > 0))
                {
                    // A default FecAnu means recovery, which these vouchers refuse before any
                    // change is made.
                    if (mct.FECANU_ == new DateTime())
                    {
                        throw new Exception("Este comprobante no se puede recuperar.");
                    }
                    int n = 0;
                    // Unlike Eliminar, availability is checked through p_cheques3_1 listing the
                    // cheque under this asiento, and only this asiento's movement is deleted. The
                    // cheque goes too when the count before the delete was 1 or less.
                    EN.DB.AddParameter("@1", mct.ASIENT_);
                    Q = "select * from movcheques3 m,cheques3 c where m.numint=c.numint and m.asient=@1";
                    EN.DB.Query(Q, ds);
                    if (ds.Rows.Count > 0)
                    {
                        foreach (DataRow r in ds.Rows)
                        {
                            EN.DB.AddParameter("@1", mct.ASIENT_);
                            EN.DB.AddParameter("@2", r["numint"]);
                            Q = "select * from p_cheques3_1(0,0,NULL,0,0) where asient=@1 and numint=@2";
                            EN.DB.Query(Q, tr);
                            if (tr.Rows.Count == 0)
                            {
                                throw new Exception("El cheque " + r["numero"].ToString() + " ya fue utilizado. ");
                            }
                            EN.DB.AddParameter("@1", r["numint"]);
                            Q = "select count(*) as canti from movcheques3 where numint=@1";
                            n = EN.DB.GetNumber(Q);
                            EN.DB.AddParameter("@1", mct.ASIENT_);
                            EN.DB.AddParameter("@2", r["numint"]);
                            Q = "delete from movcheques3 where asient=@1 and numint=@2";
                            if (!EN.DB.Execute(Q))
                            {
                                throw new Exception($"No se pudo eliminar el mov. del cheque 3ro: {r["numero"].ToString()}");
                            }
                            if (n <= 1)
                            {
                                EN.DB.AddParameter("@1", r["numint"]);
                                Q = "delete from cheques3 where numint=@1";
                                if (!EN.DB.Execute(Q))
                                {
                                    throw new Exception($"No se pudo eliminar el cheque 3ro: {r["numero"].ToString()}");
                                }
                            }
                        }
                    }
                    // cheques propios
                    EN.DB.AddParameter("@1", mct.ASIENT_);
                    Q = "select * from movchequespro where asient=@1";
                    EN.DB.Query(Q, ds);
                    if (ds.Rows.Count > 0)
                    {
                        foreach (DataRow r in ds.Rows)
                        {
                            EN.DB.AddParameter("@1", mct.ASIENT_);
                            EN.DB.AddParameter("@2", r["cheque"]);
                            EN.DB.AddParameter("@3", r["Numero"]);
                            Q = "select * from p_chequespro_1(0) where asient=@1 and cheque=@2 and numero=@3";
                            EN.DB.Query(Q, tr);
                            if (tr.Rows.Count == 0)
                            {
                                throw new Exception("El cheque " + r["numero"].ToString() + " ya fue utilizado.");
                            }
                            // Own cheques are kept on annulment. Their movement for this asiento,
                            // keyed by cheque, number, asiento and reglon, is rewritten with the
                            // Anulado state and the current time.
                            MOVCHEQUESPRO mcp = new MOVCHEQUESPRO(EN);
                            mcp.CHEQUE_ = Comunes.FuncionesComunes.NNInt16(r["cheque"]);
                            mcp.NUMERO_ = Comunes.FuncionesComunes.NNInt32(r["Numero"]);
                            mcp.ASIENT_ = Comunes.FuncionesComunes.NNInt32(mct.ASIENT_);
                            mcp.REGLON_ = Comunes.FuncionesComunes.NNInt16(r["reglon"]);
                            mcp.ESTADO_ = Comunes.FuncionesComunes.NNInt16(Comunes.FuncionesComunes.EEstadosCheques.Anulado); // estado correspondiente a anulado
                            mcp.FECHA_ = Comunes.FuncionesComunes.Now();
                            if (!mcp.Modificar())
                            {
                                throw new Exception("No se pudo cambiar el estado del cheque.");
                            }
                        }
                    }
                    //Tarjetas
                    EN.DB.AddParameter("@1", mct.ASIENT_);
                    // Coupons are handled as in Eliminar: a p_tarjetas check, the movement delete,
                    // and the coupon delete when it had at most one movement.
                    Q = "select * from movcupones where asient = @1";
                    EN.DB.Query(Q, ds);
                    if (ds.Rows.Count > 0)
                    {
                        foreach (DataRow r in ds.Rows)
                        {
                            EN.DB.AddParameter("@1", r["numint"]);
                            EN.DB.AddParameter("@2", mct.ASIENT_);
                            Q = "select * from p_tarjetas(0,0,0) where numint = @1 and asient = @2 ";
                            EN.DB.Query(Q, tr);
                            if (tr.Rows.Count == 0)
                            {
                                throw new Exception("El cupón " + r["numint"].ToString() + " ya fue utilizado. ");
                            }
                            EN.DB.AddParameter("@1", r["numint"]);
                            Q = "select count(*) as canti from movcupones where numint=@1";
                            n = EN.DB.GetNumber(Q);
                            EN.DB.AddParameter("@1", r["numint"]);
                            EN.DB.AddParameter("@2", mct.ASIENT_);
                            Q = "delete from movcupones where numint=@1 and asient=@2 ";
                            if (!EN.DB.Execute(Q))
                            {
                                throw new Exception($"No se pudo eliminar el mov. del cupón {r["numint"].ToString()}");
                            }
                            if (n <= 1)
                            {
                                EN.DB.AddParameter("@1", r["numint"]);
                                Q = "delete from cupones where numint=@1";
                                if (!EN.DB.Execute(Q))
                                {
                                    throw new Exception($"No se pudo eliminar el cupón{r["numint"].ToString()}");
                                }
                            }
                        }
                    }
                    //
                    //  Mov Bancos
                    EN.DB.AddParameter("@1", mct.ASIENT_);
                    Q = "delete from movbancos where asient=@1";
                    if (!EN.DB.Execute(Q))
                    {
                        throw new Exception($"¡No se pudo eliminar el movimiento bancario!");
                    }
                    EN.DB.AddParameter("@1", mct.ASIENT_);
                    // Borra retenciones
                    Q = "delete from detretenciones where asient=@1";
                    if (!EN.DB.Execute(Q))
                    {
                        throw new Exception($"¡No se pudieron eliminar las retenciones!");
                    }
                    EN.DB.AddParameter("@1", mct.ASIENT_);
                    // Actualiza la que forma de pago del comprobante destino a cta.cte (FORPAG=2) si tiene aplicaciones
                    if (cmp.DETALL_ == (short)FuncionesComunes.EDetall.deCargaComp)
                    {
                        MOVCONTABLES mct2 = new MOVCONTABLES(EN);
                        // As in Eliminar, the destinations are read before their application rows
                        // are deleted just below.
                        EN.DB.Query("select destin from detaplicaciones where origen=@1", ds);
                        if (ds.Rows.Count > 0)
                        {
                            foreach (DataRow row in ds.Rows)
                            {
                                mct2.ASIENT_ = Comunes.FuncionesComunes.NNInt32(row["destin"]);
                                if (mct2.Validar() && mct2.FORPAG_ == (short)FuncionesComunes.EForPag.fpContado)
                                {
                                    mct2.FORPAG_ = (short)FuncionesComunes.EForPag.fpCtaCte; // cta.cte.
                                    if (!mct2.Modificar())
                                    {
                                        throw new Exception("No se pudo actualizar el comprobante destino a cta.cte.");
                                    }
                                }
                            }
                        }
                        mct2 = null;
                    }
                    // Borra aplicaciones
                    Q = "delete from detaplicaciones where origen=@1";
                    if (!EN.DB.Execute(Q))
                    {
                        throw new Exception($"¡No se pudieron eliminar las aplicaciones!");
                    }
                }
                // From here on, the steps run for every voucher type, financial or not.
                EN.DB.AddParameter("@1", mct.ASIENT_);
                Q = "delete from DETCONXNOCONXART where asient=@1 and coalesce(oricon,0)=1 ";
                if (!EN.DB.Execute(Q))
                {
                    throw new Exception($"¡No se pudo eliminar el detalle de las aplicaciones por artículos!");
                }
                EN.DB.AddParameter("@1", mct.ASIENT_); // control para eliminar liq.
                // Releases items of other movements settled by this one by resetting their liqpro
                // to 0.
                Q = "update detmovcontables d set d.liqpro=0 where d.liqpro=@1";
                if (!EN.DB.Execute(Q))
                {
                    throw new Exception($"¡No se pudieron eliminar las liq. relacionadas!");
                }
                //
                // Borra los nros de serie asignados y libera los nros de serie que hayan salido para otros clientes
                //
                if (cmp.TIPO_ == (short)FuncionesComunes.ETipo.tcVentas && !cmp.AFESTK_)
                {
                    // Only sales that do not affect stock (AFESTK_ false) release serials here.
                    // The same 0-or-1 stock check as in Eliminar applies.
                    EN.DB.AddParameter("@1", mct.ASIENT_);
                    DataTable tbser = new DataTable();
                    EN.DB.Query("select ms.nroser from MOVSERIALESCONTABLES ms where ms.asient=@1", tbser);
                    Q = "delete from MOVSERIALESCONTABLES where asient=@1 ";
                    if (!EN.DB.Execute(Q))
                    {
                        throw new Exception($"¡No se pudieron eliminar los nros. de serie por artículos!");
                    }
                    decimal stkN = 0;
                    if (tbser.Rows.Count > 0)
                    {
                        foreach (DataRow roser in tbser.Rows)
                        {
                            EN.DB.AddParameter("@1", roser["nroser"]);
                            stkN = EN.DB.GetNumber("select stkfis from v_art_2 where nroser=@1");
                            if (stkN < 0 || stkN > 1)
                            {
                                throw new Exception("No puede quedar un nro. de serie con stock: " + stkN.ToString());
                            }
                        }
                    }
                    tbser = null;
                }
                // DateTime.FromBinary(0) equals the default DateTime. That date logs RECUPECOMP
                // and prefixes "Recuperado."; any other date logs ANULARCOMP and prefixes
                // "Anulado.". The prefixes pile up: annulling and then recovering gives
                // "Recuperado. Anulado. " followed by the original text.
                if (mct.FECANU_ == DateTime.FromBinary(0)) // es recuperación
                {
                    EN.GrabarLog("RECUPECOMP", mct.COMPRO_ + " " + mct.NROCOM_, mct.ASIENT_);
                    mct.OBSERV_ = "Recuperado. " + mct.OBSERV_;
                }
                else
                {
                    EN.GrabarLog("ANULARCOMP", mct.COMPRO_ + " " + mct.NROCOM_, mct.ASIENT_);
                    mct.OBSERV_ = "Anulado. " + mct.OBSERV_;
                }
                // Saves FECANU_ and OBSERV_ on the header, which stays in place, unlike in
                // Eliminar.
                if (!mct.Modificar())
                {
                    throw new Exception("¡No se pudo modificar la cabecera del comprobante!");
                }
                // Anula contracomprobante de sobrefacturación de artículos
                if (EN.SetearParametro("ARTSOBREFA"))
                {
                    EN.DB.AddParameter("@1", EN.Parametro.MEMO1_);
                    EN.DB.AddParameter("@2", mct.ASIENT_);
                    // The counter-voucher is annulled recursively with the same FECANU_, so
                    // recovering this movement also recovers it.
                    int pa = EN.DB.GetNumber("select first 1 asient from movcontables where compro=@1 and contra=@2");
                    if (pa != 0 && !Anular(pa, mct.FECANU_, _entornoInicial))
                    {
                        throw new Exception($"¡No se pudo anular el contracomprobante de la sobrefacturación!");
                    }
                }
                // Reached only when every step succeeded. Any exception goes to the catch, which
                // rolls back and rethrows.
                EN.DB.FinTransaccion();
                MovAnul = true;
                ds = null;
                tr = null;
                cmp = null;
                return MovAnul;
            }
            catch (Exception)
            {
                EN.DB.RollbackTransaccion();
                throw;
            }
        }
    }

}
