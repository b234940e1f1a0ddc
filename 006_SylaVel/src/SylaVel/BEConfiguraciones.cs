/*
 * Moves ERP configuration between the local database and a remote portal over HTTP, in both
 * directions. Outbound, ConsultarConfigSistema reads each configuration type through its entity
 * class into a DataTable named "<type number>-<type name>". Publicar and ObtenerJsonGrupoConfig
 * then wrap those tables into JSON payloads that are posted under UrlAPI. Inbound,
 * ImportarConfigPortal fetches a group's records and passes each one to Importar inside one
 * database transaction; Importar compares incoming rows with stored ones and modifies or adds
 * them, writing a LOGS entry tied to a fixed USECASE code. The group-to-type catalog comes from
 * the portal and is cached per instance in DtTiposConfig, and every URL is built from UrlAPI, the
 * company CUIT and a branch number.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Newtonsoft.Json.Linq;
using BE_Queries;
using Comunes;
using static Comunes.FuncionesComunes;
using System.Threading.Tasks;

namespace SylaVel
{
    /// <summary>
    /// An instance is bound to one environment and one portal base URL for its whole lifetime, and
    /// every method reads EN for company, branch and database access. It also carries mutable
    /// state, the catalog cache and xmlPath, so any thread that shares an instance shares that
    /// state too, including the thread that PublicarAsync uses.
    /// </summary>
    public class BEConfiguraciones
    {
        /// <summary>
        /// Supplies the company CUIT, the branch number through UH.GetNumSucursal, and the DB
        /// transaction calls. It is also handed to every entity and USECASE/LOGS constructor, so
        /// all reads and writes in this class go through this one environment.
        /// </summary>
        public Entorno EN;
        /// <summary>
        /// Base of every portal URL. Paths, CUIT and branch are appended by plain string
        /// concatenation, and no separator is inserted in front of them. The configured value
        /// therefore has to end with whatever separator the portal routes expect.
        /// </summary>
        public string UrlAPI { get; set; }
        /// <summary>
        /// Backing cache for DtTiposConfig. Because it is public, assigning null from outside makes
        /// the next read of DtTiposConfig fetch the catalog from the portal again.
        /// </summary>
        public DataTable dtTiposConfig_;
        /// <summary>
        /// Catalog of configuration types per group. It is loaded from the portal on first read and
        /// then reused for the life of the instance. ConsultarConfigSistema(grupo) filters it by
        /// its grupo column and reads nombreGrupo and nombre from the matching rows.
        /// </summary>
        public DataTable DtTiposConfig
        {
            get
            {
                // If ConsultarTiposConfigPortal throws, the field stays null and the exception
                // reaches the caller. The next read then tries the portal again rather than
                // keeping a failed result.
                if (dtTiposConfig_ == null)
                {
                    dtTiposConfig_ = ConsultarTiposConfigPortal();
                }

                return dtTiposConfig_;
            }
        }
        /// <summary>
        /// File path read by the XML case of Importar. Nothing in this class assigns it, so a
        /// caller sets it before importing that type. When it is null or names a missing file,
        /// File.Exists returns false and the value read becomes an empty string.
        /// </summary>
        public string xmlPath;
        /// <summary>
        /// Picks the portal base URL once, at construction. It uses the #API_URL_TEST setting when
        /// a debugger is attached and #API_URL otherwise. The choice is never revisited, so
        /// attaching a debugger after construction does not switch endpoints.
        /// </summary>
        public BEConfiguraciones(Entorno valEN)
        {
            this.EN = valEN;
            try
            {
                if (System.Diagnostics.Debugger.IsAttached)
                {
                    UrlAPI = FuncionesComunes.CONFIGS.GetConfigValue(FuncionesComunes.EGruposConfigFile.AplicationSettings, "#API_URL_TEST");
                }
                else
                {
                    UrlAPI = FuncionesComunes.CONFIGS.GetConfigValue(FuncionesComunes.EGruposConfigFile.AplicationSettings, "#API_URL");
                }

            }
            catch (Exception)
            {
                // The bare throw lets whatever GetConfigValue raised propagate unchanged, stack
                // trace included, so construction fails instead of producing an instance with no
                // UrlAPI.
                throw;
            }
        }

        /// <summary>
        /// Asks the portal whether this company and branch are current, and returns the opposite of
        /// the portal's answer. An answer that NNBoolean reads as true means there is nothing to
        /// publish, so the method returns false.
        /// </summary>
        public bool EsNecesarioPublicar()
        {
            try
            {
                // The URL is base + the #ConsultaVerificarConfig path + CUIT + "/" + branch. The
                // branch passes through NNInt32 before ToString, so that segment is written as an
                // integer.
                string url = UrlAPI +
                             CONFIGS.GetConfigValue(EGruposConfigFile.AplicationSettings, "#ConsultaVerificarConfig") +
                             EN.Empresa.CUIT_ + "/" +
                             Comunes.FuncionesComunes.NNInt32(EN.UH.GetNumSucursal()).ToString();

                object respuesta = Comunes.FuncionesHTTP.HttpGet(url, null);

                // Example: a body that NNBoolean reads as true makes this return false (no publish
                // needed); a body read as false makes it return true.
                return !Comunes.FuncionesComunes.NNBoolean(respuesta);
            }
            catch (Exception)
            {
                // Every exception is turned into false: from the config lookup, from building the
                // URL, from the request or from the conversion. A failed check therefore looks the
                // same to the caller as an up-to-date answer.
                return false;
            }
        }

        /// <summary>
        /// Returns the portal's type catalog reshaped into a fixed five-column table. It uses the
        /// same #ConsultaTiposConfig route that fills DtTiposConfig, but fetches it again on every
        /// call without touching the cache.
        /// </summary>
        public DataTable ConsultarConfigSistema()
        {
            DataTable dt = new DataTable();
            // Columns added by name only default to the string type, so every value copied below
            // lands as text.
            dt.Columns.Add("codigo");
            dt.Columns.Add("pregint");
            dt.Columns.Add("prefloat");
            dt.Columns.Add("pretext");
            dt.Columns.Add("predate");

            try
            {
                // The catalog rows must carry codigo, pregint, prefloat and pretext. If any of
                // these is missing, row[...] throws ArgumentException, and the catch passes it on.
                var respuesta = Comunes.FuncionesHTTP.HttpGet(UrlAPI + CONFIGS.GetConfigValue(EGruposConfigFile.AplicationSettings, "#ConsultaTiposConfig"), null);
                DataTable respuestaDt = Comunes.FuncionesHTTP.JsonToDataTable(respuesta);
                DataRow dr = null;
                // Rows are copied one to one in the order JsonToDataTable produced them. An empty
                // catalog yields the empty five-column table.
                foreach (DataRow row in respuestaDt.Rows)
                {
                    dr = dt.NewRow();
                    dr["codigo"] = row["codigo"];
                    dr["pregint"] = row["pregint"];
                    dr["prefloat"] = row["prefloat"];
                    dr["pretext"] = row["pretext"];
                    dt.Rows.Add(dr);
                }

            }
            catch (Exception ex)
            {
                throw ex;
            }

            return dt;
        }

        /// <summary>
        /// Builds one DataSet with a table for every configuration type that the catalog assigns to
        /// grupo, each filled through the single-type overload. The DataSet takes the catalog's
        /// nombreGrupo from the first matching row; ObtenerJsonGrupoConfig later replaces that name
        /// with the enum member name.
        /// </summary>
        public DataSet ConsultarConfigSistema(EGruposConfigERP grupo)
        {
            DataSet dtGrupo = new DataSet();
            try
            {
                // Select builds the filter text "grupo = N" from the enum's integer, so for a
                // group valued 2 only catalog rows whose grupo column is 2 match. When nothing
                // matches, dr[0] throws IndexOutOfRangeException, which is wrapped below. An
                // unknown group therefore fails rather than returning an empty DataSet.
                DataRow[] dr = DtTiposConfig.Select("grupo = " + Comunes.FuncionesComunes.NNInt32(grupo));
                dtGrupo.DataSetName = Comunes.FuncionesComunes.NNString(dr[0]["nombreGrupo"]);
                foreach (var row in dr)
                {
                    // The catalog's nombre text must spell an ETiposConfigERP member exactly,
                    // because this Enum.Parse call is case-sensitive. An unknown name throws
                    // ArgumentException and aborts the whole group.
                    ETiposConfigERP tipo = (ETiposConfigERP)Enum.Parse(typeof(ETiposConfigERP), Comunes.FuncionesComunes.NNString(row["nombre"]));
                    // Each type is read fresh from the database on every call; nothing here caches
                    // table contents.
                    DataTable dt = ConsultarConfigSistema(tipo);
                    // This sets the name to "<int>-<nombre>", the same form as the single-type
                    // overload. ObtenerJsonGrupoConfig then reads the part before
                    // the first '-' as the type.
                    dt.TableName = ((int)tipo).ToString() + "-" + Comunes.FuncionesComunes.NNString(row["nombre"]);
                    // DataSet.Tables.Add rejects a second table with the same name. If two catalog
                    // rows in one group name the same type, the call throws DuplicateNameException
                    // and the whole group fails.
                    dtGrupo.Tables.Add(dt);
                }

            }
            catch (Exception ex)
            {
                // Any failure while building the group is wrapped with the group's integer, and
                // the caught exception is kept as InnerException.
                throw new Exception($"Error al buscar la config de sistema para el grupo de configuraci{Comunes.FuncionesComunes.NNInt32(grupo).ToString()}", ex);
            }
            return dtGrupo;

        }

        /// <summary>
        /// Loads the locally stored records of one configuration type through its entity class. It
        /// names the table "&lt;enum integer&gt;-&lt;enum name&gt;", the format that Publicar and
        /// ObtenerJsonGrupoConfig split apart again. A type with no case here returns the empty,
        /// unnamed DataTable created first.
        /// </summary>
        public DataTable ConsultarConfigSistema(ETiposConfigERP tipo)
        {
            DataTable dt = new DataTable();
            try
            {
                switch (tipo)
                {
                    // Each case follows one shape: construct the entity with EN, pass the entity's
                    // own dt to Consultar, name that table and return it. The returned table is
                    // that same dt instance, not a copy.
                    case ETiposConfigERP.Comprobantes:
                        COMPROBANTES comprobantes = new COMPROBANTES(EN);
                        comprobantes.Consultar(comprobantes.dt);
                        // Publicar takes the text before the last '-' as the type number, and
                        // ObtenerJsonGrupoConfig the text before the first '-'. Both give the same
                        // result because an enum member name cannot contain '-'. For a member
                        // valued 7 the name is "7-" followed by the member name, and both read
                        // back 7.
                        comprobantes.dt.TableName = $"{((int)ETiposConfigERP.Comprobantes).ToString()}-{ETiposConfigERP.Comprobantes.ToString()}";
                        dt = comprobantes.dt;
                        break;
                    case ETiposConfigERP.Autoasientos:
                        AUTOASIENTO autoas = new AUTOASIENTO(EN);
                        autoas.Consultar(autoas.dt);
                        autoas.dt.TableName = $"{((int)ETiposConfigERP.Autoasientos).ToString()}-{ETiposConfigERP.Autoasientos.ToString()}";
                        dt = autoas.dt;
                        break;
                    case ETiposConfigERP.Talonarios:
                        TALONARIOS talon = new TALONARIOS(EN);
                        talon.Consultar(talon.dt);
                        talon.dt.TableName = $"{((int)ETiposConfigERP.Talonarios).ToString()}-{ETiposConfigERP.Talonarios.ToString()}";
                        dt = talon.dt;
                        break;
                    case ETiposConfigERP.Comproxtal:
                        COMPROXTAL compExt = new COMPROXTAL(EN);
                        compExt.Consultar(compExt.dt);
                        compExt.dt.TableName = $"{((int)ETiposConfigERP.Comproxtal).ToString()}-{ETiposConfigERP.Comproxtal.ToString()}";
                        dt = compExt.dt;
                        break;
                    case ETiposConfigERP.Impuestos:
                        IMPUESTOS imp = new IMPUESTOS(EN);
                        imp.Consultar(imp.dt);
                        imp.dt.TableName = $"{((int)ETiposConfigERP.Impuestos).ToString()}-{ETiposConfigERP.Impuestos.ToString()}";
                        dt = imp.dt;
                        break;
                    case ETiposConfigERP.TBLCOMPROIVA:
                        TBL_COMPRO_IVA compIva = new TBL_COMPRO_IVA(EN);
                        compIva.Consultar(compIva.dt);
                        compIva.dt.TableName = $"{((int)ETiposConfigERP.TBLCOMPROIVA).ToString()}-{ETiposConfigERP.TBLCOMPROIVA.ToString()}";
                        dt = compIva.dt;
                        break;
                    case ETiposConfigERP.Arbol:
                        ARBOL arbol = new ARBOL(EN);
                        arbol.Consultar(arbol.dt);
                        arbol.dt.TableName = $"{((int)ETiposConfigERP.Arbol).ToString()}-{ETiposConfigERP.Arbol.ToString()}";
                        dt = arbol.dt;
                        break;
                    case ETiposConfigERP.Usecase:
                        USECASE usecase = new USECASE(EN);
                        // USECASE is the only entity whose Consultar receives a second argument
                        // here; the string is passed exactly as written.
                        usecase.Consultar(usecase.dt, "liquid");
                        usecase.dt.TableName = $"{((int)ETiposConfigERP.Usecase).ToString()}-{ETiposConfigERP.Usecase.ToString()}";
                        dt = usecase.dt;
                        break;
                    case ETiposConfigERP.Parametros:
                        PARAMETROS param = new PARAMETROS(EN);
                        param.Consultar(param.dt);
                        param.dt.TableName = $"{((int)ETiposConfigERP.Parametros).ToString()}-{ETiposConfigERP.Parametros.ToString()}";
                        dt = param.dt;
                        break;
                    case ETiposConfigERP.Exportaciones:
                        EXPORTACIONES expo = new EXPORTACIONES(EN);
                        expo.Consultar(expo.dt);
                        expo.dt.TableName = $"{((int)ETiposConfigERP.Exportaciones).ToString()}-{ETiposConfigERP.Exportaciones.ToString()}";
                        dt = expo.dt;
                        break;
                    case ETiposConfigERP.Detexportaciones:
                        DETEXPORTACIONES detexpo = new DETEXPORTACIONES(EN);
                        detexpo.Consultar(detexpo.dt);
                        detexpo.dt.TableName = $"{((int)ETiposConfigERP.Detexportaciones).ToString()}-{ETiposConfigERP.Detexportaciones.ToString()}";
                        dt = detexpo.dt;
                        break;
                    case ETiposConfigERP.Entradaexportaciones:
                        ENTRADAEXPORTACIONES entradaexpo = new ENTRADAEXPORTACIONES(EN);
                        entradaexpo.Consultar(entradaexpo.dt);
                        entradaexpo.dt.TableName = $"{((int)ETiposConfigERP.Entradaexportaciones).ToString()}-{ETiposConfigERP.Entradaexportaciones.ToString()}";
                        dt = entradaexpo.dt;
                        break;
                    case ETiposConfigERP.EstilosImpresion:
                        ESTILOIMPRESION estilos = new ESTILOIMPRESION(EN);
                        estilos.Consultar(estilos.dt);
                        estilos.dt.TableName = $"{((int)ETiposConfigERP.EstilosImpresion).ToString()}-{ETiposConfigERP.EstilosImpresion.ToString()}";
                        dt = estilos.dt;
                        break;
                    case ETiposConfigERP.DetCubos:
                        DETCUBOS detcubo = new DETCUBOS(EN);
                        detcubo.Consultar(detcubo.dt);
                        detcubo.dt.TableName = $"{((int)ETiposConfigERP.DetCubos).ToString()}-{ETiposConfigERP.DetCubos.ToString()}";
                        dt = detcubo.dt;
                        break;
                    case ETiposConfigERP.Destinostrans:
                        DESTINOS_TRAN destrans = new DESTINOS_TRAN(EN);
                        destrans.Consultar(destrans.dt);
                        destrans.dt.TableName = $"{((int)ETiposConfigERP.Destinostrans).ToString()}-{ETiposConfigERP.Destinostrans.ToString()}";
                        dt = destrans.dt;
                        break;
                    case ETiposConfigERP.PlanTRan:
                        PLANTRAN plantran = new PLANTRAN(EN);
                        plantran.Consultar(plantran.dt);
                        plantran.dt.TableName = $"{((int)ETiposConfigERP.PlanTRan).ToString()}-{ETiposConfigERP.PlanTRan.ToString()}";
                        dt = plantran.dt;
                        break;
                    case ETiposConfigERP.XML:
                        string path = PUBLIC_PATH + "Documentos/caE.xml";
                        DataTable dtxml = new DataTable($"{((int)ETiposConfigERP.XML).ToString()}-{ETiposConfigERP.XML.ToString()}");
                        dtxml.Columns.Add("Valor");
                        DataRow dr = dtxml.NewRow();
                        // A missing file still produces the one row, holding an empty string, so
                        // the XML table always has exactly one row. An I/O error while reading is
                        // wrapped by the catch below with the type name.
                        dr[0] = System.IO.File.Exists(path) ? System.IO.File.ReadAllText(path) : "";
                        dtxml.Rows.Add(dr);
                        dt = dtxml;
                        break;
                }
            }
            catch (Exception ex)
            {
                // Every failure is rethrown wrapped, with the enum name of the type in the message
                // and the caught exception kept as InnerException.
                throw new Exception($"Error al buscar la configuración del tipo {tipo.ToString()}.-", ex);
            }
            return dt;
        }

        /// <summary>
        /// Collects one table per ETiposConfigERP member into a single DataSet, regardless of
        /// group. Enum.GetValues returns the members sorted by value, and Publicar() later posts
        /// the tables one by one in that order. There is no catch here, so the first type that
        /// fails aborts the collection with the wrapped error from ConsultarConfigSistema(tipo).
        /// </summary>
        public DataSet ObtenerDetConfigSistema()
        {
            DataSet ds = new DataSet();

            Array values = Enum.GetValues(typeof(ETiposConfigERP));
            foreach (ETiposConfigERP tipo in values)
            {
                ds.Tables.Add(ConsultarConfigSistema(tipo));
            }

            return ds;
        }

        /// <summary>
        /// Esta función devuelve los datos de configuración consumidos desde el Portal (API)
        /// </summary>        
        public DataTable ObtenerConfigPortal()
        {
            // Requests base + CUIT + "/" + branch, with no configuration path in between. It
            // returns the rows with four columns retyped: FechaUltimaPublicación and
            // FechaUltimaActualización become DateTime, and Hora and Hora2 become TimeSpan.
            DataTable response;

            try
            {
                string url = UrlAPI +
                             EN.Empresa.CUIT_ + "/" +
                             EN.UH.GetNumSucursal().ToString();

                var respuesta = Comunes.FuncionesHTTP.HttpGet(url, null);
                DataTable respuestaDt = Comunes.FuncionesHTTP.JsonToDataTable(respuesta);

                // Clone copies only the schema, not the rows. A column's DataType can only be
                // changed while its table holds no data. So the types are changed on the empty
                // clone first, and the rows are brought in afterwards with ImportRow.
                response = respuestaDt.Clone();
                // These column names must match the portal's JSON keys exactly, accents included.
                // If a column is absent, Columns[...] returns null and setting DataType throws
                // NullReferenceException, which the catch passes on.
                response.Columns["FechaUltimaPublicación"].DataType = typeof(DateTime);
                response.Columns["Hora"].DataType = typeof(TimeSpan);
                response.Columns["FechaUltimaActualización"].DataType = typeof(DateTime);
                response.Columns["Hora2"].DataType = typeof(TimeSpan);
                foreach (DataRow row in respuestaDt.Rows)
                {
                    // ImportRow copies each downloaded row into the retyped clone in the same
                    // order, so the result has as many rows as the response.
                    response.ImportRow(row);
                }

            }
            catch (Exception ex)
            {
                throw ex;
            }

            return response;
        }

        /// <summary>
        /// Fetches one group's stored configuration as a JSON array, for an explicit branch
        /// (sucurs) rather than EN's branch. A null or empty response gives null, not an empty
        /// array.
        /// </summary>
        public JArray ConsultarConfigPortal(EGruposConfigERP grupo, int sucurs)
        {
            JArray response = null;


            try
            {
                // The URL is base + CUIT + "/" + sucurs + "/" + the group's integer. For branch 2
                // and a group valued 5, it ends in "/2/5".
                string url = UrlAPI +
                            EN.Empresa.CUIT_ + "/" + sucurs.ToString() + "/" + Comunes.FuncionesComunes.NNInt32(grupo).ToString();

                var respuesta = Comunes.FuncionesHTTP.HttpGet(url, null);

                if (respuesta != null && !string.IsNullOrEmpty(respuesta.ToString()))
                {
                    // The hard cast expects a top-level JSON array. A top-level object
                    // deserializes to a JObject, so the cast throws InvalidCastException, which is
                    // rethrown.
                    response = (JArray)Newtonsoft.Json.JsonConvert.DeserializeObject(respuesta.ToString());
                }

            }
            catch (Exception ex)
            {
                throw ex;
            }

            return response;
        }

        /// <summary>
        /// Uses the same request shape as ConsultarConfigPortal, but is keyed by a single type and
        /// uses EN's branch. The answer is turned straight into a DataTable by JsonToDataTable.
        /// </summary>
        public DataTable ObtenerDetConfigPortal(ETiposConfigERP tipo)
        {
            DataTable dt;
            try
            {
                // For EN's branch 1 and a type valued 4, the text after the base is CUIT + "/1/4".
                string url = UrlAPI +
                             EN.Empresa.CUIT_ + "/" +
                             EN.UH.GetNumSucursal().ToString() + "/" +
                             ((int)tipo).ToString();
                var respuesta = Comunes.FuncionesHTTP.HttpGet(url, null);
                dt = Comunes.FuncionesHTTP.JsonToDataTable(respuesta);

            }
            catch (Exception ex)
            {
                throw ex;
            }
            return dt;
        }

        /// <summary>
        /// Publishes every configuration type with one POST per type, and returns true only if
        /// every POST succeeded. A failing type does not stop the loop; its table name is added to
        /// a running list that is logged at the end. Some types can therefore be published while
        /// others are not.
        /// </summary>
        public bool Publicar()
        {
            string errores = "";
            bool res = false;
            try
            {
                // All tables are built from local data before any POST. A failure here skips every
                // POST and lands in the outer catch, which logs the error and returns false.
                DataSet ds = this.ObtenerDetConfigSistema();
                JToken response = null;

                foreach (DataTable dt in ds.Tables)
                {
                    // The body carries CUIT, EN's branch, the type number and the table, where
                    // json is the string from JsonConvert.SerializeObject and travels as a text
                    // field. tipo is the text before the last '-' of the table name: for
                    // "12-Detexportaciones", LastIndexOf gives 2 and Substring(0, 2) gives "12".
                    // This object is built outside the inner try, so an error here ends the loop
                    // for all remaining types.
                    var envio = new
                    {
                        nroCUIT = EN.Empresa.CUIT_,
                        sucursal = EN.UH.GetNumSucursal(),
                        tipo = Comunes.FuncionesComunes.NNInt32(dt.TableName.Substring(0, dt.TableName.LastIndexOf("-"))),
                        json = Newtonsoft.Json.JsonConvert.SerializeObject(Comunes.FuncionesHTTP.DataTableToJson(dt))
                    };
                    try
                    {
                        // The POST goes to UrlAPI itself, with no path appended. The response is
                        // read with NNInt32, and any value below 1 marks the type as failed.
                        response = Comunes.FuncionesHTTP.HttpPost(UrlAPI, envio);
                        if (Comunes.FuncionesComunes.NNInt32(response) < 1)
                        {
                            // errores grows by " - <table name>" for each failure, for example " -
                            // 1-Comprobantes - 3-Talonarios" after two failures. It is only used
                            // in the log message.
                            errores += " - " + dt.TableName;
                        }
                    }
                    catch (Exception)
                    {
                        // A thrown error for one type is recorded the same way as a rejected one,
                        // and the loop continues with the next table.
                        errores += " - " + dt.TableName;
                    }
                }

                // Success requires that no type failed; a single failed type makes the method
                // return false.
                if (string.IsNullOrEmpty(errores))
                {
                    res = true;
                }
                else
                {

                    // Failures are written to the log together with the list of table names
                    // instead of being thrown, so the caller only sees false.
                    FuncionesComunes.WriteLog(new Exception("Error al publicar Configuraciones"), $"Errores en la publicación de las configuraciones {errores}");
                }

            }
            catch (Exception ex)
            {
                // Catches failures outside the per-type POSTs, such as building the tables or the
                // body. It logs the company and branch, and res stays false.
                FuncionesComunes.WriteLog(ex, "Error al publicar configuraciones de la empresa: " + EN.Empresa.CUIT_ + ", sucursal: " + EN.UH.GetNumSucursal().ToString() + " - " + ex.Message);
            }
            return res;

        }

        /// <summary>
        /// Convenience overload that discards the error text; the caller still sees the boolean
        /// result or an exception.
        /// </summary>
        public bool Importar(ETiposConfigERP tipo, string valor)
        {
            string errores = "";
            return Importar(tipo, valor, ref errores);
        }
        /// <summary>
        /// Applies one type's rows, given as JSON text, to the local database row by row. Existing
        /// records whose incoming columns differ are modified, missing ones are added, and
        /// unchanged ones are skipped. Every write carries a LOGS entry tied to a fixed audit
        /// USECASE, which is created the first time it is needed. The method returns false only for
        /// an empty valor; any write failure is logged and thrown.
        /// </summary>
        public bool Importar(ETiposConfigERP tipo, string valor, ref string errores)
        {
            DataTable dt = null;
            string valorNuevo = "";
            string registroAnterior = "";
            // errores is cleared first, so text from an earlier call never carries into this one.
            // Entity and USECASE calls then write into it by ref, and its text becomes the inner
            // exception message when a write fails.
            errores = "";
            try
            {
                // A null or empty valor is rejected before any parsing, for every type including
                // XML.
                if (string.IsNullOrEmpty(valor))
                {
                    errores = "Falta valor";
                    return false;
                }
                if (tipo != ETiposConfigERP.XML)
                {
                    // JSON is parsed only for table-backed types. For XML, dt stays null and the
                    // XML case never reads it.
                    dt = Comunes.FuncionesHTTP.JsonToDataTable(valor);
                    // A payload that parses to no table, or to a table with zero rows, counts as
                    // success and nothing is written.
                    if (dt == null || dt.Rows.Count == 0) { return true; }
                }

                switch (tipo)
                {
                    // One entity instance serves every row of the payload. For each row the key
                    // fields are set and Validar is called. When Validar returns true, the
                    // entity's dt.Rows[0] is treated as the stored record; otherwise the row goes
                    // down the insert path.
                    case ETiposConfigERP.Comprobantes:
                        COMPROBANTES compr = new COMPROBANTES(EN);
                        foreach (DataRow row in dt.Rows)
                        {
                            // Only the key is assigned before Validar. The rest of the row reaches
                            // the entity through SetProperty, and only once a write has been
                            // decided.
                            compr.CODIGO_ = NNString(row["CODIGO"]);
                            if (compr.Validar())
                            {
                                // Rows[0] is read right after Validar returns true, so this relies
                                // on Validar leaving the matching record in the entity's dt.
                                DataRow registro = compr.dt.Rows[0];
                                registroAnterior = ""; valorNuevo = "";
                                bool diferencias = false;
                                // Only columns present in the incoming table are compared, so
                                // stored columns the payload leaves out never count as
                                // differences. A payload column that the stored table lacks makes
                                // registro[...] throw ArgumentException, which aborts the import.
                                foreach (DataColumn col in dt.Columns)
                                {
                                    // Equals on boxed values also compares the runtime type. For
                                    // example, an Int16 5 against an Int64 5, or DBNull against an
                                    // empty string, counts as a difference and leads to a
                                    // Modificar call.
                                    if (!registro[col.ColumnName].Equals(row[col.ColumnName]))
                                    {
                                        diferencias = true;
                                        // registroAnterior and valorNuevo are reset for each
                                        // row, so this text holds only the current row's
                                        // differences.
                                        registroAnterior = registroAnterior + col.ColumnName + ": " + NNString(registro[col.ColumnName]) + "; ";
                                        // Example: a stored DESCRI of "Factura" and an incoming
                                        // "Factura A" give registroAnterior "DESCRI: Factura; "
                                        // and valorNuevo "DESCRI: Factura A; ". Both then appear
                                        // inside the log's OBSERV_ text.
                                        valorNuevo = valorNuevo + col.ColumnName + ": " + NNString(row[col.ColumnName]) + "; ";
                                    }
                                }
                                // When nothing differs, the row is left untouched: no USECASE is
                                // checked and no LOGS entry is written.
                                if (diferencias)
                                {
                                    // SetProperty copies the incoming row onto the entity before
                                    // Modificar runs. The audit USECASE below is a separate
                                    // instance, so creating it does not touch compr.
                                    compr.SetProperty(row);
                                    // The audit USECASE is looked up by a fixed code. When Validar
                                    // reports it missing, it is created with fixed description,
                                    // branch, label and node values, so the log can reference it.
                                    // Once it exists, later rows skip the Agregar call.
                                    USECASE usecasec = new USECASE(EN) { CODIGO_ = "220517093300000" };
                                    if (!usecasec.Validar())
                                    {
                                        usecasec.DESCRI_ = "Configuración ERP";
                                        usecasec.RAMA_ = "21";
                                        usecasec.LABEL_ = "COMPROBANTES";
                                        usecasec.NODO_ = "1202";
                                        // errores is shared by ref, so when Agregar fails, its
                                        // message feeds both the log entry and the thrown inner
                                        // exception.
                                        if (!usecasec.Agregar(false, ref errores))
                                        {
                                            MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                            throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        }
                                    }
                                    // The LOGS entry links the change to the audit USECASE through
                                    // CASOUS_ and to the record through PKTEXT_, with the before
                                    // and after text in OBSERV_.
                                    LOGS log = new LOGS(EN)
                                    {
                                        CASOUS_ = usecasec.CODIGO_,
                                        PKTEXT_ = compr.CODIGO_,
                                        OBSERV_ = "Modificación: Valor Anterior: " + registroAnterior + " -- Valor Nuevo: " + valorNuevo + ";",
                                    };
                                    // Modificar receives the log entry together with the record. A
                                    // false result throws, which stops the remaining rows and,
                                    // when called from ImportarConfigPortal, rolls back the
                                    // transaction.
                                    if (!compr.Modificar("", ref errores, log))
                                    {
                                        MyLogger.logger.Error("Error al importar configuración para el COMPROBANTE: " + compr.CODIGO_, new Exception(errores));
                                        throw new Exception("Error al importar configuración para el COMPROBANTE: " + compr.CODIGO_, new Exception(errores));
                                    }
                                }
                            }
                            else
                            {
                                // Insert path for a record that Validar did not find. It uses a
                                // different fixed audit USECASE than the modify path, and its log
                                // text is the fixed "Alta por fidelización" instead of a diff.
                                USECASE usecasec = new USECASE(EN) { CODIGO_ = "220517113140000" };
                                if (!usecasec.Validar())
                                {
                                    usecasec.DESCRI_ = "Actualización por Fidelización";
                                    usecasec.RAMA_ = "21";
                                    usecasec.LABEL_ = "COMPROBANTES";
                                    usecasec.NODO_ = "1202";
                                    if (!usecasec.Agregar(false, ref errores))
                                    {
                                        MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                    }
                                }
                                // SetProperty fills the entity from the whole incoming row before
                                // Agregar inserts it.
                                compr.SetProperty(row);
                                LOGS log = new LOGS(EN)
                                {
                                    CASOUS_ = usecasec.CODIGO_,
                                    PKTEXT_ = compr.CODIGO_,
                                    OBSERV_ = "Alta por fidelización",
                                };
                                // Agregar takes the same false flag as the USECASE creation, plus
                                // the log entry. A failure throws and stops the import.
                                if (!compr.Agregar(false, ref errores, log))
                                {
                                    MyLogger.logger.Error("Error al importar configuración para el COMPROBANTE: " + compr.CODIGO_, new Exception(errores));
                                    throw new Exception("Error al importar configuración para el COMPROBANTE: " + compr.CODIGO_, new Exception(errores));
                                }
                            }
                        }
                        break;
                    // The key has three parts: UNINEG and CODIMP are converted with NNInt16, and
                    // COMPRO is kept as text. The modify and insert paths below follow the same
                    // pattern as Comprobantes.
                    case ETiposConfigERP.Autoasientos:
                        AUTOASIENTO autoa = new AUTOASIENTO(EN);
                        foreach (DataRow row in dt.Rows)
                        {
                            autoa.UNINEG_ = Comunes.FuncionesComunes.NNInt16(row["UNINEG"]);
                            autoa.COMPRO_ = Comunes.FuncionesComunes.NNString(row["COMPRO"]);
                            autoa.CODIMP_ = Comunes.FuncionesComunes.NNInt16(row["CODIMP"]);
                            if (autoa.Validar())
                            {
                                DataRow registro = autoa.dt.Rows[0];
                                registroAnterior = ""; valorNuevo = "";
                                bool diferencias = false;
                                foreach (DataColumn col in dt.Columns)
                                {
                                    if (!registro[col.ColumnName].Equals(row[col.ColumnName]))
                                    {
                                        diferencias = true;
                                        registroAnterior = registroAnterior + col.ColumnName + ": " + NNString(registro[col.ColumnName]) + "; ";
                                        valorNuevo = valorNuevo + col.ColumnName + ": " + NNString(row[col.ColumnName]) + "; ";
                                    }
                                }
                                if (diferencias)
                                {
                                    autoa.SetProperty(row);
                                    // The audit records for this type use a different branch value
                                    // than Comprobantes and set no LABEL_.
                                    USECASE usecasec = new USECASE(EN) { CODIGO_ = "220517093500100" };
                                    if (!usecasec.Validar())
                                    {
                                        usecasec.DESCRI_ = "Configuración ERP por Fidelización";
                                        usecasec.RAMA_ = "202";
                                        usecasec.NODO_ = "1203";
                                        if (!usecasec.Agregar(false, ref errores))
                                        {
                                            MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                            throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        }
                                    }
                                    // The log identifies the record by UNINEG_ in PKNUME_ and
                                    // COMPRO_ in PKTEXT_. CODIMP_ appears only in the error
                                    // messages.
                                    LOGS log = new LOGS(EN)
                                    {
                                        CASOUS_ = usecasec.CODIGO_,
                                        PKNUME_ = autoa.UNINEG_,
                                        PKTEXT_ = autoa.COMPRO_,
                                        OBSERV_ = "Modificación: Valor Anterior: " + registroAnterior + " -- Valor Nuevo: " + valorNuevo + ";"
                                    };
                                    if (!autoa.Modificar("", ref errores, log))
                                    {
                                        // The error text names all three key parts, so the failing
                                        // row can be located in the payload.
                                        MyLogger.logger.Error("Error al importar configuración para el AUTOASIENTO Unidad de negocio: " + autoa.UNINEG_.ToString() + " comprobante: " + autoa.COMPRO_ + " cod importación: " + autoa.CODIMP_.ToString(), new Exception(errores));
                                        throw new Exception("Error al importar configuración para el AUTOASIENTO Unidad de negocio: " + autoa.UNINEG_.ToString() + " comprobante: " + autoa.COMPRO_ + " cod importación: " + autoa.CODIMP_.ToString(), new Exception(errores));
                                    }
                                }

                            }
                            else
                            {
                                USECASE usecasec = new USECASE(EN) { CODIGO_ = "220517112800100" };
                                if (!usecasec.Validar())
                                {
                                    usecasec.DESCRI_ = "Actualización por fidelización";
                                    usecasec.RAMA_ = "202";
                                    usecasec.NODO_ = "1202";
                                    if (!usecasec.Agregar(false, ref errores))
                                    {
                                        MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                    }
                                }
                                autoa.SetProperty(row);
                                LOGS log = new LOGS(EN)
                                {
                                    CASOUS_ = usecasec.CODIGO_,
                                    PKNUME_ = autoa.UNINEG_,
                                    PKTEXT_ = autoa.COMPRO_,
                                    OBSERV_ = "Alta por fidelización",
                                };
                                if (!autoa.Agregar(false, ref errores, log))
                                {
                                    MyLogger.logger.Error("Error al importar configuración para el AUTOASIENTO Unidad de negocio: " + autoa.UNINEG_.ToString() + " comprobante: " + autoa.COMPRO_ + " cod importación: " + autoa.CODIMP_.ToString(), new Exception(errores));
                                    throw new Exception("Error al importar configuración para el AUTOASIENTO Unidad de negocio: " + autoa.UNINEG_.ToString() + " comprobante: " + autoa.COMPRO_ + " cod importación: " + autoa.CODIMP_.ToString(), new Exception(errores));
                                }
                            }
                        }
                        break;
                    // The key is the single number NUMERO, read with NNInt16. The log keeps it in
                    // PKNUME_ and leaves PKTEXT_ unset.
                    case ETiposConfigERP.Talonarios:
                        TALONARIOS talon = new TALONARIOS(EN);
                        foreach (DataRow row in dt.Rows)
                        {
                            talon.NUMERO_ = Comunes.FuncionesComunes.NNInt16(row["NUMERO"]);
                            if (talon.Validar())
                            {
                                DataRow registro = talon.dt.Rows[0];
                                registroAnterior = ""; valorNuevo = "";
                                bool diferencias = false;
                                foreach (DataColumn col in dt.Columns)
                                {
                                    if (!registro[col.ColumnName].Equals(row[col.ColumnName]))
                                    {
                                        diferencias = true;
                                        registroAnterior = registroAnterior + col.ColumnName + ": " + NNString(registro[col.ColumnName]) + "; ";
                                        valorNuevo = valorNuevo + col.ColumnName + ": " + NNString(row[col.ColumnName]) + "; ";
                                    }
                                }
                                if (diferencias)
                                {
                                    talon.SetProperty(row);
                                    // The modify and insert paths use different fixed audit codes,
                                    // both under the same branch and node values.
                                    USECASE usecasec = new USECASE(EN) { CODIGO_ = "220517093700100" };
                                    if (!usecasec.Validar())
                                    {
                                        usecasec.DESCRI_ = "Configuración de impresión";
                                        usecasec.RAMA_ = "207";
                                        usecasec.NODO_ = "1204";
                                        if (!usecasec.Agregar(false, ref errores))
                                        {
                                            MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                            throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        }
                                    }
                                    LOGS log = new LOGS(EN)
                                    {
                                        CASOUS_ = usecasec.CODIGO_,
                                        PKNUME_ = talon.NUMERO_,
                                        OBSERV_ = "Modificación: Valor Anterior: " + registroAnterior + " -- Valor Nuevo: " + valorNuevo + ";",
                                    };
                                    if (!talon.Modificar("", ref errores, log))
                                    {
                                        MyLogger.logger.Error("Error al importar configuración para el Talonario numero: " + talon.NUMERO_.ToString(), new Exception(errores));
                                        throw new Exception("Error al importar configuración para el Talonario numero: " + talon.NUMERO_.ToString(), new Exception(errores));
                                    }
                                }
                            }
                            else
                            {
                                USECASE usecasec = new USECASE(EN) { CODIGO_ = "220517112900100" };
                                if (!usecasec.Validar())
                                {
                                    usecasec.DESCRI_ = "Actualización por fidelización";
                                    usecasec.RAMA_ = "207";
                                    usecasec.NODO_ = "1204";
                                    if (!usecasec.Agregar(false, ref errores))
                                    {
                                        MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                    }
                                }
                                talon.SetProperty(row);
                                LOGS log = new LOGS(EN)
                                {
                                    CASOUS_ = usecasec.CODIGO_,
                                    PKNUME_ = talon.NUMERO_,
                                    OBSERV_ = "Alta por fidelización",
                                };
                                if (!talon.Agregar(false, ref errores, log))
                                {
                                    MyLogger.logger.Error("Error al importar configuración para el Talonario numero: " + talon.NUMERO_.ToString(), new Exception(errores));
                                    throw new Exception("Error al importar configuración para el Talonario numero: " + talon.NUMERO_.ToString(), new Exception(errores));
                                }
                            }
                        }
                        break;
                    // The key combines COMPRO (text) and TALONA (NNInt16), and the log splits them
                    // across PKTEXT_ and PKNUME_.
                    case ETiposConfigERP.Comproxtal:
                        COMPROXTAL compext = new COMPROXTAL(EN);
                        foreach (DataRow row in dt.Rows)
                        {
                            compext.COMPRO_ = Comunes.FuncionesComunes.NNString(row["COMPRO"]);
                            compext.TALONA_ = Comunes.FuncionesComunes.NNInt16(row["TALONA"]);
                            if (compext.Validar())
                            {
                                DataRow registro = compext.dt.Rows[0];
                                registroAnterior = ""; valorNuevo = "";
                                bool diferencias = false;
                                foreach (DataColumn col in dt.Columns)
                                {
                                    if (!registro[col.ColumnName].Equals(row[col.ColumnName]))
                                    {
                                        diferencias = true;
                                        registroAnterior = registroAnterior + col.ColumnName + ": " + NNString(registro[col.ColumnName]) + "; ";
                                        valorNuevo = valorNuevo + col.ColumnName + ": " + NNString(row[col.ColumnName]) + "; ";
                                    }
                                }
                                if (diferencias)
                                {
                                    compext.SetProperty(row);
                                    USECASE usecasec = new USECASE(EN) { CODIGO_ = "220517094400100" };
                                    if (!usecasec.Validar())
                                    {
                                        usecasec.DESCRI_ = "Configuración de comprobantes ERP";
                                        usecasec.RAMA_ = "220";
                                        usecasec.NODO_ = "1205";
                                        if (!usecasec.Agregar(false, ref errores))
                                        {
                                            MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                            throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        }
                                    }
                                    LOGS log = new LOGS(EN)
                                    {
                                        CASOUS_ = usecasec.CODIGO_,
                                        PKNUME_ = compext.TALONA_,
                                        PKTEXT_ = compext.COMPRO_,
                                        OBSERV_ = "Modificación: Valor Anterior: " + registroAnterior + " -- Valor Nuevo: " + valorNuevo + ";",
                                    };
                                    if (!compext.Modificar("", ref errores, log))
                                    {
                                        MyLogger.logger.Error("Error al importar configuración para el COMPROXTAL compro: " + compext.COMPRO_ + " talonario: " + compext.TALONA_.ToString(), new Exception(errores));
                                        throw new Exception("Error al importar configuración para el COMPROXTAL compro: " + compext.COMPRO_ + " talonario: " + compext.TALONA_.ToString(), new Exception(errores));
                                    }
                                }
                            }
                            else
                            {
                                // This insert-path audit code differs from the modify-path one,
                                // while the branch and node values stay the same.
                                USECASE usecasec = new USECASE(EN) { CODIGO_ = "220517093100000" };
                                if (!usecasec.Validar())
                                {
                                    usecasec.DESCRI_ = "Configuración de Comprobantes ERP por Fidelización";
                                    usecasec.RAMA_ = "220";
                                    usecasec.NODO_ = "1205";
                                    if (!usecasec.Agregar(false, ref errores))
                                    {
                                        MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                    }
                                }
                                compext.SetProperty(row);
                                LOGS log = new LOGS(EN)
                                {
                                    CASOUS_ = usecasec.CODIGO_,
                                    PKNUME_ = compext.TALONA_,
                                    PKTEXT_ = compext.COMPRO_,
                                    OBSERV_ = "Alta por fidelización",
                                };
                                if (!compext.Agregar(false, ref errores, log))
                                {
                                    MyLogger.logger.Error("Error al importar configuración para el COMPROXTAL compro: " + compext.COMPRO_ + " talonario: " + compext.TALONA_.ToString(), new Exception(errores));
                                    throw new Exception("Error al importar configuración para el COMPROXTAL compro: " + compext.COMPRO_ + " talonario: " + compext.TALONA_.ToString(), new Exception(errores));
                                }
                            }
                        }

                        break;
                    // NUMERO is converted with NNInt32 here, whereas Talonarios uses NNInt16, so
                    // the key is handled as a 32-bit integer.
                    case ETiposConfigERP.Impuestos:
                        IMPUESTOS imp = new IMPUESTOS(EN);
                        foreach (DataRow row in dt.Rows)
                        {
                            imp.NUMERO_ = Comunes.FuncionesComunes.NNInt32(row["NUMERO"]);
                            if (imp.Validar())
                            {
                                DataRow registro = imp.dt.Rows[0];
                                registroAnterior = ""; valorNuevo = "";
                                bool diferencias = false;
                                foreach (DataColumn col in dt.Columns)
                                {
                                    if (!registro[col.ColumnName].Equals(row[col.ColumnName]))
                                    {
                                        diferencias = true;
                                        registroAnterior = registroAnterior + col.ColumnName + ": " + NNString(registro[col.ColumnName]) + "; ";
                                        valorNuevo = valorNuevo + col.ColumnName + ": " + NNString(row[col.ColumnName]) + "; ";
                                    }
                                }
                                if (diferencias)
                                {
                                    imp.SetProperty(row);
                                    USECASE usecasec = new USECASE(EN) { CODIGO_ = "220517094900100" };
                                    if (!usecasec.Validar())
                                    {
                                        usecasec.DESCRI_ = "Configuración de impuestos";
                                        usecasec.RAMA_ = "205";
                                        usecasec.NODO_ = "1206";
                                        if (!usecasec.Agregar(false, ref errores))
                                        {
                                            MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                            throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        }
                                    }
                                    LOGS log = new LOGS(EN)
                                    {
                                        CASOUS_ = usecasec.CODIGO_,
                                        PKNUME_ = imp.NUMERO_,
                                        OBSERV_ = "Modificación: Valor Anterior: " + registroAnterior + " -- Valor Nuevo: " + valorNuevo + ";",
                                    };
                                    if (!imp.Modificar("", ref errores, log))
                                    {
                                        MyLogger.logger.Error("Error al importar configuración para el IMPUESTO numero: " + imp.NUMERO_.ToString(), new Exception(errores));
                                        throw new Exception("Error al importar configuración para el IMPUESTO numero: " + imp.NUMERO_.ToString(), new Exception(errores));
                                    }
                                }
                            }
                            else
                            {

                                USECASE usecasec = new USECASE(EN) { CODIGO_ = "220517113200100" };
                                if (!usecasec.Validar())
                                {
                                    usecasec.DESCRI_ = "Actualización por fidelización";
                                    usecasec.RAMA_ = "205";
                                    usecasec.NODO_ = "1206";
                                    if (!usecasec.Agregar(false, ref errores))
                                    {
                                        MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                    }
                                }
                                imp.SetProperty(row);
                                LOGS log = new LOGS(EN)
                                {
                                    CASOUS_ = usecasec.CODIGO_,
                                    PKNUME_ = imp.NUMERO_,
                                    OBSERV_ = "Alta por fidelización",
                                };
                                if (!imp.Agregar(false, ref errores, log))
                                {
                                    MyLogger.logger.Error("Error al importar configuración para el IMPUESTO numero: " + imp.NUMERO_.ToString(), new Exception(errores));
                                    throw new Exception("Error al importar configuración para el IMPUESTO numero: " + imp.NUMERO_.ToString(), new Exception(errores));
                                }
                            }
                        }

                        break;
                    // The key is two text fields, CODCOM and LETRA. With no numeric key, the log
                    // puts both into one PKTEXT_ string, such as "CODCOM: 01 LETRA: A".
                    case ETiposConfigERP.TBLCOMPROIVA:
                        TBL_COMPRO_IVA iva = new TBL_COMPRO_IVA(EN);
                        foreach (DataRow row in dt.Rows)
                        {
                            iva.CODCOM_ = Comunes.FuncionesComunes.NNString(row["CODCOM"]);
                            iva.LETRA_ = Comunes.FuncionesComunes.NNString(row["LETRA"]);
                            if (iva.Validar())
                            {
                                DataRow registro = iva.dt.Rows[0];
                                registroAnterior = ""; valorNuevo = "";
                                bool diferencias = false;
                                foreach (DataColumn col in dt.Columns)
                                {
                                    if (!registro[col.ColumnName].Equals(row[col.ColumnName]))
                                    {
                                        diferencias = true;
                                        registroAnterior = registroAnterior + col.ColumnName + ": " + NNString(registro[col.ColumnName]) + "; ";
                                        valorNuevo = valorNuevo + col.ColumnName + ": " + NNString(row[col.ColumnName]) + "; ";
                                    }
                                }
                                if (diferencias)
                                {
                                    iva.SetProperty(row);
                                    USECASE usecasec = new USECASE(EN) { CODIGO_ = "230032190200000" };
                                    if (!usecasec.Validar())
                                    {
                                        usecasec.DESCRI_ = "Configuración de tipos de comprobante iva";
                                        usecasec.RAMA_ = "205";
                                        usecasec.NODO_ = "1206";
                                        if (!usecasec.Agregar(false, ref errores))
                                        {
                                            MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                            throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        }
                                    }
                                    LOGS log = new LOGS(EN)
                                    {
                                        CASOUS_ = usecasec.CODIGO_,
                                        PKTEXT_ = "CODCOM: " + iva.CODCOM_ + " LETRA: " + iva.LETRA_,
                                        OBSERV_ = "Modificación: Valor Anterior: " + registroAnterior + " -- Valor Nuevo: " + valorNuevo + ";",
                                    };
                                    if (!iva.Modificar("", ref errores, log))
                                    {
                                        MyLogger.logger.Error("Error al importar configuración para el TBLCOMPROIVA CODCOM: " + iva.CODCOM_ + " LETRA: " + iva.LETRA_, new Exception(errores));
                                        throw new Exception("Error al importar configuración para el TBLCOMPROIVA CODCOM: " + iva.CODCOM_ + " LETRA: " + iva.LETRA_, new Exception(errores));
                                    }
                                }
                            }
                            else
                            {
                                USECASE usecasec = new USECASE(EN) { CODIGO_ = "230032465300000" };
                                if (!usecasec.Validar())
                                {
                                    usecasec.DESCRI_ = "Configuración de tipos de comprobantes iva por fidelización";
                                    usecasec.RAMA_ = "205";
                                    usecasec.NODO_ = "1206";
                                    if (!usecasec.Agregar(false, ref errores))
                                    {
                                        MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                    }
                                }
                                iva.SetProperty(row);
                                LOGS log = new LOGS(EN)
                                {
                                    CASOUS_ = usecasec.CODIGO_,
                                    PKTEXT_ = "CODCOM: " + iva.CODCOM_ + " LETRA: " + iva.LETRA_,
                                    OBSERV_ = "Alta por fidelización",
                                };
                                if (!iva.Agregar(false, ref errores, log))
                                {
                                    MyLogger.logger.Error("Error al importar configuración para el TBLCOMPROIVA CODCOM: " + iva.CODCOM_ + " LETRA: " + iva.LETRA_, new Exception(errores));
                                    throw new Exception("Error al importar configuración para el TBLCOMPROIVA CODCOM: " + iva.CODCOM_ + " LETRA: " + iva.LETRA_, new Exception(errores));
                                }
                            }
                        }

                        break;
                    // The key is the text field CODIGO. In the modify path, the audit USECASE is
                    // created with its own code as the node value; the insert path uses a separate
                    // node value.
                    case ETiposConfigERP.Arbol:
                        ARBOL arb = new ARBOL(EN);
                        foreach (DataRow row in dt.Rows)
                        {
                            arb.CODIGO_ = Comunes.FuncionesComunes.NNString(row["CODIGO"]);
                            if (arb.Validar())
                            {
                                DataRow registro = arb.dt.Rows[0];
                                registroAnterior = ""; valorNuevo = "";
                                bool diferencias = false;
                                foreach (DataColumn col in dt.Columns)
                                {
                                    if (!registro[col.ColumnName].Equals(row[col.ColumnName]))
                                    {
                                        diferencias = true;
                                        registroAnterior = registroAnterior + col.ColumnName + ": " + NNString(registro[col.ColumnName]) + "; ";
                                        valorNuevo = valorNuevo + col.ColumnName + ": " + NNString(row[col.ColumnName]) + "; ";
                                    }
                                }
                                if (diferencias)
                                {
                                    arb.SetProperty(row);
                                    USECASE usecasec = new USECASE(EN) { CODIGO_ = "230032623300100" };
                                    if (!usecasec.Validar())
                                    {
                                        usecasec.DESCRI_ = "Configuración de menú";
                                        usecasec.RAMA_ = "1109";
                                        usecasec.NODO_ = "230032623300100";
                                        if (!usecasec.Agregar(false, ref errores))
                                        {
                                            MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                            throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        }
                                    }
                                    LOGS log = new LOGS(EN)
                                    {
                                        CASOUS_ = usecasec.CODIGO_,
                                        PKTEXT_ = arb.CODIGO_,
                                        OBSERV_ = "Modificación: Valor Anterior: " + registroAnterior + " -- Valor Nuevo: " + valorNuevo + ";",
                                    };
                                    if (!arb.Modificar("", ref errores, log))
                                    {
                                        MyLogger.logger.Error("Error al importar configuración para ARBOL CODIGO: " + arb.CODIGO_, new Exception(errores));
                                        throw new Exception("Error al importar configuración para ARBOL CODIGO: " + arb.CODIGO_, new Exception(errores));
                                    }
                                }
                            }
                            else
                            {
                                USECASE usecasec = new USECASE(EN) { CODIGO_ = "220517113200100" };
                                if (!usecasec.Validar())
                                {
                                    usecasec.DESCRI_ = "Configuración de Menú por Fidelización";
                                    usecasec.RAMA_ = "1109";
                                    usecasec.NODO_ = "1207";
                                    if (!usecasec.Agregar(false, ref errores))
                                    {
                                        MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                    }
                                }
                                arb.SetProperty(row);
                                LOGS log = new LOGS(EN)
                                {
                                    CASOUS_ = usecasec.CODIGO_,
                                    PKTEXT_ = arb.CODIGO_,
                                    OBSERV_ = "Alta por fidelización",
                                };
                                if (!arb.Agregar(false, ref errores, log))
                                {
                                    MyLogger.logger.Error("Error al importar configuración para ARBOL CODIGO: " + arb.CODIGO_, new Exception(errores));
                                    throw new Exception("Error al importar configuración para ARBOL CODIGO: " + arb.CODIGO_, new Exception(errores));
                                }
                            }
                        }

                        break;
                    // The type being imported is USECASE itself. The row loop uses one instance
                    // (usecase) and each audit record uses another (usecasec), so creating an
                    // audit entry never overwrites the key or fields of the row being imported.
                    case ETiposConfigERP.Usecase:
                        USECASE usecase = new USECASE(EN);
                        foreach (DataRow row in dt.Rows)
                        {
                            usecase.CODIGO_ = Comunes.FuncionesComunes.NNString(row["CODIGO"]);
                            if (usecase.Validar())
                            {
                                DataRow registro = usecase.dt.Rows[0];
                                registroAnterior = ""; valorNuevo = "";
                                bool diferencias = false;
                                foreach (DataColumn col in dt.Columns)
                                {
                                    if (!registro[col.ColumnName].Equals(row[col.ColumnName]))
                                    {
                                        diferencias = true;
                                        registroAnterior = registroAnterior + col.ColumnName + ": " + NNString(registro[col.ColumnName]) + "; ";
                                        valorNuevo = valorNuevo + col.ColumnName + ": " + NNString(row[col.ColumnName]) + "; ";
                                    }
                                }
                                if (diferencias)
                                {
                                    usecase.SetProperty(row);
                                    USECASE usecasec = new USECASE(EN) { CODIGO_ = "230032545900000" };
                                    if (!usecasec.Validar())
                                    {
                                        usecasec.DESCRI_ = "Configuración de usecase";
                                        usecasec.RAMA_ = "1109";
                                        usecasec.NODO_ = "1209";
                                        if (!usecasec.Agregar(false, ref errores))
                                        {
                                            MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                            throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        }
                                    }
                                    LOGS log = new LOGS(EN)
                                    {
                                        CASOUS_ = usecasec.CODIGO_,
                                        PKTEXT_ = usecase.CODIGO_,
                                        OBSERV_ = "Modificación: Valor Anterior: " + registroAnterior + " -- Valor Nuevo: " + valorNuevo + ";",
                                    };
                                    if (!usecase.Modificar("", ref errores, log))
                                    {
                                        MyLogger.logger.Error("Error al importar configuración para USECASE CODIGO: " + usecase.CODIGO_, new Exception(errores));
                                        throw new Exception("Error al importar configuración para USECASE CODIGO: " + usecase.CODIGO_, new Exception(errores));
                                    }
                                }
                            }
                            else
                            {
                                USECASE usecasec = new USECASE(EN) { CODIGO_ = "230032435900000" };
                                if (!usecasec.Validar())
                                {
                                    usecasec.DESCRI_ = "Configuración de Usecase por fidelización";
                                    usecasec.RAMA_ = "1109";
                                    usecasec.NODO_ = "1209";
                                    if (!usecasec.Agregar(false, ref errores))
                                    {
                                        MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                    }
                                }
                                usecase.SetProperty(row);
                                LOGS log = new LOGS(EN)
                                {
                                    CASOUS_ = usecasec.CODIGO_,
                                    PKTEXT_ = usecase.CODIGO_,
                                    OBSERV_ = "Alta por fidelización",
                                };
                                // A failed insert here raises the same "crear usecase" message
                                // used for the audit records, with the imported CODIGO_ in it.
                                if (!usecase.Agregar(false, ref errores, log))
                                {
                                    MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecase.CODIGO_, new Exception(errores));
                                    throw new Exception("Error al crear usecase para la importación de configuración: " + usecase.CODIGO_, new Exception(errores));
                                }
                            }
                        }

                        break;
                    // The key pairs EMPRES (NNInt16) with CODIGO (text), and the log stores them
                    // in PKNUME_ and PKTEXT_.
                    case ETiposConfigERP.Parametros:
                        PARAMETROS param = new PARAMETROS(EN);
                        foreach (DataRow row in dt.Rows)
                        {
                            param.EMPRES_ = Comunes.FuncionesComunes.NNInt16(row["EMPRES"]);
                            param.CODIGO_ = Comunes.FuncionesComunes.NNString(row["CODIGO"]);
                            if (param.Validar())
                            {
                                DataRow registro = param.dt.Rows[0];
                                registroAnterior = ""; valorNuevo = "";
                                bool diferencias = false;
                                foreach (DataColumn col in dt.Columns)
                                {
                                    if (!registro[col.ColumnName].Equals(row[col.ColumnName]))
                                    {
                                        diferencias = true;
                                        registroAnterior = registroAnterior + col.ColumnName + ": " + NNString(registro[col.ColumnName]) + "; ";
                                        valorNuevo = valorNuevo + col.ColumnName + ": " + NNString(row[col.ColumnName]) + "; ";
                                    }
                                }
                                if (diferencias)
                                {
                                    param.SetProperty(row);
                                    USECASE usecasec = new USECASE(EN) { CODIGO_ = "230032338900000" };
                                    if (!usecasec.Validar())
                                    {
                                        usecasec.DESCRI_ = "Configuración de parametros";
                                        usecasec.RAMA_ = "1109";
                                        usecasec.NODO_ = "1210";
                                        if (!usecasec.Agregar(false, ref errores))
                                        {
                                            MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                            throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        }
                                    }
                                    LOGS log = new LOGS(EN)
                                    {
                                        CASOUS_ = usecasec.CODIGO_,
                                        PKNUME_ = param.EMPRES_,
                                        PKTEXT_ = param.CODIGO_,
                                        OBSERV_ = "Modificación: Valor Anterior: " + registroAnterior + " -- Valor Nuevo: " + valorNuevo + ";",
                                    };
                                    if (!param.Modificar("", ref errores, log))
                                    {
                                        MyLogger.logger.Error("Error al importar configuración para PARAMETROS CODIGO: " + param.CODIGO_, new Exception(errores));
                                        throw new Exception("Error al importar configuración para PARAMETROS CODIGO: " + param.CODIGO_, new Exception(errores));
                                    }
                                }
                            }
                            else
                            {
                                USECASE usecasec = new USECASE(EN) { CODIGO_ = "230032341800000" };
                                if (!usecasec.Validar())
                                {
                                    usecasec.DESCRI_ = "Configuración de parámetros por fidelización";
                                    usecasec.RAMA_ = "1109";
                                    usecasec.NODO_ = "1210";
                                    if (!usecasec.Agregar(false, ref errores))
                                    {
                                        MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                    }
                                }
                                param.SetProperty(row);
                                LOGS log = new LOGS(EN)
                                {
                                    CASOUS_ = usecasec.CODIGO_,
                                    PKNUME_ = param.EMPRES_,
                                    PKTEXT_ = param.CODIGO_,
                                    OBSERV_ = "Alta por fidelización",
                                };
                                if (!param.Agregar(false, ref errores, log))
                                {
                                    MyLogger.logger.Error("Error al importar configuración para PARAMETROS CODIGO: " + param.CODIGO_, new Exception(errores));
                                    throw new Exception("Error al importar configuración para PARAMETROS CODIGO: " + param.CODIGO_, new Exception(errores));
                                }
                            }
                        }

                        break;
                    // The key is NUMERO, converted with NNInt32. Detexportaciones and
                    // Entradaexportaciones repeat this shape, each with its own audit codes under
                    // the same branch and node values.
                    case ETiposConfigERP.Exportaciones:
                        EXPORTACIONES expo = new EXPORTACIONES(EN);
                        foreach (DataRow row in dt.Rows)
                        {
                            expo.NUMERO_ = Comunes.FuncionesComunes.NNInt32(row["NUMERO"]);
                            if (expo.Validar())
                            {
                                DataRow registro = expo.dt.Rows[0];
                                registroAnterior = ""; valorNuevo = "";
                                bool diferencias = false;
                                foreach (DataColumn col in dt.Columns)
                                {
                                    if (!registro[col.ColumnName].Equals(row[col.ColumnName]))
                                    {
                                        diferencias = true;
                                        registroAnterior = registroAnterior + col.ColumnName + ": " + NNString(registro[col.ColumnName]) + "; ";
                                        valorNuevo = valorNuevo + col.ColumnName + ": " + NNString(row[col.ColumnName]) + "; ";
                                    }
                                }
                                if (diferencias)
                                {
                                    expo.SetProperty(row);
                                    USECASE usecasec = new USECASE(EN) { CODIGO_ = "230057213000000" };
                                    if (!usecasec.Validar())
                                    {
                                        usecasec.DESCRI_ = "Configuración de exportaciones";
                                        usecasec.RAMA_ = "21";
                                        usecasec.NODO_ = "1211";
                                        if (!usecasec.Agregar(false, ref errores))
                                        {
                                            MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                            throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        }
                                    }
                                    LOGS log = new LOGS(EN)
                                    {
                                        CASOUS_ = usecasec.CODIGO_,
                                        PKNUME_ = expo.NUMERO_,
                                        OBSERV_ = "Modificación: Valor Anterior: " + registroAnterior + " -- Valor Nuevo: " + valorNuevo + ";",
                                    };
                                    if (!expo.Modificar("", ref errores, log))
                                    {
                                        MyLogger.logger.Error("Error al importar configuración para EXPORTACIONES numero: " + expo.NUMERO_.ToString(), new Exception(errores));
                                        throw new Exception("Error al importar configuración para EXPORTACIONES numero: " + expo.NUMERO_.ToString(), new Exception(errores));
                                    }
                                }
                            }
                            else
                            {
                                USECASE usecasec = new USECASE(EN) { CODIGO_ = "230057227900000" };
                                if (!usecasec.Validar())
                                {
                                    usecasec.DESCRI_ = "Configuración de Menú por Fidelización";
                                    usecasec.RAMA_ = "21";
                                    usecasec.NODO_ = "1211";
                                    if (!usecasec.Agregar(false, ref errores))
                                    {
                                        MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                    }
                                }
                                expo.SetProperty(row);
                                LOGS log = new LOGS(EN)
                                {
                                    CASOUS_ = usecasec.CODIGO_,
                                    PKNUME_ = expo.NUMERO_,
                                    OBSERV_ = "Alta por fidelización",
                                };
                                if (!expo.Agregar(false, ref errores, log))
                                {
                                    MyLogger.logger.Error("Error al importar configuración para EXPORTACIONES NUMERO: " + expo.NUMERO_.ToString(), new Exception(errores));
                                    throw new Exception("Error al importar configuración para EXPORTACIONES NUMERO: " + expo.NUMERO_.ToString(), new Exception(errores));
                                }
                            }
                        }

                        break;
                    // The key is NUMERO alone, read with NNInt32, and it is logged in PKNUME_.
                    case ETiposConfigERP.Detexportaciones:
                        DETEXPORTACIONES detexpo = new DETEXPORTACIONES(EN);
                        foreach (DataRow row in dt.Rows)
                        {
                            detexpo.NUMERO_ = Comunes.FuncionesComunes.NNInt32(row["NUMERO"]);
                            if (detexpo.Validar())
                            {
                                DataRow registro = detexpo.dt.Rows[0];
                                registroAnterior = ""; valorNuevo = "";
                                bool diferencias = false;
                                foreach (DataColumn col in dt.Columns)
                                {
                                    if (!registro[col.ColumnName].Equals(row[col.ColumnName]))
                                    {
                                        diferencias = true;
                                        registroAnterior = registroAnterior + col.ColumnName + ": " + NNString(registro[col.ColumnName]) + "; ";
                                        valorNuevo = valorNuevo + col.ColumnName + ": " + NNString(row[col.ColumnName]) + "; ";
                                    }
                                }
                                if (diferencias)
                                {
                                    detexpo.SetProperty(row);
                                    USECASE usecasec = new USECASE(EN) { CODIGO_ = "230057371500000" };
                                    if (!usecasec.Validar())
                                    {
                                        usecasec.DESCRI_ = "Configuración de detalle exportaciones";
                                        usecasec.RAMA_ = "21";
                                        usecasec.NODO_ = "1211";
                                        if (!usecasec.Agregar(false, ref errores))
                                        {
                                            MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                            throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        }
                                    }
                                    LOGS log = new LOGS(EN)
                                    {
                                        CASOUS_ = usecasec.CODIGO_,
                                        PKNUME_ = detexpo.NUMERO_,
                                        OBSERV_ = "Modificación: Valor Anterior: " + registroAnterior + " -- Valor Nuevo: " + valorNuevo + ";",
                                    };
                                    if (!detexpo.Modificar("", ref errores, log))
                                    {
                                        MyLogger.logger.Error("Error al importar configuración para DETEXPORTACIONES numero: " + detexpo.NUMERO_.ToString(), new Exception(errores));
                                        throw new Exception("Error al importar configuración para DETEXPORTACIONES numero: " + detexpo.NUMERO_.ToString(), new Exception(errores));
                                    }
                                }
                            }
                            else
                            {
                                USECASE usecasec = new USECASE(EN) { CODIGO_ = "230057722300000" };
                                if (!usecasec.Validar())
                                {
                                    usecasec.DESCRI_ = "Configuración de Detalle exportaciones por Fidelización";
                                    usecasec.RAMA_ = "21";
                                    usecasec.NODO_ = "1211";
                                    if (!usecasec.Agregar(false, ref errores))
                                    {
                                        MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                    }
                                }
                                detexpo.SetProperty(row);
                                LOGS log = new LOGS(EN)
                                {
                                    CASOUS_ = usecasec.CODIGO_,
                                    PKNUME_ = detexpo.NUMERO_,
                                    OBSERV_ = "Alta por fidelización",
                                };
                                if (!detexpo.Agregar(false, ref errores, log))
                                {
                                    // This log call puts the error text into the message string
                                    // instead of passing an exception object. The thrown exception
                                    // still carries the text as InnerException.
                                    MyLogger.logger.Error("Error al importar configuración para DETEXPORTACIONES NUMERO: " + detexpo.NUMERO_.ToString() + ". Error: " + errores);
                                    throw new Exception("Error al importar configuración para DETEXPORTACIONES NUMERO: " + detexpo.NUMERO_.ToString(), new Exception(errores));
                                }
                            }
                        }

                        break;
                    // Keyed by NUMERO with NNInt32, like Exportaciones, but with its own pair of
                    // audit codes.
                    case ETiposConfigERP.Entradaexportaciones:
                        ENTRADAEXPORTACIONES entradaexpo = new ENTRADAEXPORTACIONES(EN);
                        foreach (DataRow row in dt.Rows)
                        {
                            entradaexpo.NUMERO_ = Comunes.FuncionesComunes.NNInt32(row["NUMERO"]);
                            if (entradaexpo.Validar())
                            {
                                DataRow registro = entradaexpo.dt.Rows[0];
                                registroAnterior = ""; valorNuevo = "";
                                bool diferencias = false;
                                foreach (DataColumn col in dt.Columns)
                                {
                                    if (!registro[col.ColumnName].Equals(row[col.ColumnName]))
                                    {
                                        diferencias = true;
                                        registroAnterior = registroAnterior + col.ColumnName + ": " + NNString(registro[col.ColumnName]) + "; ";
                                        valorNuevo = valorNuevo + col.ColumnName + ": " + NNString(row[col.ColumnName]) + "; ";
                                    }
                                }
                                if (diferencias)
                                {
                                    entradaexpo.SetProperty(row);
                                    USECASE usecasec = new USECASE(EN) { CODIGO_ = "230057933800100" };
                                    if (!usecasec.Validar())
                                    {
                                        usecasec.DESCRI_ = "Configuración de Entrada exportaciones";
                                        usecasec.RAMA_ = "21";
                                        usecasec.NODO_ = "1211";
                                        if (!usecasec.Agregar(false, ref errores))
                                        {
                                            MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                            throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        }
                                    }
                                    LOGS log = new LOGS(EN)
                                    {
                                        CASOUS_ = usecasec.CODIGO_,
                                        PKNUME_ = entradaexpo.NUMERO_,
                                        OBSERV_ = "Modificación: Valor Anterior: " + registroAnterior + " -- Valor Nuevo: " + valorNuevo + ";",
                                    };
                                    if (!entradaexpo.Modificar("", ref errores, log))
                                    {
                                        MyLogger.logger.Error("Error al importar configuración para ENTRADAEXPORTACIONES numero: " + entradaexpo.NUMERO_.ToString(), new Exception(errores));
                                        throw new Exception("Error al importar configuración para ENTRADAEXPORTACIONES numero: " + entradaexpo.NUMERO_.ToString(), new Exception(errores));
                                    }
                                }
                            }
                            else
                            {
                                USECASE usecasec = new USECASE(EN) { CODIGO_ = "230057925200000" };
                                if (!usecasec.Validar())
                                {
                                    usecasec.DESCRI_ = "Configuración de Entrada exportaciones por Fidelización";
                                    usecasec.RAMA_ = "21";
                                    usecasec.NODO_ = "1211";
                                    if (!usecasec.Agregar(false, ref errores))
                                    {
                                        MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                    }
                                }
                                entradaexpo.SetProperty(row);
                                LOGS log = new LOGS(EN)
                                {
                                    CASOUS_ = usecasec.CODIGO_,
                                    PKNUME_ = entradaexpo.NUMERO_,
                                    OBSERV_ = "Alta por fidelización",
                                };
                                if (!entradaexpo.Agregar(false, ref errores, log))
                                {
                                    MyLogger.logger.Error("Error al importar configuración para ENTRADAEXPORTACIONES NUMERO: " + entradaexpo.NUMERO_.ToString(), new Exception(errores));
                                    throw new Exception("Error al importar configuración para ENTRADAEXPORTACIONES NUMERO: " + entradaexpo.NUMERO_.ToString(), new Exception(errores));
                                }
                            }
                        }

                        break;
                    // The key is NUMERO, read with NNInt16. The modify and insert paths share
                    // branch and node values but use distinct audit codes.
                    case ETiposConfigERP.EstilosImpresion:
                        ESTILOIMPRESION estilos = new ESTILOIMPRESION(EN);
                        foreach (DataRow row in dt.Rows)
                        {
                            estilos.NUMERO_ = Comunes.FuncionesComunes.NNInt16(row["NUMERO"]);
                            if (estilos.Validar())
                            {
                                DataRow registro = estilos.dt.Rows[0];
                                registroAnterior = ""; valorNuevo = "";
                                bool diferencias = false;
                                foreach (DataColumn col in dt.Columns)
                                {
                                    if (!registro[col.ColumnName].Equals(row[col.ColumnName]))
                                    {
                                        diferencias = true;
                                        registroAnterior = registroAnterior + col.ColumnName + ": " + NNString(registro[col.ColumnName]) + "; ";
                                        valorNuevo = valorNuevo + col.ColumnName + ": " + NNString(row[col.ColumnName]) + "; ";
                                    }
                                }
                                if (diferencias)
                                {
                                    estilos.SetProperty(row);
                                    USECASE usecasec = new USECASE(EN) { CODIGO_ = "240720260200000" };
                                    if (!usecasec.Validar())
                                    {
                                        usecasec.DESCRI_ = "Configuración de estilo de impresión";
                                        usecasec.RAMA_ = "21";
                                        usecasec.NODO_ = "1214";
                                        if (!usecasec.Agregar(false, ref errores))
                                        {
                                            MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                            throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        }
                                    }
                                    LOGS log = new LOGS(EN)
                                    {
                                        CASOUS_ = usecasec.CODIGO_,
                                        PKNUME_ = estilos.NUMERO_,
                                        OBSERV_ = "Modificación: Valor Anterior: " + registroAnterior + " -- Valor Nuevo: " + valorNuevo + ";",
                                    };
                                    if (!estilos.Modificar("", ref errores, log))
                                    {
                                        MyLogger.logger.Error("Error al importar configuración para ESTILOIMPRESION numero: " + estilos.NUMERO_.ToString(), new Exception(errores));
                                        throw new Exception("Error al importar configuración para ESTILOIMPRESION numero: " + estilos.NUMERO_.ToString(), new Exception(errores));
                                    }
                                }
                            }
                            else
                            {
                                USECASE usecasec = new USECASE(EN) { CODIGO_ = "240720293000000" };
                                if (!usecasec.Validar())
                                {
                                    usecasec.DESCRI_ = "Configuración de Estilo de impresión por Fidelización";
                                    usecasec.RAMA_ = "21";
                                    usecasec.NODO_ = "1214";
                                    if (!usecasec.Agregar(false, ref errores))
                                    {
                                        MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                    }
                                }
                                estilos.SetProperty(row);
                                LOGS log = new LOGS(EN)
                                {
                                    CASOUS_ = usecasec.CODIGO_,
                                    PKNUME_ = estilos.NUMERO_,
                                    OBSERV_ = "Alta por fidelización",
                                };
                                if (!estilos.Agregar(false, ref errores, log))
                                {
                                    MyLogger.logger.Error("Error al importar configuración para ESTILOIMPRESION NUMERO: " + estilos.NUMERO_.ToString(), new Exception(errores));
                                    throw new Exception("Error al importar configuración para ESTILOIMPRESION NUMERO: " + estilos.NUMERO_.ToString(), new Exception(errores));
                                }
                            }
                        }

                        break;
                    case ETiposConfigERP.DetCubos:

                        // The key is NUMERO, read with NNInt16, and it is kept in PKNUME_ on both
                        // paths.
                        DETCUBOS detcubo = new DETCUBOS(EN);
                        foreach (DataRow row in dt.Rows)
                        {
                            detcubo.NUMERO_ = Comunes.FuncionesComunes.NNInt16(row["NUMERO"]);
                            if (detcubo.Validar())
                            {
                                DataRow registro = detcubo.dt.Rows[0];
                                registroAnterior = ""; valorNuevo = "";
                                bool diferencias = false;
                                foreach (DataColumn col in dt.Columns)
                                {
                                    if (!registro[col.ColumnName].Equals(row[col.ColumnName]))
                                    {
                                        diferencias = true;
                                        registroAnterior = registroAnterior + col.ColumnName + ": " + NNString(registro[col.ColumnName]) + "; ";
                                        valorNuevo = valorNuevo + col.ColumnName + ": " + NNString(row[col.ColumnName]) + "; ";
                                    }
                                }
                                if (diferencias)
                                {
                                    detcubo.SetProperty(row);
                                    USECASE usecasec = new USECASE(EN) { CODIGO_ = "241001171700000" };
                                    if (!usecasec.Validar())
                                    {
                                        usecasec.DESCRI_ = "Configuración de detalle de cubos";
                                        usecasec.RAMA_ = "21";
                                        usecasec.NODO_ = "1215";
                                        if (!usecasec.Agregar(false, ref errores))
                                        {
                                            MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                            throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        }
                                    }
                                    LOGS log = new LOGS(EN)
                                    {
                                        CASOUS_ = usecasec.CODIGO_,
                                        PKNUME_ = detcubo.NUMERO_,
                                        OBSERV_ = "Modificación: Valor Anterior: " + registroAnterior + " -- Valor Nuevo: " + valorNuevo + ";",
                                    };
                                    if (!detcubo.Modificar("", ref errores, log))
                                    {
                                        MyLogger.logger.Error("Error al importar configuración para DETCUBOS numero: " + detcubo.NUMERO_.ToString(), new Exception(errores));
                                        throw new Exception("Error al importar configuración para DETCUBOS numero: " + detcubo.NUMERO_.ToString(), new Exception(errores));
                                    }
                                }
                            }
                            else
                            {
                                USECASE usecasec = new USECASE(EN) { CODIGO_ = "241001187900000" };
                                if (!usecasec.Validar())
                                {
                                    usecasec.DESCRI_ = "Configuración de  de cubos por fidelización";
                                    usecasec.RAMA_ = "21";
                                    usecasec.NODO_ = "1215";
                                    if (!usecasec.Agregar(false, ref errores))
                                    {
                                        MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                    }
                                }
                                detcubo.SetProperty(row);
                                LOGS log = new LOGS(EN)
                                {
                                    CASOUS_ = usecasec.CODIGO_,
                                    PKNUME_ = detcubo.NUMERO_,
                                    OBSERV_ = "Alta por fidelización",
                                };
                                if (!detcubo.Agregar(false, ref errores, log))
                                {
                                    // Only the key goes into the log message here; the entity's
                                    // error text travels in the thrown InnerException.
                                    MyLogger.logger.Error("Error al importar configuración para DETCUBOS NUMERO: " + detcubo.NUMERO_.ToString());
                                    throw new Exception("Error al importar configuración para DETCUBOS NUMERO: " + detcubo.NUMERO_.ToString(), new Exception(errores));
                                }
                            }
                        }
                        break;
                    case ETiposConfigERP.Destinostrans:

                        // The key is NUMERO, read with NNInt16. Both audit USECASE records for
                        // this type use their own code as the node value.
                        DESTINOS_TRAN destrans = new DESTINOS_TRAN(EN);
                        foreach (DataRow row in dt.Rows)
                        {
                            destrans.NUMERO_ = Comunes.FuncionesComunes.NNInt16(row["NUMERO"]);
                            if (destrans.Validar())
                            {
                                DataRow registro = destrans.dt.Rows[0];
                                registroAnterior = ""; valorNuevo = "";
                                bool diferencias = false;
                                foreach (DataColumn col in dt.Columns)
                                {
                                    if (!registro[col.ColumnName].Equals(row[col.ColumnName]))
                                    {
                                        diferencias = true;
                                        registroAnterior = registroAnterior + col.ColumnName + ": " + NNString(registro[col.ColumnName]) + "; ";
                                        valorNuevo = valorNuevo + col.ColumnName + ": " + NNString(row[col.ColumnName]) + "; ";
                                    }
                                }
                                if (diferencias)
                                {
                                    destrans.SetProperty(row);
                                    USECASE usecasec = new USECASE(EN) { CODIGO_ = "241006164400000" };
                                    if (!usecasec.Validar())
                                    {
                                        usecasec.DESCRI_ = "Configuración de destinos tran";
                                        usecasec.RAMA_ = "21";
                                        usecasec.NODO_ = "241006164400000";
                                        if (!usecasec.Agregar(false, ref errores))
                                        {
                                            MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_);
                                            throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        }
                                    }
                                    LOGS log = new LOGS(EN)
                                    {
                                        CASOUS_ = usecasec.CODIGO_,
                                        PKNUME_ = destrans.NUMERO_,
                                        OBSERV_ = "Modificación: Valor Anterior: " + registroAnterior + " -- Valor Nuevo: " + valorNuevo + ";",
                                    };
                                    if (!destrans.Modificar("", ref errores, log))
                                    {
                                        MyLogger.logger.Error("Error al importar configuración para DESTINOS TRAN numero: " + destrans.NUMERO_.ToString());
                                        throw new Exception("Error al importar configuración para DESTINOS TRAN numero: " + destrans.NUMERO_.ToString(), new Exception(errores));
                                    }
                                }
                            }
                            else
                            {
                                USECASE usecasec = new USECASE(EN) { CODIGO_ = "241006185200000" };
                                if (!usecasec.Validar())
                                {
                                    usecasec.DESCRI_ = "Configuración de Detalle de destinos tran por Fidelización";
                                    usecasec.RAMA_ = "21";
                                    usecasec.NODO_ = "241006185200000";
                                    if (!usecasec.Agregar(false, ref errores))
                                    {
                                        MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_);
                                        throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                    }
                                }
                                destrans.SetProperty(row);
                                LOGS log = new LOGS(EN)
                                {
                                    CASOUS_ = usecasec.CODIGO_,
                                    PKNUME_ = destrans.NUMERO_,
                                    OBSERV_ = "Alta por fidelización",
                                };
                                if (!destrans.Agregar(false, ref errores, log))
                                {
                                    MyLogger.logger.Error("Error al importar configuración para DESTINOS TRAN NUMERO: " + destrans.NUMERO_.ToString());
                                    throw new Exception("Error al importar configuración para DESTINOS TRAN NUMERO: " + destrans.NUMERO_.ToString(), new Exception(errores));
                                }
                            }
                        }
                        break;
                    case ETiposConfigERP.PlanTRan:

                        // Same shape as Destinostrans: NUMERO via NNInt16, and each audit USECASE
                        // uses its own code as its node value.
                        PLANTRAN plantran = new PLANTRAN(EN);
                        foreach (DataRow row in dt.Rows)
                        {
                            plantran.NUMERO_ = Comunes.FuncionesComunes.NNInt16(row["NUMERO"]);
                            if (plantran.Validar())
                            {
                                DataRow registro = plantran.dt.Rows[0];
                                registroAnterior = ""; valorNuevo = "";
                                bool diferencias = false;
                                foreach (DataColumn col in dt.Columns)
                                {
                                    if (!registro[col.ColumnName].Equals(row[col.ColumnName]))
                                    {
                                        diferencias = true;
                                        registroAnterior = registroAnterior + col.ColumnName + ": " + NNString(registro[col.ColumnName]) + "; ";
                                        valorNuevo = valorNuevo + col.ColumnName + ": " + NNString(row[col.ColumnName]) + "; ";
                                    }
                                }
                                if (diferencias)
                                {
                                    plantran.SetProperty(row);
                                    USECASE usecasec = new USECASE(EN) { CODIGO_ = "241006161300000" };
                                    if (!usecasec.Validar())
                                    {
                                        usecasec.DESCRI_ = "Configuración de plan tran";
                                        usecasec.RAMA_ = "21";
                                        usecasec.NODO_ = "241006161300000";
                                        if (!usecasec.Agregar(false, ref errores))
                                        {
                                            MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                            throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        }
                                    }
                                    LOGS log = new LOGS(EN)
                                    {
                                        CASOUS_ = usecasec.CODIGO_,
                                        PKNUME_ = plantran.NUMERO_,
                                        OBSERV_ = "Modificación: Valor Anterior: " + registroAnterior + " -- Valor Nuevo: " + valorNuevo + ";",
                                    };
                                    if (!plantran.Modificar("", ref errores, log))
                                    {
                                        MyLogger.logger.Error("Error al importar configuración para PLAN TRAN numero: " + plantran.NUMERO_.ToString(), new Exception(errores));
                                        throw new Exception("Error al importar configuración para PLAN TRAN numero: " + plantran.NUMERO_.ToString(), new Exception(errores));
                                    }
                                }
                            }
                            else
                            {
                                USECASE usecasec = new USECASE(EN) { CODIGO_ = "241006170800000" };
                                if (!usecasec.Validar())
                                {
                                    usecasec.DESCRI_ = "Configuración de Plan tran por Fidelización";
                                    usecasec.RAMA_ = "21";
                                    usecasec.NODO_ = "241006170800000";
                                    if (!usecasec.Agregar(false, ref errores))
                                    {
                                        MyLogger.logger.Error("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                        throw new Exception("Error al crear usecase para la importación de configuración: " + usecasec.CODIGO_, new Exception(errores));
                                    }
                                }
                                plantran.SetProperty(row);
                                LOGS log = new LOGS(EN)
                                {
                                    CASOUS_ = usecasec.CODIGO_,
                                    PKNUME_ = plantran.NUMERO_,
                                    OBSERV_ = "Alta por fidelización",
                                };
                                if (!plantran.Agregar(false, ref errores, log))
                                {
                                    MyLogger.logger.Error("Error al importar configuración para PLAN TRAN NUMERO: " + plantran.NUMERO_.ToString(), new Exception(errores));
                                    throw new Exception("Error al importar configuración para PLAN TRAN NUMERO: " + plantran.NUMERO_.ToString(), new Exception(errores));
                                }
                            }
                        }
                        break;

                    case ETiposConfigERP.XML:

                        // XML has no rows to merge; valor only has to be non-empty. This case
                        // reads the file at xmlPath into a one-row table with the same name and
                        // column as the one ConsultarConfigSistema builds for this type.
                        DataTable dtxml = new DataTable($"{((int)ETiposConfigERP.XML).ToString()}-{ETiposConfigERP.XML.ToString()}");
                        dtxml.Columns.Add("Valor");
                        DataRow dr = dtxml.NewRow();
                        dr[0] = System.IO.File.Exists(xmlPath) ? System.IO.File.ReadAllText(xmlPath) : "";
                        dtxml.Rows.Add(dr);
                        break;
                }
                // Reached after every row has been handled. A tipo with no case also arrives here
                // and returns true.
                return true;
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error($"Error al importar configuración", ex);
                // Every exception is logged here before it leaves the method. The case-specific
                // log entry was already written just before each throw, so a failed write appears
                // in the log twice.
                throw ex;
            }
        }

        /// <summary>
        /// Runs the all-types Publicar on a thread-pool thread so the caller can await it. Publicar
        /// already reports its own failures as false; this catch handles anything that still
        /// escapes and also returns false.
        /// </summary>
        public async Task<bool> PublicarAsync()
        {
            bool res = false;
            try
            {
                res = await Task.Run(() => Publicar());
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error($"Error Inesperado Publicar Config", ex);
                return false;
            }
            return res;
        }

        /// <summary>
        /// Asks the portal's #ConsultaVerificarConfig route about one group and one explicit
        /// branch. It returns the answer as text through NNString and leaves its meaning to the
        /// caller.
        /// </summary>
        public string Verificar(EGruposConfigERP grupo, int sucurs)
        {
            string res;
            try
            {
                // Same route as EsNecesarioPublicar, with the group integer added as a third
                // segment and sucurs used instead of EN's branch.
                string url = UrlAPI +
                             CONFIGS.GetConfigValue(EGruposConfigFile.AplicationSettings, "#ConsultaVerificarConfig") +
                             EN.Empresa.CUIT_ + "/" +
                             sucurs.ToString() + "/" +
                             Comunes.FuncionesComunes.NNInt32(grupo).ToString();

                res = Comunes.FuncionesComunes.NNString(Comunes.FuncionesHTTP.HttpGet(url, null));
            }
            catch (Exception ex)
            {
                // A failure whose message is exactly "Sucursal no encontrada" is rethrown as a new
                // exception with the same message and no inner exception, so callers can match on
                // the text. Any other failure is logged and rethrown.
                if (ex.Message.Equals($"Sucursal no encontrada"))
                {
                    MyLogger.logger.Error($"Informar Config Sucursal no encontrada " + ex.Message);
                    throw new Exception(ex.Message);
                }
                else
                {
                    MyLogger.logger.Error($"Error inesperado Verificar Config " + ex.Message);
                    throw ex;
                }
            }
            return res;
        }

        /// <summary>
        /// Convenience overload that discards errores and keeps only the boolean result.
        /// </summary>
        public bool Publicar(EGruposConfigERP grupo, int sucurs)
        {
            string errores = "";
            return Publicar(grupo, sucurs, ref errores);
        }
        /// <summary>
        /// Publishes one whole group as a single POST to base + CUIT + "/" + sucurs. It returns
        /// true when the portal answers with any non-empty text. Every failure, including an empty
        /// group, is logged, copied into errores and reported as false; nothing is thrown.
        /// </summary>
        public bool Publicar(EGruposConfigERP grupo, int sucurs, ref string errores)
        {
            bool res = false;
            // errores is cleared first. An empty errores after the call means no exception was
            // caught, although res can still be false when the portal answered with empty text.
            errores = "";
            try
            {
                object envio = ObtenerJsonGrupoConfig(grupo);
                JToken response = null;

                // A null payload means the group produced no tables. Throwing here routes that
                // case through the same catch as any other failure.
                if (envio == null) { throw new Exception("Config erp vacia."); }

                // Unlike ConsultarConfigPortal, the group number is not in the path; it travels in
                // the body's grupo field.
                response = Comunes.FuncionesHTTP.HttpPost(UrlAPI + EN.Empresa.CUIT_ + "/" + sucurs.ToString(), envio);

                // Casting to object does not change which ToString runs, so the response's own
                // override supplies the text. A null response throws NullReferenceException here,
                // and the catch turns it into false.
                if (!string.IsNullOrEmpty(((System.Object)response).ToString()))
                {
                    res = true;
                }

            }
            catch (Exception ex)
            {
                // For an empty group valued 2, errores reads "Publicar Config grupo 2-Config erp
                // vacia.", the same text as the log entry.
                MyLogger.logger.Error($"Publicar Config grupo {Comunes.FuncionesComunes.NNInt32(grupo).ToString()}-" + ex.Message);
                errores = $"Publicar Config grupo {Comunes.FuncionesComunes.NNInt32(grupo).ToString()}-" + ex.Message;
            }
            return res;
        }

        /// <summary>
        /// Convenience overload that discards errores and keeps only the boolean result.
        /// </summary>
        public bool Actualizar(EGruposConfigERP grupo, int sucurs)
        {
            string errores = "";
            return Actualizar(grupo, sucurs, ref errores);
        }
        /// <summary>
        /// Builds the group payload and sends it the same way as Publicar; an empty answer from
        /// the portal counts as success.
        /// </summary>
        public bool Actualizar(EGruposConfigERP grupo, int sucurs, ref string errores)
        {
            bool res = false;
            errores = "";
            try
            {
                object envio = ObtenerJsonGrupoConfig(grupo);
                JToken response = null;

                if (envio == null) { throw new Exception("Config erp vacia."); }

                response = Comunes.FuncionesHTTP.HttpPost(UrlAPI + EN.Empresa.CUIT_ + "/" + sucurs.ToString(), envio);
                // Example: a response whose text is "ok" gives false here, while Publicar(grupo,
                // sucurs) returns true for the same answer.
                res = string.IsNullOrEmpty(((System.Object)response).ToString());
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error($"Error Actualizar Config grupo {Comunes.FuncionesComunes.NNInt32(grupo).ToString()}-" + ex.Message);
                // errores is filled only on an exception. An unexpected non-empty answer gives
                // false while leaving errores empty.
                errores = $"Publicar Config grupo {Comunes.FuncionesComunes.NNInt32(grupo).ToString()}-" + ex.Message;
            }
            return res;
        }

        /// <summary>
        /// Convenience overload that discards the error text; it still throws on failure.
        /// </summary>
        public bool ImportarConfigPortal(EGruposConfigERP grupo, int sucurs)
        {
            var errores = "";
            return this.ImportarConfigPortal(grupo, sucurs, ref errores);
        }
        /// <summary>
        /// Downloads one group for branch sucurs and imports every type it contains inside one
        /// database transaction. Either all types are applied, or the first failure rolls back the
        /// ones already done. The method returns true or throws; it never returns false.
        /// </summary>
        public bool ImportarConfigPortal(EGruposConfigERP grupo, int sucurs, ref string errores)
        {
            errores = "";
            bool valor;
            try
            {
                // Each array element must be a JSON object whose registroData.tipo holds the type
                // number and whose json holds that type's rows as JSON text.
                JArray JsonArray = ConsultarConfigPortal(grupo, sucurs);

                // An empty array returns true before any transaction is opened.
                if (JsonArray.Count == 0) { return true; }

                // The transaction spans every Importar call, including the audit USECASE records
                // those calls create.
                EN.DB.InicioTransaccion();
                foreach (JObject row in JsonArray)
                {
                    // The type number is cast straight to the enum. A number with no member still
                    // casts, and Importar then matches no case and returns true for it.
                    ETiposConfigERP tipo = (ETiposConfigERP)(Comunes.FuncionesComunes.NNInt32(row["registroData"]["tipo"]));
                    // Importar returns false only for an empty json value. That case is turned
                    // into an exception carrying its error text, so it rolls back like any other
                    // failure.
                    if (!Importar(tipo, row["json"].ToString(), ref errores))
                    {
                        throw new Exception(errores);
                    }
                }
                valor = true;
                // FinTransaccion is reached only after every element imported without error.
                EN.DB.FinTransaccion();
            }
            catch (Exception ex)
            {
                // Rolls back, logs, then rethrows wrapped with the caught exception as
                // InnerException. errores keeps whatever Importar last wrote into it.
                EN.DB.RollbackTransaccion();
                MyLogger.logger.Error("Error en importar configuración.", ex);
                throw new Exception($"Error en importar configuración", ex);
            }
            return valor;
        }

        /// <summary>
        /// Reports the outcome of an operation to the portal for one group and branch by posting {
        /// resultado, errores } to the #ConsultaConfigInformarPortal route. errores defaults to an
        /// empty string, so a success report can leave it out.
        /// </summary>
        public void Informar(EGruposConfigERP grupo, int sucursal, bool resultado, string errores = "")
        {
            // The URL is built outside the try, so a failure reading the route setting escapes
            // without the "informar" wrapper.
            string url = UrlAPI +
                        CONFIGS.GetConfigValue(EGruposConfigFile.AplicationSettings, "#ConsultaConfigInformarPortal") +
                        EN.Empresa.CUIT_ + "/" + sucursal.ToString() + "/" + Comunes.FuncionesComunes.NNInt32(grupo).ToString();

            var envio = new
            {
                resultado = resultado,
                errores = errores
            };

            try
            {
                // Only a thrown exception signals failure here, and it is logged and rethrown
                // wrapped.
                var response = Comunes.FuncionesHTTP.HttpPost(url, envio);
                var valor = Comunes.FuncionesComunes.NNBoolean(response);
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error("Error al informar a portal.", ex);
                throw new Exception($"Error al informar a portal.", ex);
            }
        }

        /// <summary>
        /// Hashes the same payload that Publicar(grupo, sucurs) posts, serialized with Json.NET,
        /// and returns the text from GetMd5HashNew. Any change in a type's rows, columns or their
        /// order changes the result. On any error it logs and returns an empty string instead of
        /// throwing.
        /// </summary>
        public string GenerarMD5(EGruposConfigERP grupo)
        {
            string md5 = "";
            try
            {
                object envio = ObtenerJsonGrupoConfig(grupo);

                // For a group with no tables the payload is null and SerializeObject yields the
                // text "null", so a hash is still computed for that text.
                string envioString = Newtonsoft.Json.JsonConvert.SerializeObject(envio);

                // A new MD5 instance is created for each call and disposed by the using block once
                // the hash is taken.
                using (var md5Hash = System.Security.Cryptography.MD5.Create())
                {
                    md5 = Comunes.FuncionesComunes.GetMd5HashNew(md5Hash, envioString);
                }
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error("Error al generar MD5", ex);
            }
            return md5;
        }

        #region Método privados

        /// <summary>
        /// Fetches the type catalog from the #ConsultaTiposConfig route as a DataTable, which
        /// DtTiposConfig caches. The grouped ConsultarConfigSistema depends on its grupo,
        /// nombreGrupo and nombre columns.
        /// </summary>
        private DataTable ConsultarTiposConfigPortal()
        {
            DataTable dtResultado;
            try
            {
                var respuesta = Comunes.FuncionesHTTP.HttpGet(UrlAPI + CONFIGS.GetConfigValue(EGruposConfigFile.AplicationSettings, "#ConsultaTiposConfig"), null);
                dtResultado = Comunes.FuncionesHTTP.JsonToDataTable(respuesta);

            }
            catch (Exception ex)
            {
                MyLogger.logger.Error($"Error al buscar el tipo de configuración", ex);
                // The failure is logged and rethrown with the caught exception as InnerException;
                // the message does not name the URL.
                throw new Exception($"Error al buscar el tipo de configuración", ex);
            }
            return dtResultado;
        }

        /// <summary>
        /// Builds the payload for one group as { grupo, nombre, registros }, where registros holds
        /// one { tipo, nombre, json } entry per type table. It returns null when the group's
        /// DataSet has no tables, and the callers turn that into a "Config erp vacia." error.
        /// </summary>
        private object ObtenerJsonGrupoConfig(EGruposConfigERP grupo)
        {
            object json = null;
            List<object> config = new List<object>();
            try
            {
                //aca armo el json para eviar
                DataSet ds = ConsultarConfigSistema(grupo);
                // The catalog's nombreGrupo is replaced by the enum member name, which is also
                // what the payload's nombre carries.
                ds.DataSetName = grupo.ToString();
                if (ds != null && ds.Tables.Count > 0)
                {
                    foreach (DataTable dt in ds.Tables)
                    {
                        //La tabla viene nombrada de esta forma por lo que hay que recotarla.
                        int tipo = Comunes.FuncionesComunes.NNInt32(dt.TableName.Split('-')[0]);
                        // Split takes the second segment only. For "1-Comprobantes" the type
                        // is read from "1" via NNInt32, and the name becomes "Comprobantes".
                        string tipoNombre = Comunes.FuncionesComunes.NNString(dt.TableName.Split('-')[1]);

                        // json is the ToString of DataTableToJson's result, so each type's rows
                        // reach the portal as a text field inside the entry.
                        config.Add(new
                        {
                            tipo = tipo,
                            nombre = tipoNombre,
                            json = Comunes.FuncionesHTTP.DataTableToJson(dt).ToString()
                        });
                    }
                    // Example: for a group holding Comprobantes and Talonarios, registros has two
                    // entries, in the order Select returned the catalog rows, and grupo carries
                    // the enum's integer.
                    json = new
                    {
                        grupo = Comunes.FuncionesComunes.NNInt32(grupo),
                        nombre = grupo.ToString(),
                        registros = config
                    };
                }

            }
            catch (Exception ex)
            {
                MyLogger.logger.Error($"Error al consultar prev de config erp grupo {Comunes.FuncionesComunes.NNInt32(grupo).ToString()}", ex);
                // Any failure while building the group's tables is logged and rethrown with the
                // group number, keeping the caught exception as InnerException.
                throw new Exception($"Error al consultar prev de config erp grupo {Comunes.FuncionesComunes.NNInt32(grupo).ToString()}", ex);
            }
            return json;
        }

        #endregion
    }
}
