/*
 * Stores and reads export definitions: an EXPORTACIONES row whose NUMERO is referenced by input
 * parameters in ENTRADAEXPORTACIONES and files in DETEXPORTACIONES (through NUMEXP), and each
 * file's output fields in SALIDAEXPORTACIONES (through NUMDET). The Consultar methods build
 * SELECTs from these tables. Deleting, importing and saving a file each run between
 * InicioTransaccion and FinTransaccion, and report any failure as false after RollbackTransaccion.
 * ConsultarDatos runs every file's stored query with parameters merged from the caller and the
 * input rows, and fills derived _EVAL_ columns through an Evaluator whose GetVariable callback
 * reads the row held in currentRow. ValidarSQLArchivo and ValidarSalidasArchivo check a file's
 * query and its fixed-width layout before it is saved.
 */
using System;
using System.Collections.Generic;
using Comunes;
using System.Data;

namespace SylaVel
{
    /// <summary>
    /// Each instance keeps one Evaluator hooked to its own GetVariable handler, plus the row being
    /// evaluated, so formula evaluation inside ConsultarDatos depends on this object's state.
    /// </summary>
    public class BEExportaciones
    {
        public Entorno EN;

        /// <summary>
        /// The setter moves the GetVariable subscription from the old evaluator to the new one, so
        /// a replaced evaluator no longer calls back into this object and the handler is never
        /// attached twice to the same instance.
        /// </summary>
        private Evaluator Evaluador
        {
            get { return _Evaluador; }
            set
            {
                if (_Evaluador != null)
                {
                    _Evaluador.GetVariable -= new Evaluator.GetVariableEventHandler(Evaluador_GetVariable);
                }

                _Evaluador = value;

                if (value != null)
                {
                    _Evaluador.GetVariable += new Evaluator.GetVariableEventHandler(Evaluador_GetVariable);
                }
            }
        }
        private Evaluator _Evaluador;

        /// <summary>
        /// The row whose columns answer formula variables; ConsultarDatos sets it before each
        /// EvalDouble call and Evaluador_GetVariable reads it.
        /// </summary>
        private DataRow currentRow;

        /// <summary>
        /// Assigning the property, not the field, is what subscribes Evaluador_GetVariable to the
        /// new evaluator.
        /// </summary>
        public BEExportaciones(Entorno valEN)
        {
            Evaluador = new Evaluator();
            EN = valEN;
        }

        /// <summary>
        /// Returns every export ordered by NUMERO.
        /// </summary>
        public DataTable ConsultarExportaciones()
        {
            try
            {
                string AppQuery = "Select*From EXPORTACIONES Order By NUMERO";
                return EN.Query(AppQuery);
            }
            catch (Exception ex)
            {
                // The rethrown exception carries the declaring type's full name as its message and
                // keeps the original as inner exception.
                throw new Exception(Convert.ToString(System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.FullName), ex);
            }
        }

        /// <summary>
        /// Runs the stored SQL of the file numbered NumDetExp, with cp loaded as command
        /// parameters.
        /// </summary>
        public DataTable ConsultarQueryExportacion(Dictionary<string, object> cp, int NumDetExp)
        {
            try
            {
                string AppQuery = null;

                DETEXPORTACIONES Detalle = new DETEXPORTACIONES(EN);
                Detalle.NUMERO_ = NumDetExp;

                // Validar on the detail object decides whether SQL_ is usable; when it returns
                // false the method returns null instead of querying.
                if (Detalle.Validar())
                {
                    AppQuery = Detalle.SQL_;
                    // Parameters are imported just before the query so the statement in SQL_ can
                    // refer to the keys of cp.
                    EN.DB.ImportParameters(cp);
                    return EN.Query(AppQuery);
                }
                else
                {
                    return null;
                }
            }
            catch (Exception ex)
            {
                // This rethrow carries only the declaring type's full name as its message.
                throw new Exception(Convert.ToString(System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.FullName));
            }
        }

        /// <summary>
        /// Returns the input parameter rows of one export, or null if the query fails.
        /// </summary>
        public DataTable ConsultarEntradas(int pExportacion)
        {
            try
            {
                string AppQuery = "Select*From ENTRADAEXPORTACIONES Where NUMEXP=" + pExportacion.ToString() + " Order By NUMERO";

                return EN.Query(AppQuery);
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Builds one DataTable per file of export id, named after the file's NOMBRE, with each
        /// _EVAL_ formula column given a computed decimal twin; any failure outside the per-cell
        /// evaluation becomes one generic exception.
        /// </summary>
        public DataSet ConsultarDatos(int id, Dictionary<string, object> cp = null)
        {
            DataSet dataSet = new DataSet();

            // A null cp is replaced by an empty dictionary so the merge below can always add
            // defaults.
            if (cp == null)
                cp = new Dictionary<string, object>();

            try
            {
                // A null or empty result just leaves cp as the caller passed it.
                DataTable dtEntradas = ConsultarEntradasExportacion(id);
                if (dtEntradas != null && dtEntradas.Rows.Count > 0)
                {
                    foreach (DataRow entrada in dtEntradas.Rows)
                    {
                        string Campo = FuncionesComunes.NNString(entrada["PARAMETRO"]);
                        string Valor = FuncionesComunes.NNString(entrada["VALOR"]);
                        // For entries of TIPO 60 the value becomes "True" only when it reads
                        // "true" in any case; for example "TRUE" gives "True" and "1" or an empty
                        // value gives "False".
                        if (FuncionesComunes.NNInt32(entrada["TIPO"]) == 60)
                        {
                            Valor = Valor.ToLower() == "true" || Valor == "True" ? "True" : "False";
                        }

                        // A key already in cp keeps the caller's value, so caller parameters
                        // override entry defaults, and among duplicate entries the first one wins.
                        if (!cp.ContainsKey(Campo))
                        {
                            cp.Add(Campo, Valor);
                        }
                    }
                }

                // The export number is bound as a parameter here, while the per-file queries below
                // get cp instead.
                string QueryDetalle = "Select*From DETEXPORTACIONES Where NUMEXP=@pIdTabla Order By NUMERO";
                EN.DB.AddParameter(Constantes.gsPrefijoParametros + "pIdTabla", id);
                DataTable dtDetalle = EN.Query(QueryDetalle);
                // Clearing first keeps pIdTabla out of the per-file queries, which then see
                // exactly the keys of cp.
                EN.DB.ClearAllParameters();
                EN.DB.ImportParameters(cp);

                // Every file's CONSULTA runs with the same parameter set imported above.
                foreach (DataRow detalle in dtDetalle.Rows)
                {
                    // The CONSULTA text is run as SQL exactly as stored.
                    DataTable dtExportacion = EN.Query(FuncionesComunes.NNString(detalle["CONSULTA"]));
                    dtExportacion.TableName = FuncionesComunes.NNString(detalle["NOMBRE"]);

                    // The column count is read once, so the EVAL columns added inside the loop are
                    // not visited again.
                    int iColumns = dtExportacion.Columns.Count;
                    for (int j = 0; j < iColumns; j++)
                    {
                        // Only columns whose names start with _EVAL_ are treated as holding
                        // formula text.
                        if (dtExportacion.Columns[j].ColumnName.StartsWith("_EVAL_"))
                        {
                            string ColumnName = dtExportacion.Columns[j].ColumnName;

                            // A fresh evaluator is made for each formula column; the setter moves
                            // the GetVariable hook to it.
                            Evaluador = new Evaluator();

                            // Every "_EVAL_" in the name becomes "EVAL ", so "_EVAL_TOTAL" yields
                            // a new column named "EVAL TOTAL".
                            string NewColumnName = ColumnName.Replace("_EVAL_", "EVAL ");

                            DataColumn dc = new DataColumn(NewColumnName);
                            // The computed column is decimal, whatever type the formula column
                            // has.
                            dc.DataType = Type.GetType("System.Decimal");
                            dtExportacion.Columns.Add(dc);

                            foreach (DataRow row in dtExportacion.Rows)
                            {
                                // Set before evaluating so the GetVariable callback resolves
                                // variable names against this same row.
                                currentRow = row;
                                try
                                {
                                    string Formula = FuncionesComunes.NNString(row[ColumnName]);
                                    // The row's formula text is evaluated and rounded to 4
                                    // decimals; for example a result of 2.345678 is stored as
                                    // 2.3457.
                                    row[NewColumnName] = Math.Round(Evaluador.EvalDouble(ref Formula), 4);
                                }
                                catch (Exception)
                                {
                                    // A formula that fails to evaluate stores 0 for that row only;
                                    // the other rows and columns go on.
                                    row[NewColumnName] = 0;
                                }
                            }
                        }
                    }

                    // Two files with the same NOMBRE would make Tables.Add throw, which ends in
                    // the generic exception below.
                    dataSet.Tables.Add(dtExportacion);
                }
            }
            catch (Exception ex)
            {
                // The thrown message is fixed and the original exception is not attached.
                throw new Exception("Error al consultar las definiciones de datos y sus datos.");
            }

            return dataSet;
        }

        /// <summary>
        /// Runs the same query as ConsultarEntradas; ConsultarDatos uses this one.
        /// </summary>
        public DataTable ConsultarEntradasExportacion(int pExporation)
        {
            try
            {
                string AppQuery = "Select*From ENTRADAEXPORTACIONES Where NUMEXP=" + pExporation.ToString() + " Order By NUMERO";

                return EN.Query(AppQuery);
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Returns the files of one export ordered by NUMERO, or null if the query fails.
        /// </summary>
        public DataTable ConsultarArchivos(int piExporation)
        {
            try
            {
                string AppQuery = "Select*From DETEXPORTACIONES Where NUMEXP=" + piExporation.ToString() + " Order By NUMERO";
                return EN.Query(AppQuery);
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// The argument is compared to d.NUMEXP, so the result holds the output fields of every
        /// file of that export, each joined to its file's columns.
        /// </summary>
        public DataTable ConsultarSalidas(int piDetExportacion)
        {
            try
            {
                string AppQuery = "Select* From DETEXPORTACIONES d JOIN SALIDAEXPORTACIONES s On d.NUMERO=s.NUMDET Where d.NUMEXP=" +
                    piDetExportacion.ToString() + " Order By d.NUMERO";

                return EN.Query(AppQuery);
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Answers a variable request from the evaluator with the column of that name in
        /// currentRow, converted through NNDecimal.
        /// </summary>
        private void Evaluador_GetVariable(string name, ref object value)
        {
            if (currentRow != null && currentRow[name] != null)
            {
                value = FuncionesComunes.NNDecimal(currentRow[name]);
            }
            else
            {
                // With no current row the variable evaluates as 0.0.
                value = 0.0;
            }
        }

        /// <summary>
        /// Deletes an export with all its files, their outputs and its input parameters in one
        /// transaction; returns false when the export has no number or when any step throws.
        /// </summary>
        public bool EliminarExportacion(EXPORTACIONES poExportacion)
        {
            try
            {
                EN.DB.InicioTransaccion();
                // The progress report is inside the try, so if it throws the transaction is rolled
                // back as well.
                EN.Worker.ReportProgress(0, TipoMensajeProgreso.Iniciando);

                // A NUMERO_ of 0 is treated as an export that was never stored; nothing is deleted
                // and the transaction is rolled back.
                if (poExportacion.NUMERO_ != 0)
                {
                    // If this lookup returns null, the foreach throws and the catch rolls
                    // everything back.
                    DataTable dtArchivos = ConsultarArchivosExportacion(poExportacion.NUMERO_);

                    // Outputs of each file are deleted before the file, and files and entries
                    // before the export, so no row is removed while rows pointing to it by NUMDET
                    // or NUMEXP remain.
                    foreach (DataRow archivo in dtArchivos.Rows)
                    {
                        DETEXPORTACIONES detexpo = new DETEXPORTACIONES(EN);
                        detexpo.NUMERO_ = FuncionesComunes.NNInt32(archivo["NUMERO"]);
                        DataTable dtSalidas = ConsultarSalidaExportacion(detexpo.NUMERO_);
                        foreach (DataRow salida in dtSalidas.Rows)
                        {
                            SALIDAEXPORTACIONES salidaexpo = new SALIDAEXPORTACIONES(EN);
                            salidaexpo.NUMERO_ = FuncionesComunes.NNInt32(salida["NUMERO"]);
                            salidaexpo.Eliminar();
                        }
                        detexpo.Eliminar();
                    }

                    DataTable dtEntradas = ConsultarEntradas(poExportacion.NUMERO_);

                    foreach (DataRow entrada in dtEntradas.Rows)
                    {
                        ENTRADAEXPORTACIONES entradaexpo = new ENTRADAEXPORTACIONES(EN);
                        entradaexpo.NUMERO_ = FuncionesComunes.NNInt32(entrada["NUMERO"]);
                        entradaexpo.Eliminar();
                    }

                    // The export row itself is deleted last, after all rows that point to it.
                    poExportacion.Eliminar();
                }
                else
                {
                    // Rolled back here because the transaction was already opened before the
                    // number was checked.
                    EN.DB.RollbackTransaccion();
                    return false;
                }

                EN.DB.FinTransaccion();
                return true;
            }
            catch (Exception ex)
            {
                // Any exception, including a null lookup result or a failed Eliminar, undoes every
                // delete made so far.
                EN.DB.RollbackTransaccion();
                return false;
            }
        }

        /// <summary>
        /// Copies exports, their entries, files and file outputs from poDs into new records,
        /// remapping the keys; the whole import is one transaction and any failed insert rolls it
        /// all back and returns false.
        /// </summary>
        public bool Importar(DataSet poDs)
        {
            try
            {
                EN.DB.InicioTransaccion();
                EN.Worker.ReportProgress(0, TipoMensajeProgreso.Iniciando);

                // A null DataSet, or one without an EXPORTACIONES table, commits an empty
                // transaction and still returns true.
                if (poDs != null)
                {
                    if (poDs.Tables.Contains("EXPORTACIONES"))
                    {
                        foreach (DataRow exporExt in poDs.Tables["EXPORTACIONES"].Rows)
                        {
                            EXPORTACIONES exporLoc = new EXPORTACIONES(EN);
                            exporLoc.SetProperty(exporExt);
                            // The incoming number is kept to find this export's children in the
                            // other tables before NUMERO_ is cleared for the insert.
                            int iExporCode = exporLoc.NUMERO_;
                            // After Agregar, exporLoc.NUMERO_ is what the child rows below receive
                            // as their NUMEXP_.
                            exporLoc.NUMERO_ = 0;
                            if (exporLoc.Agregar())
                            {
                                if (poDs.Tables.Contains("ENTRADAEXPORTACIONES"))
                                {
                                    foreach (DataRow entradaExt in poDs.Tables["ENTRADAEXPORTACIONES"].Rows)
                                    {
                                        // Children are matched on the old number; for example if
                                        // export 7 is stored as 40, every ENTRADAEXPORTACIONES row
                                        // with NUMEXP 7 is inserted with NUMEXP_ 40.
                                        if (iExporCode == FuncionesComunes.NNInt32(entradaExt["NUMEXP"]))
                                        {
                                            ENTRADAEXPORTACIONES entradaLoc = new ENTRADAEXPORTACIONES(EN);
                                            entradaLoc.SetProperty(entradaExt);
                                            entradaLoc.NUMERO_ = 0;
                                            // Each child table is scanned in full for every
                                            // export, so rows pointing to numbers absent from
                                            // EXPORTACIONES are never imported.
                                            entradaLoc.NUMEXP_ = exporLoc.NUMERO_;
                                            if (!entradaLoc.Agregar())
                                            {
                                                throw new Exception("Error al agregar la entrada.");
                                            }
                                        }

                                    }
                                }

                                if (poDs.Tables.Contains("DETEXPORTACIONES"))
                                {
                                    foreach (DataRow detexpoExt in poDs.Tables["DETEXPORTACIONES"].Rows)
                                    {
                                        if (iExporCode == FuncionesComunes.NNInt32(detexpoExt["NUMEXP"]))
                                        {
                                            DETEXPORTACIONES detexpoLoc = new DETEXPORTACIONES(EN);
                                            detexpoLoc.SetProperty(detexpoExt);
                                            // The old file number links outputs, just as
                                            // iExporCode links entries and files; outputs with
                                            // NUMDET 12 follow file 12 to whatever number its
                                            // insert gets.
                                            int iDetCode = detexpoLoc.NUMERO_;
                                            detexpoLoc.NUMERO_ = 0;
                                            detexpoLoc.NUMEXP_ = exporLoc.NUMERO_;
                                            if (!detexpoLoc.Agregar())
                                            {
                                                throw new Exception("Error al agregar el archivo.");
                                            }

                                            if (poDs.Tables.Contains("SALIDAEXPORTACIONES"))
                                            {
                                                foreach (DataRow salidaExt in poDs.Tables["SALIDAEXPORTACIONES"].Rows)
                                                {
                                                    if (iDetCode == FuncionesComunes.NNInt32(salidaExt["NUMDET"]))
                                                    {
                                                        SALIDAEXPORTACIONES salidaLoc = new SALIDAEXPORTACIONES(EN);
                                                        salidaLoc.SetProperty(salidaExt);
                                                        salidaLoc.NUMERO_ = 0;
                                                        // The output is tied to the new number of the file
                                                        // it belonged to.
                                                        salidaLoc.NUMDET_ = detexpoLoc.NUMERO_;
                                                        if (!salidaLoc.Agregar())
                                                        {
                                                            throw new Exception("Error al agregar la salida.");
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                            else
                            {
                                // Throwing here lands in the catch, which rolls back the exports
                                // already inserted in this call.
                                throw new Exception("Error al agregar la exportación.");
                            }
                        }
                    }
                }
                EN.DB.FinTransaccion();
                return true;
            }
            catch (Exception ex)
            {
                // Errors are not passed on; the caller only sees false.
                EN.DB.RollbackTransaccion();
                return false;
            }
        }

        /// <summary>
        /// Returns the files of one export; EliminarExportacion depends on it.
        /// </summary>
        public DataTable ConsultarArchivosExportacion(int pExporation)
        {
            try
            {
                string AppQuery = "Select*From DETEXPORTACIONES Where NUMEXP=" + pExporation.ToString() + " Order By NUMERO";
                return EN.Query(AppQuery);
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Returns the output fields of one file ordered by NUMERO, or null if the query fails.
        /// </summary>
        public DataTable ConsultarSalidaExportacion(int pDetExporation)
        {
            try
            {
                string AppQuery = "Select*From SALIDAEXPORTACIONES Where NUMDET=" + pDetExporation.ToString() + " Order By NUMERO";
                return EN.Query(AppQuery);
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Same as the overload below with the error text thrown away.
        /// </summary>
        public bool GrabarArchivo(DETEXPORTACIONES archivo, DataTable dtSalidas)
        {
            string strErr = string.Empty;
            return GrabarArchivo(archivo, dtSalidas, ref strErr);
        }

        /// <summary>
        /// Saves one file and replaces its output fields with the rows of dtSalidas in one
        /// transaction; on failure strErr receives the exception message and the method returns
        /// false.
        /// </summary>
        public bool GrabarArchivo(DETEXPORTACIONES archivo, DataTable dtSalidas, ref string strErr)
        {
            try
            {
                EN.DB.InicioTransaccion();
                EN.Worker.ReportProgress(0, TipoMensajeProgreso.Iniciando);

                // A nonzero NUMERO_ marks a stored file, which is updated; 0 makes it a new
                // insert.
                if (archivo.NUMERO_ != 0)
                {
                    if (!archivo.Modificar(string.Empty, ref strErr))
                    {
                        throw new Exception("Error al modificar el archivo: " + strErr);
                    }

                    // Every current output of the file is deleted here, so the rows in dtSalidas
                    // become the full new set rather than being merged.
                    DataTable dtArchivos = ConsultarSalidaExportacion(archivo.NUMERO_);

                    foreach (DataRow salid in dtArchivos.Rows)
                    {
                        SALIDAEXPORTACIONES archivnotiene = new SALIDAEXPORTACIONES(EN);
                        archivnotiene.NUMERO_ = FuncionesComunes.NNInt32(salid["NUMERO"]);
                        archivnotiene.Eliminar();
                    }
                }
                else
                {
                    // Any error text set by Agregar through strErr is added to the exception
                    // message.
                    if (!archivo.Agregar(false, ref strErr))
                    {
                        throw new Exception("Error al agregar las características del archivo: " + strErr);
                    }
                }

                // A null dtSalidas keeps the insert or update of the file but, for a stored file,
                // still leaves it with no outputs.
                if (dtSalidas != null)
                {
                    foreach (DataRow salida in dtSalidas.Rows)
                    {
                        SALIDAEXPORTACIONES salidadeExportacion = new SALIDAEXPORTACIONES(EN);

                        // Outputs take archivo.NUMERO_ as it stands after the insert or update;
                        // the NUMERO column of the incoming rows is not copied.
                        salidadeExportacion.NUMDET_ = archivo.NUMERO_;
                        salidadeExportacion.CAMPO_ = FuncionesComunes.NNString(salida["CAMPO"]);
                        salidadeExportacion.ORDEN_ = FuncionesComunes.NNInt32(salida["ORDEN"]);
                        salidadeExportacion.NOMBRE_ = FuncionesComunes.NNString(salida["NOMBRE"]);
                        salidadeExportacion.TIPO_ = FuncionesComunes.NNString(salida["TIPO"]);
                        salidadeExportacion.DESDE_ = FuncionesComunes.NNInt32(salida["DESDE"]);
                        salidadeExportacion.HASTA_ = FuncionesComunes.NNInt32(salida["HASTA"]);
                        salidadeExportacion.FORMAT_ = FuncionesComunes.NNString(salida["FORMAT"]);

                        salidadeExportacion.Agregar();
                    }
                }

                EN.DB.FinTransaccion();
                return true;
            }
            catch (Exception ex)
            {
                EN.DB.RollbackTransaccion();
                // The message of whichever step failed replaces any text the inner calls left in
                // strErr.
                strErr = ex.Message;
                return false;
            }
        }

        /// <summary>
        /// Deletes one file and its output fields in one transaction; a file with NUMERO_ 0 is
        /// rolled back and reported as false.
        /// </summary>
        public bool EliminarArchivo(DETEXPORTACIONES archivo)
        {
            try
            {
                EN.DB.InicioTransaccion();
                EN.Worker.ReportProgress(0, TipoMensajeProgreso.Iniciando);

                // Outputs are removed before the file that they point to by NUMDET.
                if (archivo.NUMERO_ != 0)
                {
                    DataTable dtSalidas = ConsultarSalidaExportacion(archivo.NUMERO_);
                    foreach (DataRow salida in dtSalidas.Rows)
                    {
                        SALIDAEXPORTACIONES detexpo = new SALIDAEXPORTACIONES(EN);
                        detexpo.NUMERO_ = FuncionesComunes.NNInt32(salida["NUMERO"]);
                        detexpo.Eliminar();
                    }

                    archivo.Eliminar();
                }
                else
                {
                    EN.DB.RollbackTransaccion();
                    return false;
                }

                EN.DB.FinTransaccion();
                return true;
            }
            catch (Exception ex)
            {
                EN.DB.RollbackTransaccion();
                return false;
            }
        }

        /// <summary>
        /// Checks that every @ parameter in SQL is one of the entry PARAMETRO names, runs the
        /// query, and rebuilds dtSalidas with one output row per result column; returns false with
        /// strErr for a known problem and throws when parsing or running fails.
        /// </summary>
        public bool ValidarSQLArchivo(string SQL, DataTable dtEntradas, ref DataTable dtSalidas, ref string strErr)
        {
            // An empty statement returns false without setting strErr.
            if (string.IsNullOrEmpty(SQL))
            {
                return false;
            }

            // Splitting on "@" makes every piece after the first begin with a parameter name; the
            // first piece is text before any parameter and is skipped through the i counter.
            string[] ParamsSQL = SQL.Split(new string[] { "@" }, StringSplitOptions.RemoveEmptyEntries);
            List<string> ConsParams = new List<string>();
            int i = 0;

            // Each delimiter found cuts the piece at its first occurrence, in this order.
            string[] sItems = new string[] { " ", "\n", "\r", ",", ")", "," };

            try
            {
                foreach (string CadSQL in ParamsSQL)
                {
                    string dato = CadSQL;
                    // For "Where A=@pDesde And B=@pHasta)" the pieces "pDesde And B=" and
                    // "pHasta)" are cut to "pDesde" at the space and "pHasta" at the ")".
                    if (i > 0)
                    {
                        dato = dato.Trim();
                        foreach (string items in sItems)
                        {
                            if (dato.Contains(items))
                            {
                                dato = dato.Substring(0, dato.IndexOf(items));
                            }

                        }

                        // One trailing character that is not a letter or digit is dropped, so
                        // "pX;" becomes "pX"; a piece cut down to nothing makes Substring throw,
                        // which ends in the syntax exception.
                        if (!Char.IsLetterOrDigit(Char.Parse(dato.Substring(dato.Length - 1, 1))))
                        {
                            dato = dato.Substring(0, dato.Length - 1);
                        }
                        ConsParams.Add(dato);
                    }

                    i++;
                }

                // cp collects every entry parameter with a null value and is passed to the test
                // query.
                Dictionary<string, object> cp = new Dictionary<string, object>();
                if ((dtEntradas != null && dtEntradas.Rows.Count > 0) && ConsParams.Count > 0)
                {
                    foreach (string param in ConsParams)
                    {
                        bool Valido = false;
                        foreach (DataRow entrada in dtEntradas.Rows)
                        {
                            // Duplicate PARAMETRO values are added once.
                            if (!cp.ContainsKey(FuncionesComunes.NNString(entrada["PARAMETRO"])))
                            {
                                cp.Add(FuncionesComunes.NNString(entrada["PARAMETRO"]), null);
                            }

                            // Names match ignoring case and surrounding spaces.
                            if (FuncionesComunes.NNString(entrada["PARAMETRO"]).ToLower().Trim() == param.ToLower().Trim())
                            {
                                Valido = true;
                            }
                        }

                        if (!Valido)
                        {
                            strErr = "Un parametro en la consulta no existe como parametro en las entradas.";
                            return false;
                        }
                    }
                }
                else
                {
                    // Parameters in the query but no entries to define them are rejected; with no
                    // parameters at all, the query runs with an empty cp.
                    if (ConsParams.Count > 0)
                    {
                        strErr = "Un parametro en la consulta no existe como parametro en las entradas.";
                        return false;
                    }
                }

                // Only the columns of this result are used; its rows are ignored.
                DataTable PreSalidas = EN.Query(SQL, cp);

                if (PreSalidas != null && PreSalidas.Columns.Count > 0)
                {
                    // dtSalidas is replaced outright, so any rows it held before this call are
                    // discarded.
                    dtSalidas = new DataTable();
                    dtSalidas.Columns.Add("NUMERO");
                    dtSalidas.Columns.Add("NUMDET");
                    dtSalidas.Columns.Add("CAMPO");
                    dtSalidas.Columns.Add("ORDEN", Type.GetType("System.Int32"));
                    dtSalidas.Columns.Add("NOMBRE");
                    dtSalidas.Columns.Add("TIPO");
                    dtSalidas.Columns.Add("DESDE", Type.GetType("System.Int32"));
                    dtSalidas.Columns.Add("HASTA");
                    dtSalidas.Columns.Add("FORMAT");
                    // CAMPO is the key so each result column name gets only one output row.
                    DataColumn[] PrimaryCols = new DataColumn[1];
                    PrimaryCols[0] = dtSalidas.Columns["CAMPO"];
                    dtSalidas.PrimaryKey = PrimaryCols;

                    int iOrden = 0;
                    foreach (DataColumn columna in PreSalidas.Columns)
                    {
                        iOrden++;
                        // TIPO stores the .NET type name of the column, such as "System.Int32";
                        // DESDE and HASTA start at 0 and FORMAT empty.
                        string Tipo = columna.DataType.ToString();
                        string Campo = columna.ColumnName;
                        // ORDEN counts result columns from 1; a name already present, which the
                        // default case-insensitive key match can find, only has its ORDEN moved to
                        // the later position.
                        if (!dtSalidas.Rows.Contains(Campo))
                        {
                            dtSalidas.Rows.Add(0, 0, Campo, iOrden, Campo, Tipo, 0, 0, string.Empty);
                        }
                        else
                        {
                            dtSalidas.Rows.Find(Campo)["ORDEN"] = iOrden;
                        }
                    }
                }
                else
                {
                    // A null result or one with no columns is reported as bad syntax without
                    // throwing.
                    strErr = "La Sintaxis de la consulta es incorrecta.";
                    return false;
                }
            }
            catch (Exception ex)
            {
                throw new Exception("La Sintaxis de la consulta es incorrecta.", ex);
            }

            return true;
        }

        /// <summary>
        /// Same as the overload below with the error text thrown away.
        /// </summary>
        public bool ValidarSalidasArchivo(TiposDeArchivo Tipo, DataTable dtSalidas)
        {
            string strErr = string.Empty;
            return ValidarSalidasArchivo(Tipo, dtSalidas, ref strErr);
        }

        /// <summary>
        /// For fixed-width text files, checks that the output fields cover positions 1 onward with
        /// no gaps or overlaps; every other file type, and a null table, pass.
        /// </summary>
        public bool ValidarSalidasArchivo(TiposDeArchivo Tipo, DataTable dtSalidas, ref string strErr)
        {
            strErr = string.Empty;
            try
            {
                if (Tipo == TiposDeArchivo.TxtAnchoFijo)
                {
                    if (dtSalidas != null)
                    {
                        // Sorting the default view changes the table's own DefaultView, so
                        // anything bound to it sees the DESDE order afterwards.
                        dtSalidas.DefaultView.Sort = "DESDE";
                        // Starting at 0 means the first field in DESDE order must begin at
                        // position 1.
                        int iHasta = 0;
                        foreach (DataRowView salida in dtSalidas.DefaultView)
                        {
                            if (FuncionesComunes.NNInt32(salida["DESDE"]) <= 0 || FuncionesComunes.NNInt32(salida["HASTA"]) <= 0)
                            {
                                strErr = "El Campo " + FuncionesComunes.NNString(salida["ORDEN"]) + " debe ser mayor que 0";
                                return false;
                            }
                            else
                            {
                                if (FuncionesComunes.NNInt32(salida["DESDE"]) > FuncionesComunes.NNInt32(salida["HASTA"]))
                                {
                                    strErr = "El Campo " + FuncionesComunes.NNString(salida["ORDEN"]) + " el Desde debe ser menor o igual al Hasta";
                                    return false;
                                }
                                else
                                {
                                    // Each field must start right after the previous one ends:
                                    // fields 1–5, 6–10 and 11–11 pass, while 1–5 then 7–10 fails
                                    // on the second with expected start 6.
                                    if ((iHasta + 1) == FuncionesComunes.NNInt32(salida["DESDE"]))
                                    {
                                        iHasta = FuncionesComunes.NNInt32(salida["HASTA"]);
                                    }
                                    else
                                    {
                                        strErr = "El Campo " + FuncionesComunes.NNString(salida["ORDEN"]) + " el Desde debe ser inmediatamente consecutivo al Hasta del campo previo.";
                                        return false;
                                    }
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Error al validar las Salidas", ex);
            }

            // Reached when every field passed or when the file type needs no layout check.
            return true;
        }
    }
}
