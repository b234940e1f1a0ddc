/*
 * Copies a database's structure and, unless SinDatos is set, its data from a source Entorno to a
 * destination, reporting progress as text through events. MigrarBase reads the source schema into
 * a DataSet and replays it as DDL in a fixed order: tables, then columns with primary keys and
 * data, then foreign keys, unique keys, indexes, generators, fixed statements, views, procedures,
 * exceptions and triggers. MigrarBasePorBloque takes the same path up to generators, copies rows
 * in parameterized batches, and ends by creating sequences set to the source values. Seven large
 * tables copy on background tasks with their own connections; all other work runs inline.
 */
using System;
using System.Linq;
using System.Data;
using System.Collections.Generic;
using System.Globalization;
using System.Threading.Tasks;
using Comunes;

namespace SylaVel
{
    /// <summary>
    /// The class keeps no state besides its events, so a migration's progress lives in locals of
    /// the running method. The copy helpers raise events from inside Task.Run for the large tables,
    /// so those events fire on thread-pool threads rather than on the caller's thread, and handlers
    /// that update a user interface must switch threads themselves.
    /// </summary>
    public class MigracionPGHelper
    {
        /// <summary>
        /// msg is the text line to show. tot and avance are a total and a current 1-based position
        /// for a progress display, and calls that only log a line pass 0 for both. Example: while
        /// creating tables, the fourth TABLES row out of 40 is reported with tot 40 and avance 4.
        /// </summary>
        public delegate void EstructuraOutputEventHandler(string msg, int tot, int avance);

        /// <summary>
        /// Fixed statements that MigrarBase runs on the destination in array order, after the
        /// generators and before the views. The first one that fails aborts the whole run, with its
        /// text in the exception message; MigrarBasePorBloque does not run them.
        /// </summary>
        private static readonly string[] SentenciasFinales = new string[]
        {
            "<SENTENCIA_FINAL_1>",
            "<SENTENCIA_FINAL_2>",
            "<SENTENCIA_FINAL_3>",
            "<SENTENCIA_FINAL_4>",
            "<SENTENCIA_FINAL_5>"
        };

        /// <summary>
        /// Evento del agregado de la base 
        /// </summary>
        public event EstructuraOutputEventHandler EstructuraOutput;
        /// <summary>
        /// Each of these seven events carries the progress of one large table (ASIENTOS,
        /// DETASIENTOS, MOVCONTABLES, DETMOVCONTABLES, __LOGS, MOVNOCONTABLES, DETMOVNOCONART),
        /// which may be copying on its own task, so a listener can show each one apart from
        /// EstructuraOutput. Every other table reports its copy progress on EstructuraOutput.
        /// </summary>
        public event EstructuraOutputEventHandler EstructuraOutput_ASIENTOS;
        public event EstructuraOutputEventHandler EstructuraOutput_DETASIENTOS;
        public event EstructuraOutputEventHandler EstructuraOutput_MOVCONTABLES;
        public event EstructuraOutputEventHandler EstructuraOutput_DETMOVCONTABLES;
        public event EstructuraOutputEventHandler EstructuraOutput_LOGS;
        public event EstructuraOutputEventHandler EstructuraOutput_MOVNOCONTABLES;
        public event EstructuraOutputEventHandler EstructuraOutput_DETMOVNOCONART;

        /// <summary>
        /// With SinDatos true only the structure is built: the data copy and the wait for
        /// background tasks are skipped. The method returns "OK" when every step finishes; any
        /// exception, including a cancel or a step abort, is caught, reported and returned as
        /// "ERROR GENERAL: " plus its message. Failures of foreign keys, unique keys, indexes,
        /// generators and default UPDATEs are only reported; failures of tables, columns, primary
        /// keys, data, fixed statements, views, procedures, exceptions and triggers abort. Objects
        /// created before an abort stay on the destination.
        /// </summary>
        public string MigrarBase(Entorno ENOri, Entorno ENDes, bool SinDatos = false)
        {
            string hr = string.Empty;

            try
            {
                // The steps below index this DataSet by the names TABLES, COLUMNS, CONTROL,
                // INDICES, GENERATORS, VIEWS, VIEW_COLUMNS, PROCEDURES, PROCEDURE_PARAMETERS,
                // EXCEPTIONS and TRIGGERS. DataSet.Tables returns null for a missing name, so the
                // step that uses it throws and the run ends in the catch with that message.
                DataSet dsOri = ENOri.DB.GetSchemaXML();

                if (dsOri == null || dsOri.Tables.Count == 0)
                    throw new Exception("No se puede acceder a la estructura de base.");

                // The cancel flag is cleared before any work, so a cancel left from an earlier run
                // doesn't stop this one at its first check; the finally block clears it again at
                // the end.
                ENOri.DB.CancelarHilo = false;
                // Only the destination is connected here; the source Entorno is used with whatever
                // connection state the caller gave it.
                ENDes.Conectar();

                // i counts progress within the current step and is reset before each step. taskIndex is
                // the next free slot in the tasks array.
                var i = 0;
                var taskIndex = 0;
                string SQL = null;

                string rta = string.Empty;

                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - INICIO MIGRACION", 0, 0);

                i = 0;
                // One CREATE TABLE is issued for each TABLES row whose upper-cased name has no
                // "$". The table body is the text TypeDDLFB4 returns for the row's DOMAIN_NAME,
                // with "TABLES" passed as the table argument so the TEXT branches there can apply.
                // Skipped rows still advance i, so the progress position counts every row.
                foreach (DataRow dr in dsOri.Tables["TABLES"].Rows)
                {
                    i = i + 1;
                    var tname_Ori = dr["TABLE_NAME"].ToString().ToUpper();

                    if (!tname_Ori.Contains("$"))
                    {
                        string dname_Ori = FuncionesComunes.NNString(dr["DOMAIN_NAME"]).ToUpper();
                        string fieldScale_ori = FuncionesComunes.NNString(dr["FIELD_SCALE"]);
                        string fieldPrecision_ori = FuncionesComunes.NNString(dr["FIELD_PRECISION"]);
                        string fieldsubType_ori = FuncionesComunes.NNString(dr["FIELD_SUB_TYPE"]);

                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - END Write Table " + tname_Ori, dsOri.Tables["TABLES"].Rows.Count, i);
                        // Primero crea la tabla:
                        if (tname_Ori != "RDB$DATABASE") 
                        {
                            // In this call TypeDDLFB4 receives the sub type in its length slot.
                            // Example: a DOMAIN_NAME of VARYING with sub type 2 gives "CREATE
                            // TABLE T(CHAR(2));" and with sub type 20 gives "VARCHAR(20)"; any
                            // other domain text is placed between the parentheses unchanged.
                            SQL = "CREATE TABLE " + tname_Ori + "(" + TypeDDLFB4("TABLES", tname_Ori, dname_Ori, fieldsubType_ori, fieldScale_ori, fieldPrecision_ori) + ");";
                           
                            // EjecutarQuery returns false on failure and leaves the error text in
                            // rta. A table that can't be created stops the run, since its columns,
                            // keys and data are all added to it in the next steps.
                            if (ENDes.EjecutarQuery(SQL, true, ref rta))
                            {
                                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - END Table " + tname_Ori + " Created", 0, 0);
                            }
                            else
                            {
                                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - END Table " + tname_Ori + " : " + rta, 0, 0);
                                throw new Exception("ERROR CREANDO TALAS.");
                            }
                        }
                    }
                }
                  
                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - END Create Tables", 0, 0);

                // PRIMERO Emparcha LAS COLUMNAS
                var drArray = dsOri.Tables["COLUMNS"].Select("SIMULO_FK = '0'");
                // drList is drArray reordered: rows of the seven large tables first, then all
                // others, each group keeping drArray order. Putting the large tables first means
                // their background copies are started before the inline copies of the remaining
                // tables.
                List<DataRow> drList = new List<DataRow>();

                // Primero las tablas grandes
                foreach (DataRow drCols in drArray)
                {
                    string dname = drCols["DOMAIN_NAME"].ToString().ToUpper();

                    switch (dname)
                    {
                        case "ASIENTOS":
                        case "DETASIENTOS":
                        case "MOVCONTABLES":
                        case "DETMOVCONTABLES":
                        case "__LOGS":
                        case "MOVNOCONTABLES":
                        case "DETMOVNOCONART":
                            drList.Add(drCols);
                            break;
                    }
                }

                // Luego el resto
                foreach (DataRow drCols in drArray)
                {
                    string dname = drCols["DOMAIN_NAME"].ToString().ToUpper();

                    switch (dname)
                    {
                        case "ASIENTOS":
                        case "DETASIENTOS":
                        case "MOVCONTABLES":
                        case "DETMOVCONTABLES":
                        case "__LOGS":
                        case "MOVNOCONTABLES":
                        case "DETMOVNOCONART":
                            break;
                        default:
                            drList.Add(drCols);
                            break;
                    }
                }

                i = 0;
                // One slot per large-table name in the switch below. Slots that are never filled
                // stay null and are filtered out before waiting and skipped when results are read.
                var tasks = new Task<string>[7];

                // For each entry the loop adds all of the table's columns in one ALTER TABLE, runs
                // the default UPDATEs, adds the primary key, and then copies the data unless
                // SinDatos is set. The key is added before the copy, so rows are inserted into a
                // table that already has it.
                foreach (DataRow drCols in drList)
                {
                    Entorno EntOrigen;
                    Entorno EntNuevo;
                    // Set when any column of this table has a source starting with TEMP$DOM_; it
                    // selects the row-by-row copy PasaTablaAFB4 instead of the block copy. It is
                    // declared inside the loop, so it starts false for each entry.
                    bool bPasaDominios = false;

                    i = i + 1;
                    string tname_Ori = drCols["DOMAIN_NAME"].ToString().ToUpper();

                    EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write COLUMNS of " + tname_Ori + " Table", drArray.Length, i);

                    // The cancel flag is checked once per entry, before any DDL for that table, so
                    // a cancel takes effect between tables. Copies already started on background
                    // tasks are not stopped by this check.
                    if (ENOri.DB.CancelarHilo)
                        throw new Exception("PROCESO CANCELADO POR EL USUARIO");

                    // Holds one UPDATE per column that has a DEFAULT value. They run only after
                    // the ALTER TABLE for the table succeeds, and each one that fails is reported
                    // between dashed rules without stopping the run.
                    List<string> lsTemporales = new List<string>();

                    // Crea los campos 
                    SQL = "ALTER TABLE " + tname_Ori + " ADD ";

                    // The upper-cased table name is quoted directly into the DataTable.Select
                    // filter, so this picks every COLUMNS row whose DOMAIN_NAME equals it,
                    // including rows with SIMULO_FK other than '0'.
                    foreach (DataRow drTmp in dsOri.Tables["COLUMNS"].Select("DOMAIN_NAME = '" + tname_Ori + "' "))
                    {
                        string cname = drTmp["COLUMN_NAME"].ToString().ToUpper();
                        string cTSource = FuncionesComunes.NNString(drTmp["SOURCE_COLUMN"]).ToUpper();
                        string fieldScale_ori = FuncionesComunes.NNString(drTmp["FIELD_SCALE"]);
                        string fieldPrecision_ori = FuncionesComunes.NNString(drTmp["FIELD_PRECISION"]);
                        string fieldLength_ori = FuncionesComunes.NNString(drTmp["FIELD_LENGTH"]);
                        string cTDefault = FuncionesComunes.NNString(drTmp["SOURCE_DEFAULT"]).ToUpper();
                        string cTNull = FuncionesComunes.NNString(drTmp["NULL_FLAG"]).ToUpper();

                        string cDefault = FuncionesComunes.NNString(drTmp["DEFAULT"]);

                        // Example: column C on table T with DEFAULT 0 adds "UPDATE T SET C=0;". An
                        // empty DEFAULT adds nothing for that column.
                        if (cDefault != string.Empty)
                            lsTemporales.Add("UPDATE " + tname_Ori + " SET " + cname + "=" + cDefault + ";");

                        // Sources starting with TEMP$DOM_ are folded into two types: names
                        // containing _NROCAMPO become TBL$CAMPOS and all others TBL$TDMS. Neither
                        // is matched in TypeDDLFB4, so that text becomes the column type as is.
                        if (cTSource.StartsWith("TEMP$DOM_"))
                        {
                            bPasaDominios = true;

                            if (cTSource.Contains("_NROCAMPO"))
                                cTSource = "TBL$CAMPOS";
                            else
                                cTSource = "TBL$TDMS";
                        }

                        // Both spellings of the user source map to the single type name USUARIOS,
                        // which TypeDDLFB4 also returns unchanged.
                        if (cTSource == "_USUARIO" || cTSource == "USUARIO")
                            cTSource = "USUARIOS";

                        // The resolved source column is the type (DOMAIN_NAME holds the table name
                        // here). NULL_FLAG "1" adds NOT NULL.
                        string coladd_ori = cname + " " + TypeDDLFB4(tname_Ori, cname, cTSource, fieldLength_ori, fieldPrecision_ori, fieldScale_ori) + " " + cTDefault + ((cTNull != "1") ? " " : " NOT NULL");

                        SQL = SQL + coladd_ori + ", ";
                    }

                    // Trim removes the trailing space of the last ", ", and Left then cuts one
                    // more character, the comma. Example: a statement ending in "NOT NULL, " ends
                    // in "NOT NULL" and then gets ";".
                    SQL = FuncionesComunes.Left(SQL.Trim(), FuncionesComunes.Len(SQL.Trim()) - 1);
                    SQL = SQL + ";";

                    // A failed ALTER aborts the run. After a successful one, the default UPDATEs
                    // run one by one, and each error is shown with the ALTER text in front of it
                    // for context.
                    if (ENDes.EjecutarQuery(SQL, true, ref rta))
                    {
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Crea Columns " + tname_Ori + " Created", 0, 0);

                        // Campos temporales
                        foreach (string TempCols in lsTemporales)
                        {
                            if (!ENDes.EjecutarQuery(TempCols, true, ref rta))
                            {
                                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + SQL + " Falta Columns " + TempCols + " : " + rta, 0, 0);
                                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + "-" + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                            }
                        }
                    }
                    else
                    {
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Crea Columns " + tname_Ori + " : " + rta, 0, 0);
                        throw new Exception("ERROR CREANDO TALAS.");
                    }

                    // Clave primaria
                    string pkName = string.Empty;
                    // MakePK returns the key's column text, placed right after PRIMARY KEY, and
                    // may set pkName through ref. An empty result means the table gets no primary
                    // key. A name that doesn't start with PK_ is replaced, so table CTAS gets
                    // PK_CTAS.
                    string s_Pk = ENOri.MakePK(dsOri, tname_Ori, ref pkName);

                    if (!string.IsNullOrEmpty(s_Pk))
                    {
                        if (!pkName.StartsWith("PK_"))
                            pkName = "PK_" + tname_Ori;

                        SQL = "ALTER TABLE " + tname_Ori + " ADD CONSTRAINT " + pkName + " PRIMARY KEY " + s_Pk + ";";

                        if (ENDes.EjecutarQuery(SQL, true, ref rta))
                        {
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - PRIMARY KEY " + tname_Ori + " Created", 0, 0);
                        }
                        else
                        {
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - PRIMARY KEY " + tname_Ori + " : " + rta, 0, 0);
                            throw new Exception("ERROR CREANDO TALAS.");
                        }
                    }

                    // Within this block the seven large tables get fresh Entorno objects with the
                    // same server, base, user, password and port, each connected on its own, so
                    // their copies run on Task.Run without sharing ENOri or ENDes. In this method
                    // both new objects use the SQLServer engine value. Failures of those tasks
                    // surface only after the loop, while every other table copies inline and a
                    // failing one aborts at once.
                    if (!SinDatos)
                    {
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Migrando datos de " + tname_Ori, 0, 0);

                        switch (tname_Ori)
                        {
                            case "ASIENTOS":
                            case "DETASIENTOS":
                            case "MOVCONTABLES":
                            case "DETMOVCONTABLES":
                            case "__LOGS":
                            case "MOVNOCONTABLES":
                            case "DETMOVNOCONART":
                                // EntOrigen, EntNuevo and tname_Ori are declared inside the loop
                                // body, so each lambda below captures the values of its own
                                // iteration; declaring them outside the loop would let a task read
                                // a later table's name or connections.
                                EntOrigen = new Entorno(FuncionesComunes.EMotores.SQLServer) { EntornoUnico = true, Server = ENOri.Server, Base = ENOri.Base, User = ENOri.User, Pass = ENOri.Pass, Port = ENOri.Port };
                                EntOrigen.Conectar();

                                EntNuevo = new Entorno(FuncionesComunes.EMotores.SQLServer) { EntornoUnico = true, Server = ENDes.Server, Base = ENDes.Base, User = ENDes.User, Pass = ENDes.Pass, Port = ENDes.Port };
                                EntNuevo.Conectar();

                                // bPasaDominios sends the copy through PasaTablaAFB4, one
                                // parameterized INSERT per row; otherwise PasaTablaAFB4PorBloque
                                // writes literal INSERTs and runs them in blocks of 250 rows.
                                if (bPasaDominios)
                                    tasks[taskIndex] = Task.Run(() => PasaTablaAFB4(tname_Ori, EntOrigen, EntNuevo));
                                else
                                    tasks[taskIndex] = Task.Run(() => PasaTablaAFB4PorBloque(tname_Ori, EntOrigen, EntNuevo));

                                // taskIndex picks the next task slot. With more than 7 large-table
                                // entries, the slot index would run past the array.
                                taskIndex = taskIndex + 1;
                                break;
                            default:
                                // Other tables are copied inline on the shared connections. Their
                                // result is checked right after the copy.
                                if (bPasaDominios)
                                    rta = PasaTablaAFB4(tname_Ori, ENOri, ENDes);
                                else
                                    rta = PasaTablaAFB4PorBloque(tname_Ori, ENOri, ENDes);
                                // The copy helpers catch their own exceptions and return text
                                // containing "Error:" instead, so this substring test is how a
                                // failed inline copy is detected.
                                if (rta.Contains("Error:"))
                                {
                                    EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - " + rta, 0, 0);
                                    throw new Exception("ERROR CREANDO COLUMNAS:");
                                }
                                break;
                        }
                    }
                }

                // Ahora espero a que terminen los otros hilos
                if (!SinDatos)
                {
                    // Waits for every started task, then reads each Result in slot order. Because
                    // the helpers return error text rather than throw, the tasks finish normally;
                    // the first result containing "Error:" aborts the run, and the results read
                    // before it are shown as summaries.
                    Task.WaitAll(tasks.Where(t => t != null).ToArray());

                    foreach (Task<string> tsk in tasks)
                    {
                        if (tsk == null)
                            continue;

                        rta = tsk.Result;
                        if (rta.Contains("Error:"))
                        {
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - " + rta, 0, 0);
                            throw new Exception("ERROR CREANDO COLUMNAS:");
                        }
                        else
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - " + rta, 0, 0);
                    }
                }

                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - END Write COLUMNS of Temporals Tables", 0, 0);
                
                // Claves foraneas
                // ---------------------------------------------------------------------------
                drArray = dsOri.Tables["CONTROL"].Select("");
                i = 0;

                // Foreign keys are added only after all data is in, so no copy depends on the
                // order in which tables were loaded. Each CONTROL row gives the table, the
                // constraint name and two rule texts: the REFERENCE_TABLE value is appended as the
                // ON DELETE action and ON_REFERENCE as ON UPDATE, each only when non-empty. A
                // failed key is shown with its SQL between dashed rules and the loop goes on.
                foreach (DataRow drControl in drArray)
                {
                    i = i + 1;
                    string tname_Ori = drControl["TABLE_NAME"].ToString().ToUpper();
                    string pcname_Ori = drControl["COLUMN_NAME"].ToString();
                    string RuleOnDelete = drControl["REFERENCE_TABLE"].ToString();
                    string RuleOnUpdate = drControl["ON_REFERENCE"].ToString();

                    EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write CONTROL (cFields) of " + pcname_Ori + " Table", drArray.Length, i);
                    if (ENOri.DB.CancelarHilo)
                        throw new Exception("PROCESO CANCELADO POR EL USUARIO");

                    // obtener el script de la clave (Firebird no admite nombres de mas de 31 caracteres)
                    string s_Fk = ENOri.MakeFK(dsOri, tname_Ori, pcname_Ori);

                    // Names not starting with NEW_ are rebuilt from the table name and the text
                    // before the first ")" of s_Fk. Example: table DET with s_Fk "(ID_A, ID_B)
                    // REFERENCES CAB (ID_A, ID_B)" splits to "(ID_A, ID_B", which becomes
                    // "ID_A_ID_B", giving NEW_DET_ID_A_ID_B.
                    if (!pcname_Ori.StartsWith("NEW_"))
                        pcname_Ori = "NEW_" + tname_Ori + "_" + s_Fk.Split(Convert.ToChar(")"))[0].Replace(", ", "_").Replace("(", "").Replace(")", "").Trim();

                    SQL = "ALTER TABLE " + tname_Ori + " ADD CONSTRAINT " + pcname_Ori + " FOREIGN KEY " + s_Fk + " ";

                    if (RuleOnDelete != "")
                        SQL = SQL + " ON DELETE " + RuleOnDelete;

                    if (RuleOnUpdate != "")
                        SQL = SQL + " ON UPDATE " + RuleOnUpdate;

                    SQL = SQL + ";";

                    if (ENDes.EjecutarQuery(SQL, true, ref rta))
                    {
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Foreing Key " + tname_Ori + " " + pcname_Ori + " Created", 0, 0);
                    }
                    else
                    {
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + SQL + " - Error on TABLE " + tname_Ori + " " + pcname_Ori + " : " + rta, 0, 0);
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + "-" + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                    }
                }

                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write FOREING_KEY", 0, 0);

                //  ------------------------------------------------------
                //  Ahora sigo con las Clave Unica
                //  ------------------------------------------------------
                var UniqueKeys = dsOri.Tables["TABLES"].DefaultView.ToTable(true, new string[] { "UNIQUE_NAME", "TABLE_NAME" });

                // ToTable(true, ...) keeps distinct (UNIQUE_NAME, TABLE_NAME) pairs from the
                // TABLES rows, so a pair repeated over several rows gives one constraint attempt.
                // Tables starting with RDB$ are skipped but still counted in the progress
                // position. MakeUK returns the constraint body and may rename ukName_ori through
                // ref; a failure is reported and the loop continues.
                if (UniqueKeys.Rows.Count > 0)
                {
                    i = 0;
                    foreach (DataRow drUK in UniqueKeys.Rows)
                    {
                        i = i + 1;
                        string ukName_ori = FuncionesComunes.NNString(drUK["UNIQUE_NAME"]);
                        string tname_Ori = FuncionesComunes.NNString(drUK["TABLE_NAME"]);

                        if (tname_Ori.StartsWith("RDB$") == false)
                        {
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write UNIQUE_KEY " + ukName_ori + " Table", UniqueKeys.Rows.Count, i);
                            if (ENOri.DB.CancelarHilo)
                                throw new Exception("PROCESO CANCELADO POR EL USUARIO");

                            string s_Uk = ENOri.MakeUK(dsOri, tname_Ori, ref ukName_ori);

                            SQL = "ALTER TABLE " + tname_Ori + " ADD CONSTRAINT " + ukName_ori + " " + s_Uk + ";";

                            if (ENDes.EjecutarQuery(SQL, true, ref rta))
                            {
                                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - UNIQUE_KEY " + tname_Ori + " " + ukName_ori + " Created", 0, 0);
                            }
                            else
                            {
                                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - UNIQUE_KEY " + tname_Ori + " " + ukName_ori + " : " + rta, 0, 0);
                                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + "-" + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                            }
                        }
                    }
                }

                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write UNIQUE_KEY", 0, 0);

                //  ------------------------------------------------------
                //  Ahora sigo con los INDICES
                //  ------------------------------------------------------
                drArray = dsOri.Tables["INDICES"].Select("");

                i = 0;
                foreach (DataRow drIndices in drArray)
                {
                    i = i + 1;
                    string indice_Ori = drIndices["INDEX_NAME"].ToString();
                    string tname_Ori = drIndices["TABLE_NAME"].ToString();

                    EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write Indices of " + indice_Ori + " Table", drArray.Length, i);

                    // Only index names starting with IDX are created; all others are passed over
                    // but still advance the progress position. MakeIDX returns the text appended
                    // right after the table name and may change the index name through ref.
                    if (indice_Ori.StartsWith("IDX") == true)
                    {
                        if (ENOri.DB.CancelarHilo)
                            throw new Exception("PROCESO CANCELADO POR EL USUARIO");

                        string s_Index = ENOri.MakeIDX(dsOri, tname_Ori, ref indice_Ori);
                        SQL = "CREATE INDEX " + indice_Ori + " ON " + tname_Ori + s_Index + ";";

                        if (ENDes.EjecutarQuery(SQL, true, ref rta))
                        {
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - INDEX " + tname_Ori + " " + indice_Ori + " Created", 0, 0);
                        }
                        else
                        {
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - INDEX " + tname_Ori + " " + indice_Ori + " : " + rta, 0, 0);
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + "-" + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                        }
                    }
                }

                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write INDICES", 0, 0);

                //  ------------------------------------------------------
                //  Ahora sigo con las GENERATORS
                //  ------------------------------------------------------
                drArray = dsOri.Tables["GENERATORS"].Select("");

                i = 0;
                foreach (DataRow drGene in drArray)
                {
                    i = i + 1;
                    // Each generator is created and then set with RESTART WITH 0, since id stays
                    // 0, so every destination generator starts at zero whatever its value on the
                    // source. Errors on either statement are shown and the loop continues; the
                    // second statement reports "Created" too when it succeeds.
                    string nameGene = drGene["GENERATOR_NAME"].ToString();

                    EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write GENERATOR  " + nameGene + " Table", drArray.Length, i);
                    if (ENOri.DB.CancelarHilo)
                        throw new Exception("PROCESO CANCELADO POR EL USUARIO");

                    EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Create GENERATOR  " + nameGene + " Table", 0, 0);

                    SQL = "CREATE GENERATOR " + nameGene.ToUpper() + ";";

                    if (ENDes.EjecutarQuery(SQL, true, ref rta))
                    {
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - GENERATOR " + nameGene + " Created", 0, 0);
                    }
                    else
                    {
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Error on GENERATOR " + nameGene + " : " + rta, 0, 0);
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                    }

                    int id = 0;
                    SQL = "ALTER GENERATOR " + nameGene.ToUpper() + " RESTART WITH " + id.ToString() + ";";

                    if (ENDes.EjecutarQuery(SQL, true, ref rta))
                    {
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - GENERATOR " + nameGene + " Created", 0, 0);
                    }
                    else
                    {
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Error on GENERATOR " + nameGene + " : " + rta, 0, 0);
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                    }
                }

                //  ------------------------------------------------------
                //  Sentencias fijas posteriores
                //  ------------------------------------------------------
                for (int s = 0; s < SentenciasFinales.Length; s++)
                {
                    // Progress and error messages name each statement by its 1-based position, so
                    // the first one is reported as "Sentencia 1".
                    SQL = SentenciasFinales[s];

                    if (ENDes.EjecutarQuery(SQL, true, ref rta))
                    {
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Sentencia " + (s + 1).ToString() + " Created", 0, 0);
                    }
                    else
                    {
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Error on Sentencia " + (s + 1).ToString() + " : " + rta, 0, 0);
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                        throw new Exception("ERROR EJECUTANDO: " + SQL);
                    }
                }

                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - END GENERATORS", 0, 0);

                //  ------------------------------------------------------
                //  Ahora sigo con las VISTAS
                //  ------------------------------------------------------
                drArray = dsOri.Tables["VIEWS"].Select("");
                bool bReintentar = false;
                bool bAvance = false;
                // creados lives across all passes so views already created are skipped on later
                // passes. After the loop, rta holds the error of the last view that failed, and
                // that text becomes the message when the loop stops without progress.
                HashSet<string> creados = new HashSet<string>();

                // Views that fail with "unknown" (usually an object not yet created) are retried
                // in another pass. Later passes let a view that depends on one created
                // afterwards succeed. The loop ends when a pass has no such failure; a pass that
                // creates nothing more raises an error.
                do
                {
                    // Example: views A and B, where A selects from B and A comes first: pass 1
                    // fails A with "unknown" and creates B, so both flags are set; pass 2 creates
                    // A with no failure, bReintentar stays false and the loop ends.
                    bReintentar = false;
                    bAvance = false;
                    i = 0;
                    // Every pass walks all views again, skipping those already created.
                    foreach (DataRow drView in drArray)
                    {
                        i = i + 1;
                        string vname = drView["VIEW_NAME"].ToString();
                        if (creados.Contains(vname))
                            continue;
                        string vSource = FuncionesComunes.NNString(drView["VIEW_SOURCE"]);

                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write VIEW " + vname + " Table", drArray.Length, i);
                        if (ENOri.DB.CancelarHilo)
                            throw new Exception("PROCESO CANCELADO POR EL USUARIO");

                        // Builds "CREATE VIEW V (C1, C2) AS <source>;" followed by a newline. The
                        // columns come from the VIEW_COLUMNS rows for the view, in their DataTable
                        // order, upper-cased; a ";" is added only when the source doesn't already
                        // end with one.
                        SQL = "CREATE VIEW " + vname + " (";

                        foreach (DataRow drVCol in dsOri.Tables["VIEW_COLUMNS"].Select("VIEW_NAME = '" + vname + "'"))
                        {
                            string cname = FuncionesComunes.NNString(drVCol["COLUMN_NAME"]).ToUpper();
                            SQL = SQL + cname + ", ";
                        }

                        SQL = FuncionesComunes.Left(SQL.Trim(), FuncionesComunes.Len(SQL.Trim()) - 1);
                        SQL = SQL + ") AS " + vSource;

                        if (!SQL.Trim().EndsWith(";"))
                            SQL = SQL + ";";

                        SQL = SQL + "\n";

                        if (ENDes.EjecutarQuery(SQL, true, ref rta))
                        {
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - VIEW " + vname + " Created", 0, 0);
                            creados.Add(vname);
                            bAvance = true;
                        }
                        else if (rta.Contains("unknown"))
                        {
                            // Any error text containing "unknown" is treated as a dependency not
                            // yet created and left for the next pass; nothing is reported for the
                            // view in that case.
                            bReintentar = true;
                        }
                        else
                        {
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - VIEW " + vname + " : " + rta, 0, 0);
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                            throw new Exception("ERROR EJECUTANDO: " + SQL);
                        }
                    }
                } while (bReintentar && bAvance);

                // bReintentar is still set here only when the last pass had a retryable failure
                // and created nothing, so further passes would not resolve the remaining views.
                if (bReintentar)
                    throw new Exception("ERROR EJECUTANDO: " + rta);

                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write VIEWS", 0, 0);

                //  ------------------------------------------------------
                //  Ahora sigo con los PROCEDIMIENTOS
                //  ------------------------------------------------------
                drArray = dsOri.Tables["PROCEDURES"].Select("");
                // The same creados set is reused for procedures after clearing, with the same
                // retry loop as views; here "is not defined" also counts as a retryable error
                // besides "unknown".
                creados.Clear();

                do
                {
                    bReintentar = false;
                    bAvance = false;
                    i = 0;
                    foreach (DataRow drProc in drArray)
                    {
                        i = i + 1;
                        string pname = drProc["PROCEDURE_NAME"].ToString();
                        if (creados.Contains(pname))
                            continue;
                        string pSource = FuncionesComunes.NNString(drProc["SOURCE"]);

                        // The source's own trailing ";" is removed because the statement gets one
                        // appended after "AS <source>".
                        if (pSource.Trim().EndsWith(";"))
                            pSource = FuncionesComunes.Left(pSource.Trim(), FuncionesComunes.Len(pSource.Trim()) - 1);

                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write PROCEDURE " + pname + " Table", drArray.Length, i);
                        if (ENOri.DB.CancelarHilo)
                            throw new Exception("PROCESO CANCELADO POR EL USUARIO");

                        // Statement shape: "CREATE PROCEDURE P (inputs) RETURNS (outputs) AS
                        // <source>;". Each list is written only when the procedure has parameters
                        // of that kind, taken from PROCEDURE_PARAMETERS ordered by
                        // PARAMETER_NUMBER, with PARAMETER_TYPE 0 as inputs and 1 as outputs.
                        SQL = "CREATE PROCEDURE " + pname + " ";

                        // Parametros de entrada
                        DataRow[] drParams = dsOri.Tables["PROCEDURE_PARAMETERS"].Select("PROCEDURE_NAME = '" + pname + "' AND PARAMETER_TYPE = 0", "PARAMETER_NUMBER");
                        if (drParams.Count() > 0)
                        {
                            SQL = SQL + "(";
                            foreach (DataRow drPar in drParams)
                            {
                                string parName = FuncionesComunes.NNString(drPar["PARAMETER_NAME"]).ToUpper();
                                string parType = FuncionesComunes.NNString(drPar["FIELD_TYPE"]).ToUpper();
                                string parScale = FuncionesComunes.NNString(drPar["FIELD_SCALE"]);
                                string parPrecision = FuncionesComunes.NNString(drPar["FIELD_PRECISION"]);
                                string parLength = FuncionesComunes.NNString(drPar["FIELD_LENGTH"]);
                                string parDefault = FuncionesComunes.NNString(drPar["DEFAULT_SOURCE"]);

                                // Input parameter types: a DEFAULT_SOURCE starting with TYPE OF is
                                // used as the whole type; with no default the type comes from
                                // ENOri.TypeDDL; otherwise DATETIME becomes TIMESTAMP, DATE stays
                                // DATE, USUARIOS becomes VARCHAR(15) and types containing VARYING
                                // become VARCHAR(length), each followed by the default text. A
                                // parameter with a default and any other type adds nothing to the
                                // list.
                                if (parDefault.StartsWith("TYPE OF"))
                                    SQL = SQL + parName + " " + parDefault + ", ";
                                else if (parDefault == string.Empty)
                                    SQL = SQL + parName + " " + ENOri.TypeDDL(parType, parLength, parScale, parPrecision) + " " + parDefault + ", ";
                                else if (parType == "DATETIME")
                                    SQL = SQL + parName + " TIMESTAMP " + parDefault + ", ";
                                else if (parType == "DATE")
                                    SQL = SQL + parName + " DATE " + parDefault + ", ";
                                else if (parType == "USUARIOS")
                                    SQL = SQL + parName + " VARCHAR(15) " + parDefault + ", ";
                                else if (parType.Contains("VARYING"))
                                    SQL = SQL + parName + " VARCHAR(" + parLength + ") " + parDefault + ", ";
                            }
                            SQL = FuncionesComunes.Left(SQL.Trim(), FuncionesComunes.Len(SQL.Trim()) - 1);
                            SQL = SQL + ")";
                        }

                        // Parametros de salida
                        drParams = dsOri.Tables["PROCEDURE_PARAMETERS"].Select("PROCEDURE_NAME = '" + pname + "' AND PARAMETER_TYPE = 1", "PARAMETER_NUMBER");
                        if (drParams.Count() > 0)
                        {
                            SQL = SQL + " RETURNS (";
                            foreach (DataRow drPar in drParams)
                            {
                                string parName = FuncionesComunes.NNString(drPar["PARAMETER_NAME"]).ToUpper();
                                string parType = FuncionesComunes.NNString(drPar["FIELD_TYPE"]).ToUpper();
                                string parScale = FuncionesComunes.NNString(drPar["FIELD_SCALE"]);
                                string parPrecision = FuncionesComunes.NNString(drPar["FIELD_PRECISION"]);
                                string parLength = FuncionesComunes.NNString(drPar["FIELD_LENGTH"]);

                                // Output parameters always take their type text from ENOri.TypeDDL
                                // and carry no default.
                                SQL = SQL + parName + " " + ENOri.TypeDDL(parType, parLength, parScale, parPrecision) + ", ";
                            }
                            SQL = FuncionesComunes.Left(SQL.Trim(), FuncionesComunes.Len(SQL.Trim()) - 1);
                            SQL = SQL + ")";
                        }

                        SQL = SQL + " AS " + pSource + ";";

                        if (ENDes.EjecutarQuery(SQL, true, ref rta))
                        {
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - PROCEDURE " + pname + " Created", 0, 0);
                            creados.Add(pname);
                            bAvance = true;
                        }
                        else if (rta.Contains("is not defined") || rta.Contains("unknown"))
                        {
                            bReintentar = true;
                        }
                        else
                        {
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - PROCEDURE " + pname + " : " + rta, 0, 0);
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                            throw new Exception("ERROR EJECUTANDO: " + SQL);
                        }
                    }
                } while (bReintentar && bAvance);

                // As with views, this is reached with bReintentar set only after a pass that had
                // retryable failures and created no procedure.
                if (bReintentar)
                    throw new Exception("ERROR EJECUTANDO: " + rta);

                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write PROCEDURES", 0, 0);

                //  ------------------------------------------------------
                //  Ahora sigo con las EXCEPCIONES
                //  ------------------------------------------------------
                DataTable dtExcepciones = dsOri.Tables["EXCEPTIONS"];

                i = 0;
                foreach (DataRow drExc in dtExcepciones.Rows)
                {
                    i = i + 1;
                    string eName = drExc["EXCEPTION_NAME"].ToString();
                    string eMensaje = drExc["MESSAGE"].ToString();

                    EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write EXCEPTION " + eName + " Table", dtExcepciones.Rows.Count, i);
                    if (ENOri.DB.CancelarHilo)
                        throw new Exception("PROCESO CANCELADO POR EL USUARIO");

                    // The message is quoted with inner single quotes doubled, so a message it's
                    // becomes 'it''s'. Exceptions are created after procedures, and any failure
                    // aborts the run.
                    SQL = "CREATE EXCEPTION " + eName.ToUpper() + " '" + eMensaje.Replace("'", "''") + "';";

                    if (ENDes.EjecutarQuery(SQL, true, ref rta))
                    {
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - EXCEPTION " + eName + " Created", 0, 0);
                    }
                    else
                    {
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - EXCEPTION " + eName + " : " + rta, 0, 0);
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                        throw new Exception("ERROR EJECUTANDO: " + SQL);
                    }
                }

                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write EXCEPTIONS", 0, 0);

                //  ------------------------------------------------------
                //  Ahora sigo con los TRIGGERS
                //  ------------------------------------------------------
                drArray = dsOri.Tables["TRIGGERS"].Select("");

                // Triggers come last, after the tables, procedures and exceptions their bodies may
                // refer to. Each is built as "CREATE TRIGGER N FOR T", a newline, ACTIVE or
                // INACTIVE, the event, POSITION from TRIGGER_SEQUENCE and then the body; any
                // failure aborts.
                i = 0;
                foreach (DataRow drTrig in drArray)
                {
                    i = i + 1;
                    string trName = drTrig["TRIGGER_NAME"].ToString();
                    string trTabla = drTrig["TABLE_NAME"].ToString();
                    string trPosicion = drTrig["TRIGGER_SEQUENCE"].ToString();
                    string trTipo = drTrig["TRIGGER_TYPE"].ToString();
                    string trInactivo = drTrig["TRIGGER_INACTIVE"].ToString();
                    string trSource = FuncionesComunes.NNString(drTrig["SOURCE"]);

                    // The body's trailing ";" is removed because one is appended after the body
                    // when the statement is built.
                    if (trSource.Trim().EndsWith(";"))
                        trSource = FuncionesComunes.Left(trSource.Trim(), FuncionesComunes.Len(trSource.Trim()) - 1);

                    EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write TRIGGER " + trName + " Table", drArray.Length, i);
                    if (ENOri.DB.CancelarHilo)
                        throw new Exception("PROCESO CANCELADO POR EL USUARIO");

                    SQL = "CREATE TRIGGER " + trName + " FOR " + trTabla + "\n";

                    if (trInactivo == "1")
                        SQL = SQL + "INACTIVE ";
                    else
                        SQL = SQL + "ACTIVE ";

                    // TRIGGER_TYPE "1" to "6" map to BEFORE and AFTER of INSERT, UPDATE and DELETE
                    // in that order; any other value adds no event text. Example: an active
                    // trigger of type "4" with sequence 0 gives "ACTIVE AFTER UPDATE POSITION 0".
                    switch (trTipo)
                    {
                        case "1":
                            SQL = SQL + "BEFORE INSERT";
                            break;
                        case "2":
                            SQL = SQL + "AFTER INSERT";
                            break;
                        case "3":
                            SQL = SQL + "BEFORE UPDATE";
                            break;
                        case "4":
                            SQL = SQL + "AFTER UPDATE";
                            break;
                        case "5":
                            SQL = SQL + "BEFORE DELETE";
                            break;
                        case "6":
                            SQL = SQL + "AFTER DELETE";
                            break;
                    }

                    SQL = SQL + " POSITION " + trPosicion + "\n";
                    SQL = SQL + " " + trSource + ";";

                    if (ENDes.EjecutarQuery(SQL, true, ref rta))
                    {
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - TRIGGER " + trName + " Created", 0, 0);
                    }
                    else
                    {
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - TRIGGER " + trName + " : " + rta, 0, 0);
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                        throw new Exception("ERROR EJECUTANDO: " + SQL);
                    }
                }

                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - END GENERATORS", 0, 0);

                // Set only when every step above has finished; any abort jumps to the catch and hr
                // gets the error text there instead.
                hr = "OK";
            }
            catch (Exception ex)
            {
                // Every exception thrown above ends here, including cancels and step aborts, so
                // callers receive a string rather than an exception; the same message is sent on
                // EstructuraOutput.
                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - ERROR GENERAL: " + ex.Message, 0, 0);
                hr = "ERROR GENERAL: " + ex.Message;
            }
            finally
            {
                // Runs on success and on failure alike, so the next migration starts with the
                // cancel flag cleared.
                ENOri.DB.CancelarHilo = false;
            }
            return hr;
        }

        /// <summary>
        /// Follows MigrarBase through table, column, key, data, foreign key, unique key, index and
        /// generator steps, with these differences: the schema comes from GetSchema, every table
        /// copies through PasaTablaAPostgreSQL in parameterized batches of 100 rows, the
        /// large-table destinations use the PostgreSQL engine, generator names starting with RDB$
        /// are skipped, and a final step creates sequences and sets them to the source values. It
        /// returns "OK" or "ERROR GENERAL: " plus the message.
        /// </summary>
        public string MigrarBasePorBloque(Entorno ENOri, Entorno ENDes, bool SinDatos = false)
        {
            string hr = string.Empty;

            try
            {
                // The schema here comes from GetSchema rather than GetSchemaXML; the steps below
                // index it by TABLES, COLUMNS, CONTROL, INDICES and GENERATORS, and a missing
                // table makes its step throw into the catch.
                DataSet dsOri = ENOri.DB.GetSchema();

                if (dsOri == null || dsOri.Tables.Count == 0)
                    throw new Exception("No se puede acceder a la estructura de base.");

                ENOri.DB.CancelarHilo = false;
                ENDes.Conectar();

                var i = 0;
                var taskIndex = 0;
                string SQL = null;

                string rta = string.Empty;

                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - INICIO MIGRACION", 0, 0);

                i = 0;
                // Table creation works as in MigrarBase: names containing "$" are skipped, and the
                // body is the TypeDDLFB4 text for the row's DOMAIN_NAME.
                foreach (DataRow dr in dsOri.Tables["TABLES"].Rows)
                {
                    i = i + 1;
                    var tname_Ori = dr["TABLE_NAME"].ToString().ToUpper();

                    if (!tname_Ori.Contains("$"))
                    {
                        string dname_Ori = FuncionesComunes.NNString(dr["DOMAIN_NAME"]).ToUpper();
                        string fieldScale_ori = FuncionesComunes.NNString(dr["FIELD_SCALE"]);
                        string fieldPrecision_ori = FuncionesComunes.NNString(dr["FIELD_PRECISION"]);
                        string fieldsubType_ori = FuncionesComunes.NNString(dr["FIELD_SUB_TYPE"]);

                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - END Write Table " + tname_Ori, dsOri.Tables["TABLES"].Rows.Count, i);

                        // Primero crea la tabla:
                        if (tname_Ori != "RDB$DATABASE") 
                        {
                            SQL = "CREATE TABLE " + tname_Ori + "(" + TypeDDLFB4("TABLES", tname_Ori, dname_Ori, fieldsubType_ori, fieldScale_ori, fieldPrecision_ori) + ");";

                            if (ENDes.EjecutarQuery(SQL, true, ref rta))
                            {
                                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - END Table " + tname_Ori + " Created", 0, 0);
                            }
                            else
                            {
                                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - END Table " + tname_Ori + " : " + rta, 0, 0);
                                throw new Exception("ERROR CREANDO TALAS.");
                            }
                        }
                    }
                }

                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - END Create Tables", 0, 0);

                // PRIMERO Emparcha LAS COLUMNAS
                var drArray = dsOri.Tables["COLUMNS"].Select("SIMULO_FK = '0'");
                // Same ordering as in MigrarBase: COLUMNS rows of the seven large tables first, so
                // their background copies start before the inline ones.
                List<DataRow> drList = new List<DataRow>();

                // Primero las tablas grandes
                foreach (DataRow drCols in drArray)
                {
                    string dname = drCols["DOMAIN_NAME"].ToString().ToUpper();

                    switch (dname)
                    {
                        case "ASIENTOS":
                        case "DETASIENTOS":
                        case "MOVCONTABLES":
                        case "DETMOVCONTABLES":
                        case "__LOGS":
                        case "MOVNOCONTABLES":
                        case "DETMOVNOCONART":
                            drList.Add(drCols);
                            break;
                    }
                }

                // Luego el resto
                foreach (DataRow drCols in drArray)
                {
                    string dname = drCols["DOMAIN_NAME"].ToString().ToUpper();

                    switch (dname)
                    {
                        case "ASIENTOS":
                        case "DETASIENTOS":
                        case "MOVCONTABLES":
                        case "DETMOVCONTABLES":
                        case "__LOGS":
                        case "MOVNOCONTABLES":
                        case "DETMOVNOCONART":
                            break;
                        default:
                            drList.Add(drCols);
                            break;
                    }
                }

                i = 0;
                var tasks = new Task<string>[7];

                // Each entry adds the table's columns, runs the default UPDATEs and adds the
                // primary key as in MigrarBase. No TEMP$DOM_ flag is kept, because every table
                // goes through the same copy method; the TEMP$DOM_ and user type mapping still
                // applies to the column types.
                foreach (DataRow drCols in drList)
                {
                    Entorno EntOrigen;
                    Entorno EntNuevo;

                    i = i + 1;
                    string tname_Ori = drCols["DOMAIN_NAME"].ToString().ToUpper();
                    EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write COLUMNS of " + tname_Ori + " Table", drArray.Length, i);
                    
                    if (ENOri.DB.CancelarHilo)
                        throw new Exception("PROCESO CANCELADO POR EL USUARIO");

                    List<string> lsTemporales = new List<string>();

                    // Crea los campos 
                    SQL = "ALTER TABLE " + tname_Ori + " ADD ";

                    foreach (DataRow drTmp in dsOri.Tables["COLUMNS"].Select("DOMAIN_NAME = '" + tname_Ori + "' "))
                    {
                        string cname = drTmp["COLUMN_NAME"].ToString().ToUpper();
                        string cTSource = FuncionesComunes.NNString(drTmp["SOURCE_COLUMN"]).ToUpper();
                        string fieldScale_ori = FuncionesComunes.NNString(drTmp["FIELD_SCALE"]);
                        string fieldPrecision_ori = FuncionesComunes.NNString(drTmp["FIELD_PRECISION"]);
                        string fieldLength_ori = FuncionesComunes.NNString(drTmp["FIELD_LENGTH"]);
                        string cTDefault = FuncionesComunes.NNString(drTmp["SOURCE_DEFAULT"]).ToUpper();
                        string cTNull = FuncionesComunes.NNString(drTmp["NULL_FLAG"]).ToUpper();

                        string cDefault = FuncionesComunes.NNString(drTmp["DEFAULT"]);

                        if (cDefault != string.Empty)
                            lsTemporales.Add("UPDATE " + tname_Ori + " SET " + cname + "=" + cDefault + ";");

                        if (cTSource.StartsWith("TEMP$DOM_"))
                        {
                            if (cTSource.Contains("_NROCAMPO"))
                                cTSource = "TBL$CAMPOS";
                            else
                                cTSource = "TBL$TDMS";
                        }

                        if (cTSource == "_USUARIO" || cTSource == "USUARIO")
                            cTSource = "USUARIOS";

                        string coladd_ori = cname + " " + TypeDDLFB4(tname_Ori, cname, cTSource, fieldLength_ori, fieldPrecision_ori, fieldScale_ori) + " " + cTDefault + ((cTNull != "1") ? " " : " NOT NULL");

                        SQL = SQL + coladd_ori + ", ";
                    }

                    SQL = FuncionesComunes.Left(SQL.Trim(), FuncionesComunes.Len(SQL.Trim()) - 1);
                    SQL = SQL + ";";

                    if (ENDes.EjecutarQuery(SQL, true, ref rta))
                    {
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Crea Columns " + tname_Ori + " Created", 0, 0);

                        // Campos temporales
                        foreach (string TempCols in lsTemporales)
                        {
                            if (!ENDes.EjecutarQuery(TempCols, true, ref rta))
                            {
                                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + SQL + " Falta Columns " + TempCols + " : " + rta, 0, 0);
                                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + "-" + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                            }
                        }
                    }
                    else
                    {
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Crea Columns " + tname_Ori + " : " + rta, 0, 0);
                        throw new Exception("ERROR CREANDO TALAS.");
                    }

                    // Clave primaria
                    string pkName = string.Empty;
                    string s_Pk = ENOri.MakePK(dsOri, tname_Ori, ref pkName);

                    if (!string.IsNullOrEmpty(s_Pk))
                    {
                        if (!pkName.StartsWith("PK_"))
                            pkName = "PK_" + tname_Ori;

                        SQL = "ALTER TABLE " + tname_Ori + " ADD CONSTRAINT " + pkName + " PRIMARY KEY " + s_Pk + ";";

                        if (ENDes.EjecutarQuery(SQL, true, ref rta))
                        {
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - PRIMARY KEY " + tname_Ori + " Created", 0, 0);
                        }
                        else
                        {
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - PRIMARY KEY " + tname_Ori + " : " + rta, 0, 0);
                            throw new Exception("ERROR CREANDO TALAS.");
                        }
                    }

                    if (!SinDatos)
                    {
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Migrando datos de " + tname_Ori, 0, 0);

                        switch (tname_Ori)
                        {
                            case "ASIENTOS":
                            case "DETASIENTOS":
                            case "MOVCONTABLES":
                            case "DETMOVCONTABLES":
                            case "__LOGS":
                            case "MOVNOCONTABLES":
                            case "DETMOVNOCONART":
                                // As in MigrarBase, each large table gets its own connected
                                // Entorno pair built from ENOri and ENDes settings, here a
                                // SQLServer-engine source and a PostgreSQL-engine destination. The
                                // loop-scoped variables keep each lambda bound to its own table
                                // and connections.
                                EntOrigen = new Entorno(FuncionesComunes.EMotores.SQLServer) { EntornoUnico = true, Server = ENOri.Server, Base = ENOri.Base, User = ENOri.User, Pass = ENOri.Pass, Port = ENOri.Port };
                                EntOrigen.Conectar();

                                EntNuevo = new Entorno(FuncionesComunes.EMotores.PostgreSQL) { EntornoUnico = true, Server = ENDes.Server, Base = ENDes.Base, User = ENDes.User, Pass = ENDes.Pass, Port = ENDes.Port };
                                EntNuevo.Conectar();

                                tasks[taskIndex] = Task.Run(() => PasaTablaAPostgreSQL(dsOri, tname_Ori, EntOrigen, EntNuevo));
                                taskIndex = taskIndex + 1;
                                break;
                            default:
                                // Other tables copy on ENOri and ENDes themselves while the
                                // background tasks use their own connections; an "Error:" result
                                // aborts at once.
                                rta = PasaTablaAPostgreSQL(dsOri, tname_Ori, ENOri, ENDes);
                                if (rta.Contains("Error:"))
                                {
                                    EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - " + rta, 0, 0);
                                    throw new Exception("ERROR CREANDO COLUMNAS:");
                                }
                                break;
                        }
                    }
                }

                // Ahora espero a que terminen los otros hilos
                if (!SinDatos)
                {
                    // Same wait and check as in MigrarBase: every started task is awaited, then
                    // results are read in slot order and the first one containing "Error:" aborts.
                    Task.WaitAll(tasks.Where(t => t != null).ToArray());

                    foreach (Task<string> tsk in tasks)
                    {
                        if (tsk == null)
                            continue;

                        rta = tsk.Result;
                        if (rta.Contains("Error:"))
                        {
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - " + rta, 0, 0);
                            throw new Exception("ERROR CREANDO COLUMNAS:");
                        }
                        else
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - " + rta, 0, 0);
                    }
                }

                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - END Write COLUMNS of Temporals Tables", 0, 0);

                // Claves foraneas
                // ---------------------------------------------------------------------------
                drArray = dsOri.Tables["CONTROL"].Select("");
                i = 0;

                // Foreign keys follow the same rules as in MigrarBase: the name is rebuilt with a
                // NEW_ prefix when needed, the two rule texts are added when non-empty, and a
                // failure is shown and skipped.
                foreach (DataRow drControl in drArray)
                {
                    i = i + 1;
                    string tname_Ori = drControl["TABLE_NAME"].ToString().ToUpper();
                    string pcname_Ori = drControl["COLUMN_NAME"].ToString();
                    string RuleOnDelete = drControl["REFERENCE_TABLE"].ToString();
                    string RuleOnUpdate = drControl["ON_REFERENCE"].ToString();

                    EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write CONTROL (cFields) of " + pcname_Ori + " Table", drArray.Length, i);
                    if (ENOri.DB.CancelarHilo)
                        throw new Exception("PROCESO CANCELADO POR EL USUARIO");

                    // obtener el script de la clave (Firebird no admite nombres de mas de 31 caracteres)
                    string s_Fk = ENOri.MakeFK(dsOri, tname_Ori, pcname_Ori);

                    if (!pcname_Ori.StartsWith("NEW_"))
                        pcname_Ori = "NEW_" + tname_Ori + "_" + s_Fk.Split(Convert.ToChar(")"))[0].Replace(", ", "_").Replace("(", "").Replace(")", "").Trim();

                    SQL = "ALTER TABLE " + tname_Ori + " ADD CONSTRAINT " + pcname_Ori + " FOREIGN KEY " + s_Fk + " ";

                    if (RuleOnDelete != "")
                        SQL = SQL + " ON DELETE " + RuleOnDelete;

                    if (RuleOnUpdate != "")
                        SQL = SQL + " ON UPDATE " + RuleOnUpdate;

                    SQL = SQL + ";";

                    if (ENDes.EjecutarQuery(SQL, true, ref rta))
                    {
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Foreing Key " + tname_Ori + " " + pcname_Ori + " Created", 0, 0);
                    }
                    else
                    {
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + SQL + " - Error on TABLE " + tname_Ori + " " + pcname_Ori + " : " + rta, 0, 0);
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + "-" + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                    }
                }

                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write FOREING_KEY", 0, 0);

                //  ------------------------------------------------------
                //  Ahora sigo con las Clave Unica
                //  ------------------------------------------------------
                var UniqueKeys = dsOri.Tables["TABLES"].DefaultView.ToTable(true, new string[] { "UNIQUE_NAME", "TABLE_NAME" });

                // Unique keys are built from the distinct name and table pairs as in MigrarBase,
                // skipping RDB$ tables; failures are reported and skipped.
                if (UniqueKeys.Rows.Count > 0)
                {
                    i = 0;
                    foreach (DataRow drUK in UniqueKeys.Rows)
                    {
                        i = i + 1;
                        string ukName_ori = FuncionesComunes.NNString(drUK["UNIQUE_NAME"]);
                        string tname_Ori = FuncionesComunes.NNString(drUK["TABLE_NAME"]);

                        if (tname_Ori.StartsWith("RDB$") == false)
                        {
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write UNIQUE_KEY " + ukName_ori + " Table", UniqueKeys.Rows.Count, i);
                            if (ENOri.DB.CancelarHilo)
                                throw new Exception("PROCESO CANCELADO POR EL USUARIO");

                            string s_Uk = ENOri.MakeUK(dsOri, tname_Ori, ref ukName_ori);

                            SQL = "ALTER TABLE " + tname_Ori + " ADD CONSTRAINT " + ukName_ori + " " + s_Uk + ";";

                            if (ENDes.EjecutarQuery(SQL, true, ref rta))
                            {
                                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - UNIQUE_KEY " + tname_Ori + " " + ukName_ori + " Created", 0, 0);
                            }
                            else
                            {
                                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - UNIQUE_KEY " + tname_Ori + " " + ukName_ori + " : " + rta, 0, 0);
                                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + "-" + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                            }
                        }
                    }
                }

                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write UNIQUE_KEY", 0, 0);

                //  ------------------------------------------------------
                //  Ahora sigo con los INDICES
                //  ------------------------------------------------------
                drArray = dsOri.Tables["INDICES"].Select("");

                i = 0;
                foreach (DataRow drIndices in drArray)
                {
                    i = i + 1;
                    string indice_Ori = drIndices["INDEX_NAME"].ToString();
                    string tname_Ori = drIndices["TABLE_NAME"].ToString();

                    EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write Indices of " + indice_Ori + " Table", drArray.Length, i);

                    // As in MigrarBase, only index names starting with IDX are created, and
                    // failures are reported without stopping.
                    if (indice_Ori.StartsWith("IDX") == true)
                    {
                        if (ENOri.DB.CancelarHilo)
                            throw new Exception("PROCESO CANCELADO POR EL USUARIO");

                        string s_Index = ENOri.MakeIDX(dsOri, tname_Ori, ref indice_Ori);
                        SQL = "CREATE INDEX " + indice_Ori + " ON " + tname_Ori + s_Index + ";";

                        if (ENDes.EjecutarQuery(SQL, true, ref rta))
                        {
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - INDEX " + tname_Ori + " " + indice_Ori + " Created", 0, 0);
                        }
                        else
                        {
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - INDEX " + tname_Ori + " " + indice_Ori + " : " + rta, 0, 0);
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + "-" + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                        }
                    }
                }

                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write INDICES", 0, 0);

                //  ------------------------------------------------------
                //  Ahora sigo con las GENERATORS
                //  ------------------------------------------------------
                drArray = dsOri.Tables["GENERATORS"].Select("");

                i = 0;
                foreach (DataRow drGene in drArray)
                {
                    i = i + 1;
                    string nameGene = drGene["GENERATOR_NAME"].ToString().ToUpper();

                    // Names starting with RDB$ are skipped here, yet still advance the progress
                    // position. The CREATE GENERATOR gets no restart value; the sequence step
                    // below sets the values.
                    if (!nameGene.StartsWith("RDB$"))
                    {
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write GENERATOR  " + nameGene + " Table", drArray.Length, i);
                        if (ENOri.DB.CancelarHilo)
                            throw new Exception("PROCESO CANCELADO POR EL USUARIO");

                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Create GENERATOR  " + nameGene + " Table", 0, 0);

                        SQL = "CREATE GENERATOR " + nameGene.ToUpper() + ";";

                        if (ENDes.EjecutarQuery(SQL, true, ref rta))
                        {
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - GENERATOR " + nameGene + " Created", 0, 0);
                        }
                        else
                        {
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Error on GENERATOR " + nameGene + " : " + rta, 0, 0);
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                        }
                    }
                }

                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write GENERATORS", 0, 0);

                //  ------------------------------------------------------
                //  Secuencias con su valor actual
                //  ------------------------------------------------------
                DataTable dtGenerators = ENOri.Query("SELECT RDB$GENERATOR_NAME FROM RDB$GENERATORS WHERE RDB$SYSTEM_FLAG = 0");

                // This second pass reads the generator names directly from the source's
                // RDB$GENERATORS with RDB$SYSTEM_FLAG = 0, not from the schema DataSet. For each,
                // a SEQUENCE is created only when ENDes.DB.ExisteGenerador reports it absent, so a
                // name made in the step above is not created twice, and then its value is set.
                i = 0;
                foreach (DataRow drGene in dtGenerators.Rows)
                {
                    i = i + 1;
                    string nameGene = FuncionesComunes.NNString(drGene["RDB$GENERATOR_NAME"]).ToUpper();

                    EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Write GENERATOR  " + nameGene + " Table", dtGenerators.Rows.Count, i);
                    if (ENOri.DB.CancelarHilo)
                        throw new Exception("PROCESO CANCELADO POR EL USUARIO");

                    EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Create GENERATOR  " + nameGene + " Table", 0, 0);

                    if (!ENDes.DB.ExisteGenerador(nameGene))
                    {
                        SQL = "CREATE SEQUENCE " + nameGene.ToUpper() + ";";

                        if (ENDes.EjecutarQuery(SQL, true, ref rta))
                        {
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - GENERATOR " + nameGene + " Created", 0, 0);
                        }
                        else
                        {
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Error on GENERATOR " + nameGene + " : " + rta, 0, 0);
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                        }
                    }

                    // The value ENOri.Gen_ID(name, 0) returns is written with SETVAL. Example:
                    // generator NRO with value 57 gives "SELECT SETVAL('NRO', 57);". A failure is
                    // shown between dashed rules and the loop continues.
                    int id = ENOri.Gen_ID(nameGene, 0);
                    SQL = "SELECT SETVAL('" + nameGene.ToUpper().Trim() + "', " + id.ToString() + ");";

                    if (ENDes.EjecutarQuery(SQL, true, ref rta))
                    {
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - GENERATOR " + nameGene + " Created", 0, 0);
                    }
                    else
                    {
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - Error on GENERATOR " + nameGene + " : " + rta, 0, 0);
                        EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(" ", "-") + "-", 0, 0);
                    }
                }

                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - END GENERATORS", 0, 0);

                hr = "OK";
            }
            catch (Exception ex)
            {
                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - ERROR GENERAL: " + ex.Message, 0, 0);
                hr = "ERROR GENERAL: " + ex.Message;
            }
            finally
            {
                ENOri.DB.CancelarHilo = false;
            }
            return hr;
        }
        #region "Funciones Privadas de la Clase"

        private string PasaTablaAPostgreSQL(DataSet dsOri, string Tabla, Entorno EntOrigen, Entorno EntNuevo)
        {
            string hr = string.Empty;
            IDataReader dr = null;

            try
            {
                // The row count is read before the reader opens; it decides both the empty-table
                // return and the row at which the last partial batch runs.
                int cRegistros = EntOrigen.DB.GetNumber("SELECT COUNT(*) FROM " + Tabla);

                // Each large table reports on its own event so parallel copies are kept apart, and
                // every other table reports on EstructuraOutput; the same switch is used again for
                // the final summary.
                if (cRegistros > 0) 
                {
                    // Muestra el mensaje de que tabla se esta operando
                    switch (Tabla)
                    {
                        case "ASIENTOS":
                            EstructuraOutput_ASIENTOS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - [ " + Tabla + " ] " + cRegistros.ToString() + " ", 0, 0);
                            break;
                        case "DETASIENTOS":
                            EstructuraOutput_DETASIENTOS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - [ " + Tabla + " ] " + cRegistros.ToString() + " ", 0, 0);
                            break;
                        case "MOVCONTABLES":
                            EstructuraOutput_MOVCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - [ " + Tabla + " ] " + cRegistros.ToString() + " ", 0, 0);
                            break;
                        case "DETMOVCONTABLES":
                            EstructuraOutput_DETMOVCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - [ " + Tabla + " ] " + cRegistros.ToString() + " ", 0, 0);
                            break;
                        case "__LOGS":
                            EstructuraOutput_LOGS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - [ " + Tabla + " ] " + cRegistros.ToString() + " ", 0, 0);
                            break;
                        case "MOVNOCONTABLES":
                            EstructuraOutput_MOVNOCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - [ " + Tabla + " ] " + cRegistros.ToString() + " ", 0, 0);
                            break;
                        case "DETMOVNOCONART":
                            EstructuraOutput_DETMOVNOCONART?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - [ " + Tabla + " ] " + cRegistros.ToString() + " ", 0, 0);
                            break;
                        default:
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - [ " + Tabla + " ] " + cRegistros.ToString() + " ", 0, 0);
                            break;
                    }

                    // {0} is later replaced by the batch's value lists, joined by commas.
                    string SQL = "INSERT INTO " + Tabla + " VALUES {0}";

                    string rta = string.Empty;
                    int nReg = 0;
                    int Hilo = 0;
                    int nRegHilo = 0;
                    string Parametros = string.Empty;

                    // Parameters are cleared before the first row and after each batch, so names
                    // restart at @1_0 for every batch without clashing with those of an earlier
                    // one.
                    EntNuevo.DB.ClearAllParameters();

                    dr = EntOrigen.DB.GetReader("SELECT * FROM " + Tabla);
                    while (dr.Read())
                    {
                        nRegHilo = nRegHilo + 1;
                        nReg = nReg + 1;
                        Parametros = Parametros + "(";

                        //  Agrega los parametros:
                        for (int c = 0; c < dr.FieldCount; c++)
                        {
                            // Example: the third row of a batch over two columns adds @3_0 and
                            // @3_1, and after the trailing ", " is cut the row text is "(@3_0,
                            // @3_1),".
                            string parametro = "@" + nRegHilo.ToString().Trim() + "_" + c.ToString().Trim();
                            EntNuevo.AddParameter(parametro, ((IDataRecord)dr)[c]);
                            Parametros = Parametros + parametro + ", ";
                        }

                        //   Eliminar la coma final
                        Parametros = Parametros.Substring(0, Parametros.Length - 2);
                        Parametros = Parametros + "),";

                        // Example: with 250 rows, batches run at rows 100 and 200, when nRegHilo
                        // reaches 100, and at row 250, when nReg equals cRegistros, carrying the
                        // last 50 rows. The Substring drops the comma after the last value list.
                        if (nRegHilo == 100 || nReg == cRegistros)
                        {
                            //  Ejecutar la sentencia en PG
                            string LoteSQL = string.Format(SQL, Parametros.Substring(0, Parametros.Length - 1));
                            
                            int nrFile = EntNuevo.DB.ExecuteWithRowsAffected(LoteSQL, ref rta);

                            // Hilo sums the rows each batch reports as affected, and hr collects
                            // any text each batch returns in rta.
                            Hilo = Hilo + nrFile;
                            hr = hr + rta;

                            //  Inicializar las variables:
                            nRegHilo = 0;
                            Parametros = string.Empty;
                            EntNuevo.DB.ClearAllParameters();
                        }
                    }

                    // iResto is the COUNT(*) minus the affected rows, and a positive value is
                    // reported as BAD recs. between dashed rules. Example: 250 counted and 240
                    // affected gives "240 recs. updated, BAD recs. 10".
                    int iResto = cRegistros - Hilo;

                    // Controlar que se haya copiado todo:
                    if (iResto > 0)
                    {
                        hr = hr + FuncionesComunes.Space(80).Replace(" ", "-") + "-";
                    }

                    hr = hr + Hilo.ToString() + " recs. updated, " + (iResto > 0 ? "BAD recs. " + iResto.ToString() : "");

                    if (iResto > 0)
                    {
                        hr = hr + " ..." + FuncionesComunes.Space(80).Replace(" ", "-") + "-";
                    }

                    // Mensaje de operaciones realizadas!
                    switch (Tabla)
                    {
                        case "ASIENTOS":
                            EstructuraOutput_ASIENTOS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " " + hr, 0, 0);
                            break;
                        case "DETASIENTOS":
                            EstructuraOutput_DETASIENTOS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " " + hr, 0, 0);
                            break;
                        case "MOVCONTABLES":
                            EstructuraOutput_MOVCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " " + hr, 0, 0);
                            break;
                        case "DETMOVCONTABLES":
                            EstructuraOutput_DETMOVCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " " + hr, 0, 0);
                            break;
                        case "__LOGS":
                            EstructuraOutput_LOGS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " " + hr, 0, 0);
                            break;
                        case "MOVNOCONTABLES":
                            EstructuraOutput_MOVNOCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " " + hr, 0, 0);
                            break;
                        case "DETMOVNOCONART":
                            EstructuraOutput_DETMOVNOCONART?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " " + hr, 0, 0);
                            break;
                        default:
                            EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " " + hr, 0, 0);
                            break;
                    }

                    return hr;
                }

                // For zero rows no event is raised and nothing is inserted.
                return "TABLA VACIA.";
            }
            catch (Exception ex)
            {
                // Any exception, from the count, the reader or a batch, is returned as text
                // containing "Error:" between dashed rules, after whatever hr already held;
                // callers detect failure only by that substring.
                hr = hr + FuncionesComunes.Space(80).Replace(" ", "-") + "-";
                hr = hr + "Error: " + ex.Message + "-";
                hr = hr + FuncionesComunes.Space(80).Replace(" ", "-") + "-";
                return hr;
            }
            finally
            {
                // Runs on every return path; on the empty-table path dr is still null, so the
                // null-conditional call does nothing.
                dr?.Close();
            }
        }
        
        /// <summary>
        /// Migra una tabla registro por registro con parametros
        /// </summary>
        /// <param name="Tabla"></param>
        /// <param name="EntOrigen"></param>
        /// <param name="EntNuevo"></param>
        /// <returns></returns>
        private string PasaTablaAFB4(string Tabla, Entorno EntOrigen, Entorno EntNuevo)
        {
            // The INSERT is built once from the reader's schema, with one named parameter "@NAME"
            // per column, and executed for every row after that row's values are added. Returns
            // "TABLA VACIA." for zero rows, " - RTA: ok/bad" counts after the copy, text
            // containing "Error:" when something throws, or an empty string when the reader is
            // null.
            string hr = string.Empty;
            string SQL = "INSERT INTO " + Tabla + " VALUES (";

            try
            {
                int nRegistros = EntOrigen.DB.GetNumber("SELECT COUNT(*) FROM " + Tabla);
                if (nRegistros > 0) 
                {
                    IDataReader dr = EntOrigen.DB.GetReader("SELECT * FROM " + Tabla);

                    if (dr != null)
                    {
                        int i = 0;
                        int nCols = 0;

                        DataTable dtTabla = new DataTable();
                        // GetSchemaTable gives one row per result column in column order; those
                        // rows become the columns of dtTabla, whose names are then used as
                        // parameter names and as the keys to read each value.
                        DataTable dtCols = dr.GetSchemaTable();

                        nCols = dtCols.Rows.Count - 1;
                        string Parametros = string.Empty;
                        DataColumn dColumna = null;
                        for (i = 0; i <= nCols; i++)
                        {
                            // A name already present in dtTabla gets its ordinal appended, so
                            // DataTable accepts the column and the parameter name differs.
                            // Example: a second ID column at ordinal 3 becomes ID3 with parameter
                            // @ID3.
                            if (!dtTabla.Columns.Contains(dtCols.Rows[i]["ColumnName"].ToString()))
                                dColumna = dtTabla.Columns.Add(dtCols.Rows[i]["ColumnName"].ToString(), (Type)dtCols.Rows[i]["DataType"]);
                            else
                                dColumna = dtTabla.Columns.Add(dtCols.Rows[i]["ColumnName"].ToString() + dtCols.Rows[i]["ColumnOrdinal"].ToString(), (Type)dtCols.Rows[i]["DataType"]);
                            
                            Parametros = Parametros + "@" + dColumna.ColumnName + ", ";
                        }
                        SQL = SQL + Parametros;
                        // Cuts the last ", " and closes the list. Example: columns A and B give
                        // "INSERT INTO T VALUES (@A, @B)".
                        SQL = SQL.Substring(0, SQL.Length - 2) + ")";

                        Int64 Hilo = 0;
                        Int64 nHiloBad = 0;
                        object obVal = null;

                        i = 0;
                        while (dr.Read())
                        {
                            i = i + 1;

                            // Progress is raised for every row with the total and the 1-based
                            // position, on the event tied to the table name.
                            switch (Tabla)
                            {
                                case "ASIENTOS":
                                    EstructuraOutput_ASIENTOS?.Invoke(" - " + Tabla + " " + i.ToString() + " / " + nRegistros.ToString(), nRegistros, i);
                                    break;
                                case "DETASIENTOS":
                                    EstructuraOutput_DETASIENTOS?.Invoke(" - " + Tabla + " " + i.ToString() + " / " + nRegistros.ToString(), nRegistros, i);
                                    break;
                                case "MOVCONTABLES":
                                    EstructuraOutput_MOVCONTABLES?.Invoke(" - " + Tabla + " " + i.ToString() + " / " + nRegistros.ToString(), nRegistros, i);
                                    break;
                                case "DETMOVCONTABLES":
                                    EstructuraOutput_DETMOVCONTABLES?.Invoke(" - " + Tabla + " " + i.ToString() + " / " + nRegistros.ToString(), nRegistros, i);
                                    break;
                                case "__LOGS":
                                    EstructuraOutput_LOGS?.Invoke(" - " + Tabla + " " + i.ToString() + " / " + nRegistros.ToString(), nRegistros, i);
                                    break;
                                case "MOVNOCONTABLES":
                                    EstructuraOutput_MOVNOCONTABLES?.Invoke(" - " + Tabla + " " + i.ToString() + " / " + nRegistros.ToString(), nRegistros, i);
                                    break;
                                case "DETMOVNOCONART":
                                    EstructuraOutput_DETMOVNOCONART?.Invoke(" - " + Tabla + " " + i.ToString() + " / " + nRegistros.ToString(), nRegistros, i);
                                    break;
                                default:
                                    EstructuraOutput?.Invoke(" - " + Tabla + " " + i.ToString() + " / " + nRegistros.ToString(), nRegistros, i);
                                    break;
                            }

                            // Ahora a cada parametro le asigna el dr[name]
                            foreach (DataColumn c in dtTabla.Columns)
                            {
                                // Values are read by column name and passed as parameter values,
                                // so they reach the destination without being written into the SQL
                                // text.
                                obVal = ((IDataRecord)dr)[c.ColumnName];

                                EntNuevo.AddParameter("@" + c.ColumnName, obVal);
                            }

                            // Each row succeeds or fails on its own: a failed row is counted in
                            // nHiloBad and the copy goes on with the next one.
                            if (EntNuevo.EjecutarQuery(SQL))
                            {
                                Hilo = Hilo + 1;
                            }
                            else
                            {
                                nHiloBad = nHiloBad + 1;
                            }
                        }

                        dr.Close();
                        dtCols.Rows.Clear();

                        // Conteo posterior
                        if (nHiloBad > 0)
                        {
                            hr = hr + FuncionesComunes.Space(80).Replace(" ", "-") + "-";
                        }

                        // Example: 10 rows with one failure give " - RTA: 9/1" wrapped in dashed
                        // rules; with no failures the text is just " - RTA: 10/0".
                        hr = hr + " - RTA: " + Hilo.ToString() + "/" + nHiloBad.ToString();

                        if (nHiloBad > 0)
                        {
                            hr = hr + "-" + FuncionesComunes.Space(80).Replace(" ", "-") + "-";
                        }

                        switch (Tabla)
                        {
                            case "ASIENTOS":
                                EstructuraOutput_ASIENTOS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - " + Tabla + " " + hr, 0, 0);
                                break;
                            case "DETASIENTOS":
                                EstructuraOutput_DETASIENTOS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - " + Tabla + " " + hr, 0, 0);
                                break;
                            case "MOVCONTABLES":
                                EstructuraOutput_MOVCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - " + Tabla + " " + hr, 0, 0);
                                break;
                            case "DETMOVCONTABLES":
                                EstructuraOutput_DETMOVCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - " + Tabla + " " + hr, 0, 0);
                                break;
                            case "__LOGS":
                                EstructuraOutput_LOGS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - " + Tabla + " " + hr, 0, 0);
                                break;
                            case "MOVNOCONTABLES":
                                EstructuraOutput_MOVNOCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - " + Tabla + " " + hr, 0, 0);
                                break;
                            case "DETMOVNOCONART":
                                EstructuraOutput_DETMOVNOCONART?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - " + Tabla + " " + hr, 0, 0);
                                break;
                            default:
                                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " - " + Tabla + " " + hr, 0, 0);
                                break;
                        }

                        return hr;
                    }
                }
                else
                    return "TABLA VACIA.";
            }
            catch (Exception ex)
            {
                hr = hr + FuncionesComunes.Space(80).Replace(" ", "-") + "-";
                hr = hr + "Error: " + ex.Message + "-";
                hr = hr + FuncionesComunes.Space(80).Replace(" ", "-") + "-";
                return hr;
            }
            // Reached only when the reader came back null; hr is still empty then.
            return hr;
        }

        /// <summary>
        /// Copies one table as literal INSERT statements, grouping 250 rows into one EXECUTE BLOCK
        /// run on EntNuevo, with each value written as SQL text according to its column type.
        /// Returns "TABLA VACIA." when COUNT(*) is zero, " - RTA: ok/bad" row counts after the
        /// copy, text containing "Error:" when something throws, or an empty string when the reader
        /// is null. A failing block counts all its rows as bad and the copy goes on.
        /// </summary>
        private string PasaTablaAFB4PorBloque(string Tabla, Entorno EntOrigen, Entorno EntNuevo)
        {
            // Example: two rows give "EXECUTE BLOCK AS BEGIN INSERT INTO T VALUES (1, 'A');INSERT
            // INTO T VALUES (2, NULL); END".
            string Bloque = "EXECUTE BLOCK AS BEGIN {0} END";
            string sInsert = "INSERT INTO " + Tabla + " VALUES ";
            string hr = string.Empty;

            try
            {
                int count = EntOrigen.DB.GetNumber("SELECT COUNT(*) FROM " + Tabla);
                
                if (count > 0) 
                {
                    IDataReader dr = EntOrigen.DB.GetReader("SELECT * FROM " + Tabla);

                    if (dr != null)
                    {
                        int i = 0;
                        int nCols = 0;

                        DataTable dtTabla = new DataTable();
                        DataTable dtCols = dr.GetSchemaTable();

                        nCols = dtCols.Rows.Count - 1;
                        i = 0;

                        // dtTabla only holds column names and types from the reader's schema, with
                        // duplicate names given their ordinal as in PasaTablaAFB4; each column's
                        // DataType picks the formatting branch used for its values below.
                        for (i = 0; i <= nCols; i++)
                        {
                            if (!dtTabla.Columns.Contains(dtCols.Rows[i]["ColumnName"].ToString()))
                                dtTabla.Columns.Add(dtCols.Rows[i]["ColumnName"].ToString(), (Type)dtCols.Rows[i]["DataType"]);
                            else
                                dtTabla.Columns.Add(dtCols.Rows[i]["ColumnName"].ToString() + dtCols.Rows[i]["ColumnOrdinal"].ToString(), (Type)dtCols.Rows[i]["DataType"]);
                        }

                        Int64 Hilo = 0;
                        Int64 nHiloBad = 0;
                        object obVal = null;

                        string sVal = null;

                        // Las fechas van en formato YYYY-MM-DD, con HH:MM:SS si tienen hora
                        DateTime dtVal = default;
                        TimeSpan tsVal = default;

                        i = 0;
                        int iHilo = 0;

                        string PAR_Lote = string.Empty;

                        while (dr.Read())
                        {
                            i = i + 1;
                            iHilo = iHilo + 1;

                            PAR_Lote = PAR_Lote + sInsert + "(";

                            foreach (DataColumn c in dtTabla.Columns)
                            {
                                obVal = ((IDataRecord)dr)[c.ColumnName];

                                // Strings that are null or empty become NULL, so an empty string
                                // on the source is stored as NULL; inner quotes are doubled, so
                                // O'Neil becomes 'O''Neil'.
                                if (c.DataType == Type.GetType("System.String"))
                                {
                                    sVal = FuncionesComunes.NNString(obVal);

                                    if (string.IsNullOrEmpty(sVal))
                                    {
                                        PAR_Lote = PAR_Lote + "NULL, ";
                                    }
                                    else
                                    {
                                        // por las dudas hago que no existan comillas simples dentro del valor a cargar:
                                        PAR_Lote = PAR_Lote + @"'" + sVal.Replace("'", "''") + @"', ";
                                    }
                                }
                                else
                                if (c.DataType == Type.GetType("System.DateTime"))
                                {
                                    dtVal = FuncionesComunes.NNDateTime(obVal);
                                    // DateTime.MinValue is read as "no value" and written as NULL.
                                    // The time part is kept, so a value of 2020-05-04 13:45
                                    // is written as '2020-05-04 13:45:00'. A value at midnight is
                                    // written as '2020-05-04', which a DATE column also takes.
                                    if (dtVal == DateTime.MinValue)
                                    {
                                        PAR_Lote = PAR_Lote + @"NULL, ";
                                    }
                                    else
                                    {
                                        PAR_Lote = PAR_Lote + @"'" + dtVal.ToString(dtVal.TimeOfDay == TimeSpan.Zero ? @"yyyy-MM-dd" : @"yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) + @"', ";
                                    }
                                }
                                else
                                if (c.DataType == Type.GetType("System.TimeSpan"))
                                {
                                    tsVal = FuncionesComunes.NNTimeSpan(obVal);
                                    // TimeSpan.Zero is written as NULL, so a time of exactly
                                    // 00:00:00 is stored as NULL. Other values use hh:mm:ss, so 9
                                    // hours 5 minutes gives '09:05:00'.
                                    if (tsVal == TimeSpan.Zero)
                                    {
                                        PAR_Lote = PAR_Lote + @"NULL, ";
                                    }
                                    else
                                    {
                                        PAR_Lote = PAR_Lote + @"'" + tsVal.ToString(@"hh\:mm\:ss") + @"', ";
                                    }
                                }
                                else
                                if (c.DataType == Type.GetType("System.Int16") || c.DataType == Type.GetType("System.Int32") || c.DataType == Type.GetType("System.Int64"))
                                {
                                    // Integers go unquoted, with any comma in their text changed
                                    // to a dot; for example 42 is written as 42. Null or empty
                                    // text becomes NULL.
                                    sVal = FuncionesComunes.NNString(obVal).Replace(@",", @".");

                                    if (string.IsNullOrEmpty(sVal))
                                    {
                                        PAR_Lote = PAR_Lote + @"NULL, ";
                                    }
                                    else
                                    {
                                        PAR_Lote = PAR_Lote + sVal + @", ";
                                    }
                                }
                                else
                                {
                                    // Any other type (decimals, booleans, etc.) is written as its
                                    // quoted string form. This relies on the target casting the
                                    // text; numbers are written in the invariant format.
                                    sVal = obVal is IFormattable fVal ? fVal.ToString(null, CultureInfo.InvariantCulture) : FuncionesComunes.NNString(obVal);

                                    if (string.IsNullOrEmpty(sVal))
                                    {
                                        PAR_Lote = PAR_Lote + @"NULL, ";
                                    }
                                    else
                                    {
                                        PAR_Lote = PAR_Lote + @"'" + sVal.Replace("'", "''") + @"', ";
                                    }
                                }
                            }

                            // Drops the last ", " and closes the row with ");", so each row is a
                            // complete INSERT statement inside the block.
                            PAR_Lote = PAR_Lote.Substring(0, PAR_Lote.Length - 2) + ");";

                            // Example: 600 rows run blocks at rows 250 and 500, then a final one
                            // at row 600 with 100 rows. Progress is raised once per block with the
                            // running row count and the total.
                            if (iHilo == 250 || i == count)
                            {
                                switch (Tabla)
                                {
                                    case "ASIENTOS":
                                        EstructuraOutput_ASIENTOS?.Invoke(" - " + Tabla + " " + i.ToString() + " / " + count.ToString(), count, i);
                                        break;
                                    case "DETASIENTOS":
                                        EstructuraOutput_DETASIENTOS?.Invoke(" - " + Tabla + " " + i.ToString() + " / " + count.ToString(), count, i);
                                        break;
                                    case "MOVCONTABLES":
                                        EstructuraOutput_MOVCONTABLES?.Invoke(" - " + Tabla + " " + i.ToString() + " / " + count.ToString(), count, i);
                                        break;
                                    case "DETMOVCONTABLES":
                                        EstructuraOutput_DETMOVCONTABLES?.Invoke(" - " + Tabla + " " + i.ToString() + " / " + count.ToString(), count, i);
                                        break;
                                    case "__LOGS":
                                        EstructuraOutput_LOGS?.Invoke(" - " + Tabla + " " + i.ToString() + " / " + count.ToString(), count, i);
                                        break;
                                    case "MOVNOCONTABLES":
                                        EstructuraOutput_MOVNOCONTABLES?.Invoke(" - " + Tabla + " " + i.ToString() + " / " + count.ToString(), count, i);
                                        break;
                                    case "DETMOVNOCONART":
                                        EstructuraOutput_DETMOVNOCONART?.Invoke(" - " + Tabla + " " + i.ToString() + " / " + count.ToString(), count, i);
                                        break;
                                    default:
                                        EstructuraOutput?.Invoke(" - " + Tabla + " " + i.ToString() + " / " + count.ToString(), count, i);
                                        break;
                                }

                                // The block runs as one statement, so success adds all its rows to
                                // Hilo and failure adds all of them to nHiloBad.
                                if (EntNuevo.EjecutarQuery(string.Format(Bloque, PAR_Lote)))
                                {
                                    Hilo = Hilo + iHilo;
                                }
                                else
                                {
                                    nHiloBad = nHiloBad + iHilo;
                                }

                                // Inicializo las variables.
                                iHilo = 0;
                                PAR_Lote = string.Empty;
                            }
                        }

                        dr.Close();
                        dtCols.Rows.Clear();

                        // hr is cleared before the summary is built, so the returned text holds
                        // only the counts and the dashed rules.
                        hr = string.Empty;

                        // Conteo posterior
                        if (nHiloBad > 0)
                        {
                            hr = hr + FuncionesComunes.Space(80).Replace(" ", "-") + "-";
                        }

                        hr = hr + " - RTA: " + Hilo.ToString() + "/" + nHiloBad.ToString();

                        if (nHiloBad > 0)
                        {
                            hr = hr + "-" + FuncionesComunes.Space(80).Replace(" ", "-") + "-";
                        }

                        switch (Tabla)
                        {
                            case "ASIENTOS":
                                EstructuraOutput_ASIENTOS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + @" - " + Tabla + @" " + hr, 0, 0);
                                break;
                            case "DETASIENTOS":
                                EstructuraOutput_DETASIENTOS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + @" - " + Tabla + @" " + hr, 0, 0);
                                break;
                            case "MOVCONTABLES":
                                EstructuraOutput_MOVCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + @" - " + Tabla + @" " + hr, 0, 0);
                                break;
                            case "DETMOVCONTABLES":
                                EstructuraOutput_DETMOVCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + @" - " + Tabla + @" " + hr, 0, 0);
                                break;
                            case "__LOGS":
                                EstructuraOutput_LOGS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + @" - " + Tabla + @" " + hr, 0, 0);
                                break;
                            case "MOVNOCONTABLES":
                                EstructuraOutput_MOVNOCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + @" - " + Tabla + @" " + hr, 0, 0);
                                break;
                            case "DETMOVNOCONART":
                                EstructuraOutput_DETMOVNOCONART?.Invoke(FuncionesComunes.Now().ToShortTimeString() + @" - " + Tabla + @" " + hr, 0, 0);
                                break;
                            default:
                                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + @" - " + Tabla + @" " + hr, 0, 0);
                                break;
                        }

                        return hr;
                    }
                }
                else
                    return "TABLA VACIA.";
            }
            catch (Exception ex)
            {
                hr = hr + FuncionesComunes.Space(80).Replace(" ", "-") + "-";
                hr = hr + "Error: " + ex.Message + "-";
                hr = hr + FuncionesComunes.Space(80).Replace(" ", "-") + "-";
                return hr;
            }
            // Reached only when the reader came back null; hr is still empty then.
            return hr;
        }

        
        /// <summary>
        /// This maps a column's source type to the DDL type text for the target. Arguments are
        /// positional: the column calls pass the length, precision and scale into taman, preci and
        /// escal; the table calls pass the sub type, scale and precision. Types not listed come
        /// back unchanged.
        /// </summary>
        private string TypeDDLFB4(string tname_Ori, string colum_ori, string dtype, string taman, string preci, string escal)
        {
            // dtype is matched exactly and case-sensitively; each branch either returns a changed
            // type text or the input as is.
            switch (dtype)
	        {
                case "UNKNOWN":
                    return "UNKNOWN";

                case "TEXT":
                    {
                        if (tname_Ori == "TABLES" && colum_ori == "UNKNOWN")
                        {
                            preci = "12";
                            escal = "TEXT";
                        }
                        else
                        if (tname_Ori == "TABLES" && colum_ori == "UNKNOWN")
                        {
                            preci = "5";
                            escal = "UNKNOWN";
                        }
                        else
                        if (tname_Ori == "TABLES" && colum_ori == "UNKNOWN")
                        {
                            preci = "2";
                            escal = "TEXT";
                        }
                        else
                        if (tname_Ori == "TABLES" && colum_ori == "UNKNOWN")
                        {
                            preci = "UNKNOWN";
                            escal = "VARCHAR";
                        }
                        else
                        if (tname_Ori == "TABLES" && colum_ori == "UNKNOWN")
                        {
                            preci = "7";
                            escal = "UNKNOWN";
                        }

                        // In the column calls preci and escal carry the precision and scale, so a
                        // TEXT column with precision 10 and scale 2 gives "TEXT(10, 2)"; for table
                        // "TABLES" and column "UNKNOWN" the first branch above sets them to 12 and
                        // TEXT.
                        return dtype + "(" + preci + ", " + escal + ")";
                    }
                    
                // Example: a length of "3" gives CHAR(3) and "40" gives VARCHAR(40); any length
                // that NNInt32 reads as 3 or less gives CHAR with the length text unchanged.
                case "varchar":         // SQLSERVER
                case "VARYING":         // FB4
                    {
                        long Cant = 0;

                        Cant = FuncionesComunes.NNInt32(taman.Trim());

                        if (Cant <= 3)
                            return "CHAR" + "(" + taman + ")";
                        else
                            return "VARCHAR" + "(" + taman + ")";
                    }

                // Only the two listed table and column pairs become DATE; every other DATETIME
                // stays DATETIME.
                case "DATETIME":
                    {
                        if ((tname_Ori == "DETASIENTOS" && colum_ori == "fec_venci") || (tname_Ori == "DETMOVCONTABLES" && colum_ori == "DETMC_FECHA_PAGO"))
                            return "DATE";

                        return dtype;
                    }
                    
                // Only the four listed table and column pairs become DATETIME; every other DATE
                // stays DATE.
                case "DATE":
                    {
                        if ((tname_Ori == "_USUARIOS" && colum_ori == "_USUARIO")|| (tname_Ori == "_USUARIOS" && colum_ori == "_USUARIO_PASS") || (tname_Ori == "ASIENTOS" && colum_ori == "asi_usuario") || (tname_Ori == "DETASIENTOS" && colum_ori == "usuario"))
                            return "DATETIME";

                        return dtype;
                    }
                // Any other type text, including the mapped TBL$CAMPOS, TBL$TDMS and USUARIOS, is
                // returned unchanged.
                default:
                    return dtype;
            }
        }

        #endregion
    }
}
