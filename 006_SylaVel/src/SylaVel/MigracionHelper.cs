/*
 * Copies a database from one Entorno to another, driven by the schema DataSet read from the
 * origin. Tables are created first. Then each table gets its columns, defaults, primary key and,
 * unless SinDatos is set, its rows. After that come foreign keys, unique constraints, indexes,
 * generators, fixed ALTER statements, further indexes, views, trigger view components and
 * triggers. MigrarBase and MigrarBasePorBloque run that same sequence but move rows and seed
 * generators differently. Seven listed tables are copied on background tasks with their own
 * connections and the rest inline; progress goes out through EstructuraOutput and seven per-table
 * events, while ENOri.DB.CancelarHilo is polled between items.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Threading.Tasks;
using System.Linq;
using Comunes;

namespace SylaVel
{
    public partial class MigracionHelper
    {
        #region Eventos
        /// <summary>
        /// Shape shared by all eight events: msg is the line to show, tot the size of the current
        /// phase and avance the position reached in it. Calls that only log a line pass 0 for both
        /// numbers, while progress calls pass the phase size, which is at least one inside the
        /// loops that raise them, so a handler can tell the two kinds apart by tot.
        /// </summary>
        public delegate void EstructuraOutputEventHandler(string msg, int tot, int avance);

        /// <summary>
        /// General channel for schema steps, errors and the row copies of every table outside the
        /// seven copied in parallel. Every raise in this class is guarded by a null check or
        /// ?.Invoke, so running with no subscriber works.
        /// </summary>
        public event EstructuraOutputEventHandler EstructuraOutput;
        /// <summary>
        /// One event per table copied on its own task, from T_ASIENTOS to T_DETMOVNOCONART. The
        /// copy helpers pick the event by table name in their switch statements, so the messages of
        /// concurrent copies reach separate handlers instead of mixing on EstructuraOutput. These
        /// events, and EstructuraOutput when raised by a copy running in Task.Run, fire on
        /// thread-pool threads, so a UI handler must marshal to its own thread.
        /// </summary>
        public event EstructuraOutputEventHandler EstructuraOutput_ASIENTOS;
        public event EstructuraOutputEventHandler EstructuraOutput_DETASIENTOS;
        public event EstructuraOutputEventHandler EstructuraOutput_MOVCONTABLES;
        public event EstructuraOutputEventHandler EstructuraOutput_DETMOVCONTABLES;
        public event EstructuraOutputEventHandler EstructuraOutput_LOGS;
        public event EstructuraOutputEventHandler EstructuraOutput_MOVNOCONTABLES;
        public event EstructuraOutputEventHandler EstructuraOutput_DETMOVNOCONART;

        #endregion

        #region Migraciones
        /// <summary>
        /// Runs the full migration and returns Str.OK on success, or Str.RESUL followed by the
        /// message of whatever was thrown inside the try. SinDatos skips all row copies but still
        /// builds every object. The order of phases matters: columns and primary keys exist before
        /// rows are loaded, and foreign keys, indexes, views and triggers are added only after all
        /// copies, including the background ones, have ended.
        /// </summary>
        public string MigrarBase(Entorno ENOri, Entorno ENDes, bool SinDatos = false)
        {
            try
            {
                // Later phases read the named tables of this DataSet (TABLES, INDEXS, CAMPOS,
                // INDICES, GENERADORES, TRIGGERS and the I5_ tables), so what GetSchemaXML returns
                // decides what gets created in the destination.
                DataSet dsOri = ENOri.DB.GetSchemaXML();

                // A null or table-less schema aborts before the destination is even connected; the
                // throw lands in the catch and becomes the returned error text.
                if (dsOri == null || dsOri.Tables.Count == 0)
                {
                    throw new Exception("没有目标基础结构");
                }
                // Cleared before work starts so a cancel left over from an earlier run does not
                // stop this one at its first check; the finally block clears it again on every
                // exit.
                ENOri.DB.CancelarHilo = false;

                // This one destination connection carries all DDL and the inline row copies. The
                // seven parallel tables get connections of their own later, so their copies do not
                // share this one with the main thread.
                ENDes.Conectar();

                // i counts the background copy tasks started so far and is the next free slot in
                // TapuksFB2. Avance is the progress position and is set back to zero at the start
                // of each phase, so the tot/avance pairs in events refer to the phase being run.
                int i = 0, Avance = 0;
                string querycreate = null;
                // res is passed by reference to every EjecutarQuery call and, after a failed call,
                // holds the text that is logged. Later it also holds the strings returned by the
                // copy helpers.
                string res = Str.VACIO;
                // SaveCa drives the two retry loops near the end: a pass that hits a retryable
                // error sets it, and the do-while repeats while it is true.
                bool SaveCa;

                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.AA_CreandoTablas, 0, 0);
                }

                #region Creo Tablas
                Avance = 0;

                // Phase one creates every table before any column, key or data is added, so later
                // phases can refer to any table regardless of the order rows appear in this
                // DataTable.
                foreach (DataRow r in dsOri.Tables[Str.TABLES].Rows)
                {
                    Avance++;
                    string tname_Ori = r[Str.NAME].ToString().ToUpper();

                    // Rows whose name contains Str.SYSTEM_TABLE are skipped, but Avance was
                    // already incremented, so the progress total still counts them.
                    if (!tname_Ori.Contains(Str.SYSTEM_TABLE))
                    {
                        string tremarks = FuncionesComunes.NNString(r[Str.REMARKS]).ToUpper();
                        string tref = FuncionesComunes.NNString(r[Str.TABLE_TABREF]);
                        string tdocu = FuncionesComunes.NNString(r[Str.TABLE_DOCU]);
                        string absoluteDocu = FuncionesComunes.NNString(r[Str.TABLE_ALIAS]);

                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.CREANDO_TABLA + tname_Ori, dsOri.Tables[Str.TABLES].Rows.Count, Avance);
                        }

                        // T_UTILIDA is not created here. Its primary row, if INDEXS has one, still
                        // reaches the ALTER TABLE phase below, which sends an ALTER for it anyway.
                        if (tname_Ori != Str.T_UTILIDA)
                        {
                            // The table is created from its remarks, alias, tabref and docu values
                            // through TypeDDLFB4, with Str.AA_REMARKS in the table slot and the
                            // table name in the column slot. The real columns are added later, one
                            // table at a time, by ALTER TABLE.
                            querycreate = Str.CREATE_TABLE + tname_Ori + Str.PABRE + TypeDDLFB4(Str.AA_REMARKS, tname_Ori, tremarks, absoluteDocu, tref, tdocu) + Str.PCOMA;
                            if (ENDes.EjecutarQuery(querycreate, true, ref res))
                            {
                                if (EstructuraOutput != null)
                                {
                                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.CreateTable + tname_Ori + Str.DONE, 0, 0);
                                }
                            }
                            else
                            {
                                if (EstructuraOutput != null)
                                {
                                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.CreateTable + tname_Ori + Str.Fallo + res, 0, 0);
                                }

                                // Any failed CREATE TABLE aborts the whole run. Tables created
                                // before it stay in the destination, since nothing in this method
                                // drops them.
                                throw new Exception(Str.ErrorCreandoTablas);
                            }
                        }
                    }
                }

                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FinalizoCreacionTables, 0, 0);
                }

                #endregion

                #region Pks
                // Only rows matching Str.ESPRIMARY drive the column, key and copy phase. A table
                // without such a row is created above but gets no columns, no key and no data
                // here.
                DataRow[] rows = dsOri.Tables[Str.INDEXS].Select(Str.ESPRIMARY);
                // AP is the processing order for the column and data phase, built by the two
                // passes below.
                List<DataRow> AP = new List<DataRow>();

                // First pass: rows of the seven parallel tables go to the front of AP, so their
                // background copies are launched before the long sequence of inline copies for the
                // other tables.
                foreach (DataRow r in rows)
                {
                    //primero las tablas que se pasan en paralelo
                    string[] tablascreadasrecientemente = { Str.T_ASIENTOS, Str.T_DETASIENTOS, Str.T_MOVCONTABLES, Str.T_DETMOVCONTABLES, Str.T_LOGS, Str.T_MOVNOCONTABLES, Str.T_DETMOVNOCONART };
                    if (tablascreadasrecientemente.Contains(r[Str.TABLE_NAME].ToString().ToUpper()))
                    {
                        AP.Add(r);
                        continue;
                    }
                }

                #region  resto 
                // Second pass appends every other primary row in its original order. Together the
                // passes keep each row once; a table listed on several ESPRIMARY rows is processed
                // once per row.
                foreach (DataRow r in rows)
                {
                    //resto de tablas
                    string[] tablascreadasrecientemente = { Str.T_ASIENTOS, Str.T_DETASIENTOS, Str.T_MOVCONTABLES, Str.T_DETMOVCONTABLES, Str.T_LOGS, Str.T_MOVNOCONTABLES, Str.T_DETMOVNOCONART };
                    if (tablascreadasrecientemente.Contains(r[Str.TABLE_NAME].ToString().ToUpper()))
                        continue;

                    AP.Add(r);
                }
                #endregion

                #endregion

                #region Campos
                Avance = 0;
                // Holds the background copy tasks, filled in order through i, with one slot per
                // case label of the switch below. A slot stays null if its table has no row in AP,
                // which is why the wait filters nulls. An eighth launch would throw
                // IndexOutOfRangeException, which ends the run through the catch.
                Task<string>[] TapuksFB2 = new Task<string>[7];

                // For each table: one ALTER TABLE adds all columns, the deferred default
                // statements run, the primary key is added, then the rows are copied. Rows can
                // only go in after the columns exist, so the copy sits inside this loop rather
                // than in a later phase.
                foreach (DataRow r in AP)
                {
                    // Declared inside the loop body, so each lambda passed to Task.Run captures
                    // its own pair of connections. If they were declared outside the loop, every
                    // task would read whichever pair was assigned last.
                    Entorno EntOrigen, EntNuevo;

                    Avance++;
                    // Set when any column's FIELD_TYPE starts with Str.IBM. It later chooses
                    // PasaTablaAFB4, which binds values as parameters, over
                    // PasaTablaAFB4PorBloque, which writes them as literals.
                    bool contieneCampoConVarcharyMasde1000 = false;
                    string tname_Ori = r[Str.TABLE_NAME].ToString().ToUpper();
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.ENTABLE + tname_Ori + Str.FDASH, rows.Length, Avance);
                    }

                    // The cancel flag is checked here, once per table, before any DDL for that
                    // table is sent.
                    if (ENOri.DB.CancelarHilo)
                    {
                        throw new Exception(Str.Cancelado);
                    }

                    // Default-value statements are gathered here and run only after the ALTER
                    // TABLE succeeds, since they refer to columns that the ALTER creates.
                    List<string> Others_Indx_Querys = new List<string>();
                    // querycreate accumulates one ADD clause per column and is sent as a single
                    // statement.
                    querycreate = Str.ALTER_TABLE_ADD + tname_Ori + Str.ALTER_TABLE_PK;

                    // Column rows are picked by a filter made of Str.INDICE, the table name and
                    // Str.PCOMILLA; the columns are added in DataTable order.
                    foreach (var w in dsOri.Tables[Str.CAMPOS].Select(Str.INDICE + tname_Ori + Str.PCOMILLA))
                    {
                        string column_name = w[Str.COLUMN_NAME].ToString().ToUpper();
                        string tdominio = w[Str.TYPE_NAME].ToString().ToUpper();
                        string tuktipo = FuncionesComunes.NNString(w[Str.FIELD_TYPE]).ToUpper();
                        string torinulls = FuncionesComunes.NNString(w[Str.DEFAULT_VALUE]);

                        // Only a non-empty DEFAULT_VALUE produces a statement; the value is placed
                        // between the DEFAULTQUERY pieces as read from the schema.
                        if (torinulls != Str.VACIO)
                        {
                            Others_Indx_Querys.Add(Str.DEFAULTQUERY_FIRST + tname_Ori + Str.DEFAULTQUERY_SECOND + column_name + Str.DEFAULTQUERY_THIRD + torinulls + Str.PCIERRECOMILLA);
                        }

                        // Types starting with Str.IBM become TYPE_VARBINARY when they contain
                        // Str.VARBINARY and TYPE_CHAR otherwise, and the table is marked for the
                        // parameter-based copy. The rewritten tuktipo is used only when the column
                        // has no TYPE_NAME, because tdominio wins in the TypeDDLFB4 call below.
                        if (tuktipo.StartsWith(Str.IBM))
                        {
                            contieneCampoConVarcharyMasde1000 = true;
                            if (tuktipo.Contains(Str.VARBINARY))
                            {
                                tuktipo = Str.TYPE_VARBINARY;
                            }
                            else
                            {
                                tuktipo = Str.TYPE_CHAR;
                            }
                        }

                        // Checked after the Str.IBM rewrite, so a value produced there is compared
                        // too. VARCHAR and NUMERIC field types both become TYPE_TEXT, which again
                        // matters only when TYPE_NAME is empty.
                        if (tuktipo == Str.T_VARCHAR || tuktipo == Str.T_NUMERIC)
                        {
                            tuktipo = Str.TYPE_TEXT;
                        }

                        string tpreci = FuncionesComunes.NNString(w[Str.NUMERIC_PRECISION]);
                        string tescal = FuncionesComunes.NNString(w[Str.NUMERIC_SCALE]);
                        string tndim = FuncionesComunes.NNString(w[Str.COLUMN_SIZE]);
                        string tdefault = FuncionesComunes.NNString(w[Str.COLUMN_DEFAULT]).ToUpper();
                        string tnulls = FuncionesComunes.NNString(w[Str.NULLABLE]).ToUpper();

                        // Each clause is Str.ADD, the name, the type from TypeDDLFB4, the
                        // COLUMN_DEFAULT text, then Str.SPACE when NULLABLE equals Str.IS_NULLABLE
                        // or Str.NOTNULL otherwise, and a trailing Str.COMMA.
                        querycreate = querycreate + Str.ADD + column_name + Str.SPACE + TypeDDLFB4(tname_Ori, column_name, string.IsNullOrEmpty(tdominio) ? tuktipo : tdominio, tndim, tpreci, tescal) + Str.SPACE
                            + tdefault + FuncionesComunes.IIf(tnulls == Str.IS_NULLABLE, Str.SPACE, Str.NOTNULL).ToString() + Str.COMMA;
                    }

                    // Len minus 1 cuts one character from the trimmed statement, the separator
                    // after the last clause; with three columns, only the third clause loses its
                    // Str.COMMA. If the table has no column rows, the last character of the
                    // opening text is cut instead.
                    querycreate = FuncionesComunes.Left(querycreate.Trim(), FuncionesComunes.Len(querycreate.Trim()) - 1);
                    querycreate = querycreate + Str.ALTER_TABLE_TRAI;

                    // Default statements run only when the ALTER succeeded. Their failures are
                    // logged between dotted lines and the loop goes on, while a failed ALTER
                    // aborts the run.
                    if (ENDes.EjecutarQuery(querycreate, true, ref res))
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.ALTERTABLE + tname_Ori + Str.DONE, 0, 0);
                        }

                        foreach (string q in Others_Indx_Querys)
                        {
                            if (!ENDes.EjecutarQuery(q, true, ref res))
                            {
                                if (EstructuraOutput != null)
                                {
                                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                                }

                                if (EstructuraOutput != null)
                                {
                                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + querycreate + Str.Nueva + q + Str.Fallo + res, 0, 0);
                                }

                                if (EstructuraOutput != null)
                                {
                                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FLINE + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                                }
                            }
                        }
                    }
                    else
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.ALTERTABLE + tname_Ori + Str.Fallo + res, 0, 0);
                        }

                        throw new Exception(Str.ErrorCreandoTablas);
                    }

                    #region PkQuery
                    string AS400NamePK = Str.VACIO;

                    // MakePK builds the key column list from the schema and may replace
                    // AS400NamePK through the ref argument. An empty result means no primary-key
                    // constraint is added for this table.
                    string pkq = ENOri.MakePK(dsOri, tname_Ori, ref AS400NamePK);

                    if (!string.IsNullOrEmpty(pkq))
                    {
                        // A name not starting with Str.PK is replaced by Str.PK plus the table
                        // name, so every primary key added here carries that prefix.
                        if (!AS400NamePK.StartsWith(Str.PK))
                        {
                            AS400NamePK = Str.PK + tname_Ori;
                        }

                        // A failed primary key aborts the run like a failed ALTER, so rows are
                        // loaded only after the key, when there is one, is in place.
                        querycreate = Str.ALTER_TABLE + tname_Ori + Str.ALTER_TABLE_ADD_CONSTRAINT + AS400NamePK + Str.ALTER_TABLE_PK2 + pkq + Str.PCOMA;

                        if (ENDes.EjecutarQuery(querycreate, true, ref res))
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.UPDATETABLE + tname_Ori + Str.DONE, 0, 0);
                            }
                        }
                        else
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.UPDATETABLE + tname_Ori + Str.Fallo + res, 0, 0);
                            }

                            throw new Exception(Str.ErrorCreandoTablas);
                        }
                    }
                    #endregion

                    // With SinDatos set only the structure is built; no task is launched and the
                    // wait after the loop is skipped as well.
                    if (!SinDatos)
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.TRANSFIRIENDOFORM + tname_Ori, 0, 0);
                        }

                        // The seven case labels are the tables copied in parallel; every other
                        // table falls to default and is copied inline before the loop moves on.
                        switch (tname_Ori)
                        {
                            case Str.T_ASIENTOS:
                            case Str.T_DETASIENTOS:
                            case Str.T_MOVCONTABLES:
                            case Str.T_DETMOVCONTABLES:
                            case Str.T_LOGS:
                            case Str.T_MOVNOCONTABLES:
                            case Str.T_DETMOVNOCONART:
                                {
                                    // Each parallel copy gets a fresh Entorno per side, with
                                    // EntornoUnico set and the server, base, user, password and
                                    // port taken from the shared ones, and each is connected
                                    // before the task starts. Both are created with
                                    // EMotores.E_SQL, whatever engine ENOri and ENDes use.
                                    EntOrigen = new Entorno(Comunes.FuncionesComunes.EMotores.E_SQL)
                                    {
                                        EntornoUnico = true,
                                        Server = ENOri.Server,
                                        Base = ENOri.Base,
                                        User = ENOri.User,
                                        Pass = ENOri.Pass,
                                        Port = ENOri.Port
                                    };
                                    EntOrigen.Conectar();

                                    EntNuevo = new Entorno(Comunes.FuncionesComunes.EMotores.E_SQL)
                                    {
                                        EntornoUnico = true,
                                        Server = ENDes.Server,
                                        Base = ENDes.Base,
                                        User = ENDes.User,
                                        Pass = ENDes.Pass,
                                        Port = ENDes.Port
                                    };
                                    EntNuevo.Conectar();

                                    // Tables with a Str.IBM field type go to PasaTablaAFB4, one
                                    // parameterized INSERT per row; the rest to
                                    // PasaTablaAFB4PorBloque, which sends rows in groups of up to
                                    // 250.
                                    if (contieneCampoConVarcharyMasde1000)
                                    {
                                        // Task.Run starts the copy on the thread pool and returns
                                        // at once. Its string result is read only after
                                        // Task.WaitAll, so a failed parallel copy does not stop
                                        // this loop.
                                        TapuksFB2[i] = Task.Run(() =>
                                        {
                                            return PasaTablaAFB4(tname_Ori, EntOrigen, EntNuevo);
                                        });
                                    }
                                    else
                                    {
                                        TapuksFB2[i] = Task.Run(() =>
                                        {
                                            return PasaTablaAFB4PorBloque(tname_Ori, EntOrigen, EntNuevo);
                                        });
                                    }
                                    // Moves to the next free slot only after a task has been
                                    // stored in the current one.
                                    i++;
                                }
                                break;
                            default:
                                {
                                    if (contieneCampoConVarcharyMasde1000)
                                    {
                                        // Non-parallel tables are copied synchronously on the
                                        // shared connections. Their result is checked right after
                                        // the copy.
                                        res = PasaTablaAFB4(tname_Ori, ENOri, ENDes);
                                    }
                                    else
                                    {
                                        res = PasaTablaAFB4PorBloque(tname_Ori, ENOri, ENDes);
                                    }

                                    // The copy helpers catch their own exceptions and return text.
                                    // A result counts as failed only when it contains Str.Fallo
                                    // followed by Str.Space10, and then the run stops before the
                                    // next table.
                                    if (res.Contains(Str.Fallo + Str.Space10))
                                    {
                                        if (EstructuraOutput != null)
                                        {
                                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.PRESMA + res, 0, 0);
                                        }
                                        throw new Exception(Str.ErrordeDatos);
                                    }
                                }
                                break;
                        }
                    }

                }

                // All background copies must end before foreign keys, indexes and triggers are
                // added to the same tables.
                if (!SinDatos)
                {
                    // Unused slots are null, and Task.WaitAll throws ArgumentException for a null
                    // element, so only launched tasks are kept. With no launched task the array is
                    // empty and the wait returns at once.
                    Task<string>[] lanzadas = TapuksFB2.Where(t => t != null).ToArray();
                    Task[] tsk = lanzadas;

                    // Blocks until every launched copy ends. If a task faulted, WaitAll throws an
                    // AggregateException, which the catch turns into the returned error text.
                    Task.WaitAll(tsk);
                    // Results are checked in launch order. The first one carrying the failure
                    // marker aborts the run, so results after it are not reported; passing ones
                    // are logged after Str.RESMA.
                    foreach (var t in lanzadas)
                    {
                        res = t.Result;
                        if (res.Contains(Str.Fallo + Str.Space10))
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.PRESMA + res, 0, 0);
                            }

                            throw new Exception(Str.ErrordeDatos);
                        }
                        else
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.RESMA + res, 0, 0);
                            }
                        }
                    }
                }
                #endregion

                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.AD_FKs, 0, 0);
                }

                #region FKs
                // Foreign keys come after all data copies, so the order in which tables were
                // copied does not have to follow their references.
                rows = dsOri.Tables[Str.I5_REFERENTIAL_CONSTRAINTS].Select(Str.VACIO);
                Avance = 0;

                foreach (DataRow r in rows)
                {
                    Avance++;
                    string tname_Ori = r[Str.TABLE_NAME].ToString().ToUpper();
                    string R = r[Str.REFERENTIAL_NAME].ToString();
                    string ON_UPDATE = r[Str.UPDATE_RULE].ToString();
                    string ON_DELETE = r[Str.DELETE_RULE].ToString();
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.CREANDO_FK + R + Str.FDASH, rows.Length, Avance);
                    }

                    if (ENOri.DB.CancelarHilo)
                    {
                        throw new Exception(Str.Cancelado);
                    }

                    // A is the reference text MakeFK returns for this constraint; its part before
                    // the first Str.PCIERRE also feeds the generated name below.
                    string A = ENOri.MakeFK(dsOri, tname_Ori, R);
                    // A name not starting with Str.FK is replaced by Str.FK, the table name,
                    // Str.VIS and the text of A before its first Str.PCIERRE, with Str.BBAR turned
                    // into Str.VIS and Str.PAR_ABRE and Str.PCIERRE removed. Convert.ToChar throws
                    // FormatException unless Str.PCIERRE is a single character.
                    if (!R.StartsWith(Str.FK))
                    {
                        R = Str.FK + tname_Ori + Str.VIS + A.Split(System.Convert.ToChar(Str.PCIERRE))[0].Replace(Str.BBAR, Str.VIS).Replace(Str.PAR_ABRE, Str.VACIO).Replace(Str.PCIERRE, Str.VACIO).Trim();
                    }

                    querycreate = Str.ALTER_TABLE + tname_Ori + Str.ALTER_TABLE_ADD_CONSTRAINT + R + Str.ALTER_TABLE_FK + A + Str.SPACE;
                    // Update and delete rules are written only when they differ from Str.RESTRICT;
                    // a Str.RESTRICT rule adds no clause.
                    if (ON_UPDATE != Str.RESTRICT)
                    {
                        querycreate = querycreate + Str.ON_UPDATE + ON_UPDATE;
                    }
                    if (ON_DELETE != Str.RESTRICT)
                    {
                        querycreate = querycreate + Str.ON_DELETE + ON_DELETE;
                    }
                    querycreate += Str.PCOMA;
                    // Unlike the earlier phases, a failed foreign key is only logged, together
                    // with the full statement, and the loop continues with the next one.
                    if (ENDes.EjecutarQuery(querycreate, true, ref res))
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FKP + tname_Ori + Str.SPACE + R + Str.DONE, 0, 0);
                        }

                    }
                    else
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                        }

                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + querycreate + Str.ENFK + tname_Ori + Str.SPACE
                                + R + Str.Fallo + res, 0, 0);
                        }

                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FLINE + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                        }
                    }
                }
                #endregion

                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.AD_UKs, 0, 0);
                }

                #region UKs
                // ToTable(true, ...) keeps one row per distinct pair of constraint and table name,
                // so a constraint listed on several rows yields a single ALTER TABLE.
                DataTable dt = dsOri.Tables[Str.I5_NOMBRE_CONSTRAINT].DefaultView.ToTable(true, Str.CONSTRAINT_NAME, Str.TABLE_NAME);
                if (dt.Rows.Count > 0)
                {
                    Avance = 0;
                    foreach (DataRow r in dt.Rows)
                    {
                        Avance++;
                        string UKN = FuncionesComunes.NNString(r[Str.CONSTRAINT_NAME]);
                        string tname_Ori = FuncionesComunes.NNString(r[Str.TABLE_NAME]);
                        // Tables whose name starts with Str.QSYS2 are skipped without a progress
                        // event, so Avance can jump between reported values.
                        if (!tname_Ori.StartsWith(Str.QSYS2))
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.UKP + UKN + Str.FDASH, dt.Rows.Count, Avance);
                            }

                            if (ENOri.DB.CancelarHilo)
                            {
                                throw new Exception(Str.Cancelado);
                            }

                            // MakeUK returns the column list and may rename UKN through ref; the
                            // statement uses the name after that call. Failures below are logged
                            // and the loop moves on.
                            string UK = ENOri.MakeUK(dsOri, tname_Ori, ref UKN);
                            querycreate = Str.ALTER_TABLE + tname_Ori + Str.ALTER_TABLE_ADD_CONSTRAINT + UKN + Str.UKP2 + UK + Str.PCOMA;

                            if (ENDes.EjecutarQuery(querycreate, true, ref res))
                            {
                                if (EstructuraOutput != null)
                                {
                                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.UK + tname_Ori + Str.SPACE + UKN + Str.DONE, 0, 0);
                                }
                            }
                            else
                            {
                                if (EstructuraOutput != null)
                                {
                                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                                }

                                if (EstructuraOutput != null)
                                {
                                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.UK + tname_Ori + Str.SPACE + UKN + Str.Fallo + res, 0, 0);
                                }

                                if (EstructuraOutput != null)
                                {
                                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FLINE + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                                }
                            }
                        }
                    }
                }
                #endregion

                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.AD_IDX, 0, 0);
                }

                #region Indices
                // Every row of INDICES advances the progress counter, but only names starting with
                // Str.I0I are created.
                rows = dsOri.Tables[Str.INDICES].Select(Str.VACIO);
                Avance = 0;

                foreach (DataRow r in rows)
                {
                    Avance++;
                    string IndexIndx = r[Str.INDEX_NAME].ToString();
                    string tname_Ori = r[Str.TABLE_NAME].ToString();
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.ADI + IndexIndx + Str.FDASH, rows.Length, Avance);
                    }

                    if (IndexIndx.StartsWith(Str.I0I))
                    {
                        if (ENOri.DB.CancelarHilo)
                        {
                            throw new Exception(Str.Cancelado);
                        }

                        // MakeIDX builds the column part and may change IndexIndx through ref, so
                        // the created index name can differ from the one shown in the progress
                        // line above.
                        string I = ENOri.MakeIDX(dsOri, tname_Ori, ref IndexIndx);
                        querycreate = Str.CREATE_INDEX + IndexIndx + Str.ALTER_TABLE_IDX + tname_Ori + I + Str.IDX_TRAI;

                        if (ENDes.EjecutarQuery(querycreate, true, ref res))
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.IDX + tname_Ori + Str.SPACE + IndexIndx + Str.DONE, 0, 0);
                            }
                        }
                        else
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                            }

                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.IDX + tname_Ori + Str.SPACE + IndexIndx + Str.Fallo + res, 0, 0);
                            }

                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FLINE + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                            }
                        }
                    }
                }
                #endregion

                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.AD_GEN, 0, 0);
                }

                #region Generadores
                // Generators selected with Str.ESNULL are created one by one. A failed CREATE is
                // logged, and the SET statement below is still sent for that name.
                rows = dsOri.Tables[Str.GENERADORES].Select(Str.ESNULL);
                Avance = 0;

                foreach (DataRow r in rows)
                {
                    Avance++;
                    string genName = r[Str.GENERATOR_NAME].ToString();
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.GEN + genName + Str.FDASH, rows.Length, Avance);
                    }

                    if (ENOri.DB.CancelarHilo)
                    {
                        throw new Exception(Str.Cancelado);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.CREANDO_GEN + genName + Str.FDASH, 0, 0);
                    }

                    querycreate = Str.CREATE_GENERATOR + genName.ToUpper() + Str.FIN_SENTENCIA;
                    if (ENDes.EjecutarQuery(querycreate, true, ref res))
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.GENOK + genName + Str.DONE, 0, 0);
                        }
                    }
                    else
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                        }

                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.GENFAIL + genName + Str.Fallo + res, 0, 0);
                        }

                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                        }
                    }

                    // The value is fixed at 0, so generators in the destination start from zero
                    // here; MigrarBasePorBloque takes the value from the origin instead.
                    int valorGen = 0;
                    querycreate = Str.SET_GENERATOR + genName.ToUpper() + Str.TO + valorGen.ToString() + Str.FIN_SENTENCIA;
                    if (ENDes.EjecutarQuery(querycreate, true, ref res))
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.GENOK + genName + Str.DONE, 0, 0);
                        }
                    }
                    else
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                        }

                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.GENFAIL + genName + Str.Fallo + res, 0, 0);
                        }

                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                        }
                    }
                }
                #endregion

                #region Sentencias fijas
                // Five fixed statements follow in this order, after keys, indexes and generators
                // exist. Each one aborts the run on failure with Str.QUERYFF plus the statement
                // text.
                querycreate = Str.ALTER_TABLE_Saldo;
                if (ENDes.EjecutarQuery(querycreate, true, ref res))
                {
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FFK, 0, 0);
                    }
                }
                else
                {
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.ERRORASK + res, 0, 0);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                    }

                    throw new Exception(Str.QUERYFF + querycreate);
                }

                querycreate = Str.ALTER_TABLE_Codcobs;
                if (ENDes.EjecutarQuery(querycreate, true, ref res))
                {
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FFK2, 0, 0);
                    }
                }
                else
                {
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.ERRORASK2 + res, 0, 0);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                    }
                    throw new Exception(Str.QUERYFF + querycreate);
                }

                querycreate = Str.ALTER_TABLE_AddNObaju;
                if (ENDes.EjecutarQuery(querycreate, true, ref res))
                {
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FFK3, 0, 0);
                    }
                }
                else
                {
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.ERRORASK3 + res, 0, 0);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                    }

                    throw new Exception(Str.QUERYFF + querycreate);
                }

                querycreate = Str.ALTER_TABLE_4;
                if (ENDes.EjecutarQuery(querycreate, true, ref res))
                {
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FFK4, 0, 0);
                    }
                }
                else
                {
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.ERRORASK4 + res, 0, 0);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                    }

                    throw new Exception(Str.QUERYFF + querycreate);
                }

                // Last fixed statement. MigrarBasePorBloque sends Str.ALTER_TABLE_6 in this
                // position instead, while reusing the FFK5 and ERRORASK5 messages.
                querycreate = Str.ALTER_TABLE_5;
                if (ENDes.EjecutarQuery(querycreate, true, ref res))
                {
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FFK5, 0, 0);
                    }
                }
                else
                {
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.ERRORASK5 + res, 0, 0);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                    }

                    throw new Exception(Str.QUERYFF + querycreate);
                }
                #endregion

                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.AD_INDX, 0, 0);
                }

                // Second index set, from I5_INDX filtered with Str.ESINDEX; the columns of each
                // index come from I5_INDEX_COLUMN_USE.
                rows = dsOri.Tables[Str.I5_INDX].Select(Str.ESINDEX);

                // A failure whose message contains Str.UNIQUE marks the pass for another round.
                // Only the indexes that failed are then sent again, so indexes that failed because
                // of an ordering issue can be tried again after the others exist. A pass that
                // creates none of them aborts, as does any other error.
                do
                {
                    SaveCa = false;
                    Avance = 0;
                    // pendientes gathers the rows that failed with Str.UNIQUE in this pass and
                    // becomes the row set of the next pass.
                    List<DataRow> pendientes = new List<DataRow>();
                    foreach (DataRow r in rows)
                    {
                        Avance++;
                        string IndexName = r[Str.INDX_NAME].ToString();
                        string IndexType = FuncionesComunes.NNString(r[Str.INDEX_TYPE]);
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.INDX + IndexName + Str.FDASH, rows.Length, Avance);
                        }

                        if (ENOri.DB.CancelarHilo)
                        {
                            throw new Exception(Str.Cancelado);
                        }

                        // Statement layout: Str.INDEXFM, the name, Str.INDEXFM2, the column names
                        // in DataTable order each followed by Str.COMMA, then Str.TIMEONE and the
                        // index type.
                        querycreate = Str.INDEXFM + IndexName + Str.INDEXFM2;

                        foreach (var w in dsOri.Tables[Str.I5_INDEX_COLUMN_USE].Select(Str.INDEX_FILTER + IndexName + Str.PCOMILLA))
                        {
                            string taman = FuncionesComunes.NNString(w[Str.COLUMN_NAME]).ToUpper();
                            querycreate = querycreate + taman + Str.COMMA;
                        }

                        // Removes the separator after the last column; with no column rows it cuts
                        // the last character of the header instead.
                        querycreate = FuncionesComunes.Left(querycreate.Trim(), FuncionesComunes.Len(querycreate.Trim()) - 1);
                        querycreate = querycreate + Str.TIMEONE + IndexType;
                        // Str.PCOMA is added only when the type text did not already end with it,
                        // so it is not doubled.
                        if (!querycreate.Trim().EndsWith(Str.PCOMA))
                        {
                            querycreate = querycreate + Str.PCOMA;
                        }

                        querycreate = querycreate + Str.FLINE;
                        if (ENDes.EjecutarQuery(querycreate, true, ref res))
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.INDXP + IndexName + Str.DONE, 0, 0);
                            }
                        }
                        else if (res.Contains(Str.UNIQUE))
                        {
                            // A failure whose text contains Str.UNIQUE is kept for the next pass
                            // rather than aborting, and nothing is logged for it at this point.
                            SaveCa = true;
                            pendientes.Add(r);
                        }
                        else
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                            }

                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.INDXP + IndexName + Str.Fallo + res, 0, 0);
                            }

                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                            }

                            throw new Exception(Str.QUERYFF + querycreate);
                        }
                    }
                    // No-progress guard: if every row of this pass failed with Str.UNIQUE, the
                    // next pass would be identical, so the run aborts. Example: 5 rows, 2 fail, so
                    // the next pass has 2; if both fail again, 2 equals 2 and it throws with the
                    // last statement built.
                    if (SaveCa && pendientes.Count == rows.Length)
                    {
                        throw new Exception(Str.QUERYFF + querycreate);
                    }

                    // Only the failed rows are tried again. When SaveCa is false, pendientes is
                    // empty and the loop ends.
                    rows = pendientes.ToArray();
                } while (SaveCa);

                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.AD_I5VV, 0, 0);
                }

                // Views come after tables, keys and indexes, and are retried as a group when one
                // fails with Str.VIEWFAIL or Str.UNIQUE.
                rows = dsOri.Tables[Str.I5_VIEWS].Select(Str.ESVISTA);

                do
                {
                    // Unlike the index loop, rows is not narrowed between passes: each pass sends
                    // every selected view again, and the loop ends only after a pass in which no
                    // view hit a retryable error.
                    SaveCa = false;
                    Avance = 0;
                    foreach (DataRow r in rows)
                    {
                        Avance++;
                        string viewName = r[Str.VIEWNAME].ToString();
                        string selectedView = FuncionesComunes.NNString(r[Str.VIEW_DEFINITION]);

                        // One trailing Str.PCOMA is removed from the stored definition, because
                        // the statement appends its own at the end.
                        if (selectedView.Trim().EndsWith(Str.PCOMA))
                        {
                            selectedView = FuncionesComunes.Left(selectedView.Trim(), FuncionesComunes.Len(selectedView.Trim()) - 1);
                        }

                        // temporaryString keeps the definition after this single trim and is what
                        // goes into the statement; the second trim below only changes
                        // selectedView.
                        string temporaryString = selectedView;
                        if (selectedView.Trim().EndsWith(Str.PCOMA))
                        {
                            selectedView = FuncionesComunes.Left(selectedView.Trim(), FuncionesComunes.Len(selectedView.Trim()) - 1);
                        }

                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.VIEW + viewName + Str.FDASH, rows.Length, Avance);
                        }

                        if (ENOri.DB.CancelarHilo)
                        {
                            throw new Exception(Str.Cancelado);
                        }

                        // Header: Str.VIEWFM, the view name and Str.COMMATAB. Up to two column
                        // lists follow, then Str.DEFINE and the definition.
                        querycreate = Str.VIEWFM + viewName + Str.COMMATAB;

                        // First column list: rows matched by the filter ending in Str.PCOMILLA2,
                        // sorted by ORDINAL_POSITION so columns keep their position in the view.
                        DataRow[] columns = dsOri.Tables[Str.I5_VIEW_COLUMN_USE].Select(Str.VIEW_NAME_FILTER + viewName + Str.PCOMILLA2, Str.ORDINAL_POSITION);

                        if (Enumerable.Count(columns) > 0)
                        {
                            querycreate += Str.PABRE_COLS;
                            foreach (DataRow row in columns)
                            {
                                string columnName = FuncionesComunes.NNString(row[Str.FIELD_NAME]).ToUpper();
                                string typeColumn = FuncionesComunes.NNString(row[Str.VIEW_DATA_TYPE]).ToUpper();
                                string type = FuncionesComunes.NNString(row[Str.TABLE_TABREF]);
                                string soloCampo = FuncionesComunes.NNString(row[Str.TABLE_DOCU]);
                                string type2 = FuncionesComunes.NNString(row[Str.DATA_SIZE]);
                                string computado = FuncionesComunes.NNString(row[Str.COMPUTED_SOURCE]);

                                // Per column: a COMPUTED_SOURCE starting with Str.AAA is written
                                // as is; an empty one gets its type from ENOri.TypeDDL; a
                                // non-empty one gets a fixed type for BIGINT, SMALLINT and
                                // INTEGER, or Str.TIMETHREE with DATA_SIZE for types containing
                                // Str.DECIMAL. A computed column of any other type matches no
                                // branch and is left out.
                                if (computado.StartsWith(Str.AAA))
                                {
                                    querycreate = querycreate + columnName + Str.SPACE + computado + Str.COMMA;
                                }
                                else if (computado == Str.VACIO)
                                {
                                    querycreate = querycreate + columnName + Str.SPACE + ENOri.TypeDDL(typeColumn, type2, type, soloCampo) + Str.SPACE + computado + Str.COMMA;
                                }
                                else if (computado != Str.VACIO && typeColumn == Str.BIGINT)
                                {
                                    querycreate = querycreate + columnName + Str.TYPEBIGINT + computado + Str.COMMA;
                                }
                                else if (computado != Str.VACIO && typeColumn == Str.SMALLINT)
                                {
                                    querycreate = querycreate + columnName + Str.TYPESMALLINT + computado + Str.COMMA;
                                }
                                else if (computado != Str.VACIO && typeColumn == Str.INTEGER)
                                {
                                    querycreate = querycreate + columnName + Str.TYPEINTEGER + computado + Str.COMMA;
                                }
                                else if (computado != Str.VACIO && typeColumn.Contains(Str.DECIMAL))
                                {
                                    querycreate = querycreate + columnName + Str.TIMETHREE + type2 + Str.SPACE + computado + Str.COMMA;
                                }
                            }

                            // Cuts the separator after the last column and closes the list with
                            // Str.TIMEFOUR; this runs only when the select found at least one row.
                            querycreate = FuncionesComunes.Left(querycreate.Trim(), FuncionesComunes.Len(querycreate.Trim()) - 1);
                            querycreate = querycreate + Str.TIMEFOUR;
                        }

                        // Second column list: rows matched by the filter ending in Str.PCOMA2.
                        // Every one takes its type from ENOri.TypeDDL, with no computed-source
                        // handling.
                        columns = dsOri.Tables[Str.I5_VIEW_COLUMN_USE].Select(Str.VIEW_NAME_FILTER + viewName + Str.PCOMA2, Str.ORDINAL_POSITION);

                        if (Enumerable.Count(columns) > 0)
                        {
                            querycreate = querycreate + Str.VISTADOS;
                            foreach (DataRow row in columns)
                            {
                                string columnName = FuncionesComunes.NNString(row[Str.FIELD_NAME]).ToUpper();
                                string typeColumn = FuncionesComunes.NNString(row[Str.VIEW_DATA_TYPE]).ToUpper();
                                string type = FuncionesComunes.NNString(row[Str.TABLE_TABREF]);
                                string soloCampo = FuncionesComunes.NNString(row[Str.TABLE_DOCU]);
                                string type2 = FuncionesComunes.NNString(row[Str.DATA_SIZE]);

                                querycreate = querycreate + columnName + Str.SPACE + ENOri.TypeDDL(typeColumn, type2, type, soloCampo) + Str.COMMA;
                            }

                            querycreate = FuncionesComunes.Left(querycreate.Trim(), FuncionesComunes.Len(querycreate.Trim()) - 1);
                            querycreate = querycreate + Str.TIMEFOUR;
                        }

                        // The definition follows Str.DEFINE and ends with one Str.PCOMA.
                        querycreate = querycreate + Str.DEFINE + temporaryString + Str.PCOMA;
                        if (ENDes.EjecutarQuery(querycreate, true, ref res))
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.VISTA + viewName + Str.DONE, 0, 0);
                            }
                        }
                        else if (res.Contains(Str.VIEWFAIL) || res.Contains(Str.UNIQUE))
                        {
                            // Retryable failure: the whole pass will be repeated, and nothing is
                            // logged for this view.
                            SaveCa = true;
                        }
                        else
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                            }

                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.VISTA + viewName + Str.Fallo + res, 0, 0);
                            }

                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                            }

                            // Any other view failure aborts the run with the statement text.
                            throw new Exception(Str.QUERYFF + querycreate);
                        }
                    }
                } while (SaveCa);

                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.AD_TVC, 0, 0);
                }

                Avance = 0;
                // Trigger view components are created after all views; each TVC_SOURCE goes
                // between Str.CREATETVC2 and Str.CREATETVC3 unchanged.
                foreach (DataRow r in dsOri.Tables[Str.I5_TRIGGER_VIEW_COMPONENT].Rows)
                {
                    Avance++;
                    string tvcName = r[Str.TVC_NAME].ToString();
                    string tvcSource = r[Str.TVC_SOURCE].ToString();

                    if (EstructuraOutput != null)
                    {
                        // The total passed is rows.Length, which at this point still holds the
                        // view selection, not the number of component rows.
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.TVC3 + tvcName + Str.FDASH, rows.Length, Avance);
                    }

                    if (ENOri.DB.CancelarHilo)
                    {
                        throw new Exception(Str.Cancelado);
                    }

                    querycreate = Str.CREATETVC + tvcName.ToUpper() + Str.CREATETVC2 + tvcSource + Str.CREATETVC3;

                    if (ENDes.EjecutarQuery(querycreate, true, ref res))
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.TVC + tvcName + Str.DONE, 0, 0);
                        }
                    }
                    else
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                        }

                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.TVC + tvcName + Str.Fallo + res, 0, 0);
                        }

                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                        }

                        throw new Exception(Str.QUERYFF + querycreate);
                    }
                }

                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.AD_TRIGGERS, 0, 0);
                }

                // Triggers are created last, after every table, view and component exists.
                rows = dsOri.Tables[Str.TRIGGERS].Select(Str.ESTRIGGER);
                Avance = 0;

                foreach (DataRow r in rows)
                {
                    Avance++;
                    string triggerName = r[Str.TRIGGER_NAME].ToString();
                    string tname_Ori = r[Str.TABLE_NAME].ToString();
                    string triggerSequence = r[Str.TRIGGER_SEQUENCE].ToString();
                    string triggerType = r[Str.TRIGGER_TYPE].ToString();
                    string triggerInactive = r[Str.TRIGGER_INACTIVE].ToString();
                    string triggerSource = FuncionesComunes.NNString(r[Str.VIEW_DEFINITION]);
                    // A trailing Str.PCOMA is stripped because the statement ends with
                    // Str.FIN_SENTENCIA.
                    if (triggerSource.Trim().EndsWith(Str.PCOMA))
                    {
                        triggerSource = FuncionesComunes.Left(triggerSource.Trim(), FuncionesComunes.Len(triggerSource.Trim()) - 1);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.TRG + triggerName + Str.FDASH, rows.Length, Avance);
                    }

                    if (ENOri.DB.CancelarHilo)
                    {
                        throw new Exception(Str.Cancelado);
                    }

                    querycreate = Str.CREATE_TRIGGER + triggerName + Str.FOR + tname_Ori + Str.FLINE;
                    // TRIGGER_INACTIVE equal to Str.UNO gives Str.INACTIVE; any other value,
                    // including an empty one, gives Str.ACTIVE.
                    if (triggerInactive == Str.UNO)
                    {
                        querycreate += Str.INACTIVE;
                    }
                    else
                    {
                        querycreate += Str.ACTIVE;
                    }

                    // The six TRG_TIPO constants map to the before and after clauses for insert,
                    // update and delete. Any other type value adds no event clause, and the
                    // statement is sent without one.
                    if (triggerType == Str.TRG_TIPO1)
                    {
                        querycreate += Str.BEFORE_INSERT;
                    }
                    else if (triggerType == Str.TRG_TIPO2)
                    {
                        querycreate += Str.AFTER_INSERT;
                    }
                    else if (triggerType == Str.TRG_TIPO3)
                    {
                        querycreate += Str.BEFORE_UPDATE;
                    }
                    else if (triggerType == Str.TRG_TIPO4)
                    {
                        querycreate += Str.AFTER_UPDATE;
                    }
                    else if (triggerType == Str.TRG_TIPO5)
                    {
                        querycreate += Str.BEFORE_DELETE;
                    }
                    else if (triggerType == Str.TRG_TIPO6)
                    {
                        querycreate += Str.AFTER_DELETE;
                    }

                    // TRIGGER_SEQUENCE becomes the position, followed by Str.COMMATAB, the body
                    // and Str.FIN_SENTENCIA.
                    querycreate = querycreate + Str.POSITION + triggerSequence + Str.FLINE;
                    querycreate = querycreate + Str.COMMATAB + triggerSource + Str.FIN_SENTENCIA;

                    if (ENDes.EjecutarQuery(querycreate, true, ref res))
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.TRGOK + triggerName + Str.DONE, 0, 0);
                        }
                    }
                    else
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                        }

                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.TRGOK + triggerName + Str.Fallo + res, 0, 0);
                        }

                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                        }

                        throw new Exception(Str.QUERYFF + querycreate);
                    }
                }

                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FINALIZADO, 0, 0);
                }

                // Reached only when every phase completed, so callers can compare the result with
                // Str.OK.
                return Str.OK;
            }
            catch (Exception ex)
            {
                // Every abort above, including cancellation and schema errors, ends here: the
                // message is logged after "Res:" and returned after Str.RESUL. Objects already
                // created in the destination stay there.
                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + ("Res:" + ex.Message), 0, 0);
                }

                return Str.RESUL + ex.Message;
            }
            finally
            {
                // Clears the cancel flag on every exit path, so a cancellation affects only the
                // run it interrupted.
                ENOri.DB.CancelarHilo = false;
            }
        }

        /// <summary>
        /// Same phases as MigrarBase, with these differences: T_NOMIGRAR is left out of the column
        /// and data phase; every table, parallel or not, is copied by PasaTablaAFB4XExcecuteBloq,
        /// which can restrict rows by FechaCorte when HaceCorte is set; generators skip
        /// Str.GEN_SISTEMA names and are then restarted at origin values; and Str.ALTER_TABLE_6
        /// replaces Str.ALTER_TABLE_5. It returns Str.OK or Str.RESUL plus the message.
        /// </summary>
        public string MigrarBasePorBloque(Entorno ENOri, Entorno ENDes, bool SinDatos = false, bool HaceCorte = false, bool esHistorico = false,
            DateTime FechaCorte = default)
        {
            try
            {
                // The same schema DataSet is later passed to the copy helper, which takes column
                // definitions for its declarations from CAMPOS.
                DataSet dsOri = ENOri.DB.GetSchemaXML();

                if (dsOri == null || dsOri.Tables.Count == 0)
                {
                    throw new Exception("没有目标基础结构");
                }
                ENOri.DB.CancelarHilo = false;

                // Shared destination connection: DDL and the copies of non-parallel tables go
                // through it.
                ENDes.Conectar();

                int i = 0, Avance = 0;
                string querycreate = null;
                string res = Str.VACIO;
                bool SaveCa;

                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.AA_CreandoTablas, 0, 0);
                }

                #region Creo Tablas
                Avance = 0;

                foreach (DataRow r in dsOri.Tables[Str.TABLES].Rows)
                {
                    Avance++;
                    string tname_Ori = r[Str.NAME].ToString().ToUpper();

                    if (!tname_Ori.Contains(Str.SYSTEM_TABLE))
                    {
                        string tremarks = FuncionesComunes.NNString(r[Str.REMARKS]).ToUpper();
                        string tref = FuncionesComunes.NNString(r[Str.TABLE_TABREF]);
                        string tdocu = FuncionesComunes.NNString(r[Str.TABLE_DOCU]);
                        string absoluteDocu = FuncionesComunes.NNString(r[Str.TABLE_ALIAS]);

                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.CREANDO_TABLA + tname_Ori, dsOri.Tables[Str.TABLES].Rows.Count, Avance);
                        }

                        if (tname_Ori != Str.T_UTILIDA)
                        {
                            // Table creation is identical to MigrarBase, including the skip of
                            // Str.SYSTEM_TABLE names and T_UTILIDA.
                            querycreate = Str.CREATE_TABLE + tname_Ori + Str.PABRE + TypeDDLFB4(Str.AA_REMARKS, tname_Ori, tremarks, absoluteDocu, tref, tdocu) + Str.PCOMA;
                            if (ENDes.EjecutarQuery(querycreate, true, ref res))
                            {
                                if (EstructuraOutput != null)
                                {
                                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.CreateTable + tname_Ori + Str.DONE, 0, 0);
                                }
                            }
                            else
                            {
                                if (EstructuraOutput != null)
                                {
                                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.CreateTable + tname_Ori + Str.Fallo + res, 0, 0);
                                }

                                throw new Exception(Str.ErrorCreandoTablas);
                            }
                        }
                    }
                }

                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FinalizoCreacionTables, 0, 0);
                }

                #endregion

                #region Pks
                // Ordering matches MigrarBase, with the parallel tables placed first in AP.
                DataRow[] rows = dsOri.Tables[Str.INDEXS].Select(Str.ESPRIMARY);
                List<DataRow> AP = new List<DataRow>();

                foreach (DataRow r in rows)
                {
                    //primero las tablas que se pasan en paralelo
                    string[] tablascreadasrecientemente = { Str.T_ASIENTOS, Str.T_DETASIENTOS, Str.T_MOVCONTABLES, Str.T_DETMOVCONTABLES, Str.T_LOGS, Str.T_MOVNOCONTABLES, Str.T_DETMOVNOCONART };
                    if (tablascreadasrecientemente.Contains(r[Str.TABLE_NAME].ToString().ToUpper()))
                    {
                        AP.Add(r);
                        continue;
                    }
                }

                #region  resto 
                foreach (DataRow r in rows)
                {
                    //resto de tablas
                    string[] tablascreadasrecientemente = { Str.T_ASIENTOS, Str.T_DETASIENTOS, Str.T_MOVCONTABLES, Str.T_DETMOVCONTABLES, Str.T_LOGS, Str.T_MOVNOCONTABLES, Str.T_DETMOVNOCONART };
                    if (tablascreadasrecientemente.Contains(r[Str.TABLE_NAME].ToString().ToUpper()))
                        continue;

                    // T_NOMIGRAR gets no columns, key or data in this method, although its table
                    // was still created in the first phase.
                    if (r[Str.TABLE_NAME].ToString().ToUpper() != Str.T_NOMIGRAR)
                    {
                        AP.Add(r);
                    }
                }
                #endregion

                #endregion

                #region Campos
                Avance = 0;
                // Seven slots for the seven parallel tables, filled through i as in MigrarBase.
                Task<string>[] TapuksFB2 = new Task<string>[7];

                foreach (DataRow r in AP)
                {
                    // Declared per iteration so each task captures its own connections.
                    Entorno EntOrigen, EntNuevo;

                    Avance++;
                    string tname_Ori = r[Str.TABLE_NAME].ToString().ToUpper();
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.ENTABLE + tname_Ori + Str.FDASH, rows.Length, Avance);
                    }

                    if (ENOri.DB.CancelarHilo)
                    {
                        throw new Exception(Str.Cancelado);
                    }

                    List<string> Others_Indx_Querys = new List<string>();
                    querycreate = Str.ALTER_TABLE_ADD + tname_Ori + Str.ALTER_TABLE_PK;

                    foreach (var w in dsOri.Tables[Str.CAMPOS].Select(Str.INDICE + tname_Ori + Str.PCOMILLA))
                    {
                        string column_name = w[Str.COLUMN_NAME].ToString().ToUpper();
                        string tdominio = w[Str.TYPE_NAME].ToString().ToUpper();
                        string tuktipo = FuncionesComunes.NNString(w[Str.FIELD_TYPE]).ToUpper();
                        string torinulls = FuncionesComunes.NNString(w[Str.DEFAULT_VALUE]);

                        if (torinulls != Str.VACIO)
                        {
                            Others_Indx_Querys.Add(Str.DEFAULTQUERY_FIRST + tname_Ori + Str.DEFAULTQUERY_SECOND + column_name + Str.DEFAULTQUERY_THIRD + torinulls + Str.PCIERRECOMILLA);
                        }

                        // The Str.IBM rewrite of the field type is kept for the column type, but
                        // no flag is set, since this method uses one copy helper for every table.
                        if (tuktipo.StartsWith(Str.IBM))
                        {
                            if (tuktipo.Contains(Str.VARBINARY))
                            {
                                tuktipo = Str.TYPE_VARBINARY;
                            }
                            else
                            {
                                tuktipo = Str.TYPE_CHAR;
                            }
                        }

                        if (tuktipo == Str.T_VARCHAR || tuktipo == Str.T_NUMERIC)
                        {
                            tuktipo = Str.TYPE_TEXT;
                        }

                        string tpreci = FuncionesComunes.NNString(w[Str.NUMERIC_PRECISION]);
                        string tescal = FuncionesComunes.NNString(w[Str.NUMERIC_SCALE]);
                        string tndim = FuncionesComunes.NNString(w[Str.COLUMN_SIZE]);
                        string tdefault = FuncionesComunes.NNString(w[Str.COLUMN_DEFAULT]).ToUpper();
                        string tnulls = FuncionesComunes.NNString(w[Str.NULLABLE]).ToUpper();

                        querycreate = querycreate + Str.ADD + column_name + Str.SPACE + TypeDDLFB4(tname_Ori, column_name, string.IsNullOrEmpty(tdominio) ? tuktipo : tdominio, tndim, tpreci, tescal) + Str.SPACE
                            + tdefault + FuncionesComunes.IIf(tnulls == Str.IS_NULLABLE, Str.SPACE, Str.NOTNULL).ToString() + Str.COMMA;
                    }

                    querycreate = FuncionesComunes.Left(querycreate.Trim(), FuncionesComunes.Len(querycreate.Trim()) - 1);
                    querycreate = querycreate + Str.ALTER_TABLE_TRAI;

                    // A failed ALTER aborts; a failed default statement is only logged, as in
                    // MigrarBase.
                    if (ENDes.EjecutarQuery(querycreate, true, ref res))
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.ALTERTABLE + tname_Ori + Str.DONE, 0, 0);
                        }

                        foreach (string q in Others_Indx_Querys)
                        {
                            if (!ENDes.EjecutarQuery(q, true, ref res))
                            {
                                if (EstructuraOutput != null)
                                {
                                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                                }

                                if (EstructuraOutput != null)
                                {
                                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + querycreate + Str.Nueva + q + Str.Fallo + res, 0, 0);
                                }

                                if (EstructuraOutput != null)
                                {
                                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FLINE + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                                }
                            }
                        }
                    }
                    else
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.ALTERTABLE + tname_Ori + Str.Fallo + res, 0, 0);
                        }

                        throw new Exception(Str.ErrorCreandoTablas);
                    }

                    #region PkQuery
                    string AS400NamePK = Str.VACIO;

                    // Primary-key naming and abort rules match MigrarBase.
                    string pkq = ENOri.MakePK(dsOri, tname_Ori, ref AS400NamePK);

                    if (!string.IsNullOrEmpty(pkq))
                    {
                        if (!AS400NamePK.StartsWith(Str.PK))
                        {
                            AS400NamePK = Str.PK + tname_Ori;
                        }

                        querycreate = Str.ALTER_TABLE + tname_Ori + Str.ALTER_TABLE_ADD_CONSTRAINT + AS400NamePK + Str.ALTER_TABLE_PK2 + pkq + Str.PCOMA;

                        if (ENDes.EjecutarQuery(querycreate, true, ref res))
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.UPDATETABLE + tname_Ori + Str.DONE, 0, 0);
                            }
                        }
                        else
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.UPDATETABLE + tname_Ori + Str.Fallo + res, 0, 0);
                            }

                            throw new Exception(Str.ErrorCreandoTablas);
                        }
                    }
                    #endregion

                    // With SinDatos set, neither the parallel copies nor the inline ones run.
                    if (!SinDatos)
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.TRANSFIRIENDOFORM + tname_Ori, 0, 0);
                        }

                        switch (tname_Ori)
                        {
                            case Str.T_ASIENTOS:
                            case Str.T_DETASIENTOS:
                            case Str.T_MOVCONTABLES:
                            case Str.T_DETMOVCONTABLES:
                            case Str.T_LOGS:
                            case Str.T_MOVNOCONTABLES:
                            case Str.T_DETMOVNOCONART:
                                {
                                    // Fresh E_SQL connections per parallel table, built from the
                                    // shared ones and connected before the task starts.
                                    EntOrigen = new Entorno(Comunes.FuncionesComunes.EMotores.E_SQL)
                                    {
                                        EntornoUnico = true,
                                        Server = ENOri.Server,
                                        Base = ENOri.Base,
                                        User = ENOri.User,
                                        Pass = ENOri.Pass,
                                        Port = ENOri.Port
                                    };
                                    EntOrigen.Conectar();

                                    EntNuevo = new Entorno(Comunes.FuncionesComunes.EMotores.E_SQL)
                                    {
                                        EntornoUnico = true,
                                        Server = ENDes.Server,
                                        Base = ENDes.Base,
                                        User = ENDes.User,
                                        Pass = ENDes.Pass,
                                        Port = ENDes.Port
                                    };
                                    EntNuevo.Conectar();

                                    // The parallel copy receives dsOri and the cutoff settings;
                                    // the helper sends a single statement to the destination built
                                    // from the origin's connection data.
                                    TapuksFB2[i] = Task.Run(() =>
                                    {
                                        return PasaTablaAFB4XExcecuteBloq(dsOri, tname_Ori, EntOrigen, EntNuevo, HaceCorte, esHistorico, FechaCorte);
                                    });
                                    i++;
                                }
                                break;
                            default:
                                {
                                    // Non-parallel tables use the same helper on the shared
                                    // connections, and a result containing the failure marker
                                    // stops the run before the next table.
                                    res = PasaTablaAFB4XExcecuteBloq(dsOri, tname_Ori, ENOri, ENDes, HaceCorte, esHistorico, FechaCorte);
                                    if (res.Contains(Str.Fallo + Str.Space10))
                                    {
                                        if (EstructuraOutput != null)
                                        {
                                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.PRESMA + res, 0, 0);
                                        }
                                        throw new Exception(Str.ErrordeDatos);
                                    }
                                }
                                break;
                        }
                    }

                }

                if (!SinDatos)
                {
                    // Waiting and result checks are the same as in MigrarBase.
                    Task<string>[] lanzadas = TapuksFB2.Where(t => t != null).ToArray();
                    Task[] tsk = lanzadas;

                    Task.WaitAll(tsk);
                    foreach (var t in lanzadas)
                    {
                        res = t.Result;
                        if (res.Contains(Str.Fallo + Str.Space10))
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.PRESMA + res, 0, 0);
                            }

                            throw new Exception(Str.ErrordeDatos);
                        }
                        else
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.RESMA + res, 0, 0);
                            }
                        }
                    }
                }
                #endregion

                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.AD_FKs, 0, 0);
                }

                #region FKs
                // Foreign keys follow all data copies; failures are logged and skipped.
                rows = dsOri.Tables[Str.I5_REFERENTIAL_CONSTRAINTS].Select(Str.VACIO);
                Avance = 0;

                foreach (DataRow r in rows)
                {
                    Avance++;
                    string tname_Ori = r[Str.TABLE_NAME].ToString().ToUpper();
                    string R = r[Str.REFERENTIAL_NAME].ToString();
                    string ON_UPDATE = r[Str.UPDATE_RULE].ToString();
                    string ON_DELETE = r[Str.DELETE_RULE].ToString();
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.CREANDO_FK + R + Str.FDASH, rows.Length, Avance);
                    }

                    if (ENOri.DB.CancelarHilo)
                    {
                        throw new Exception(Str.Cancelado);
                    }

                    string A = ENOri.MakeFK(dsOri, tname_Ori, R);
                    if (!R.StartsWith(Str.FK))
                    {
                        // Same name synthesis as in MigrarBase for constraint names not starting
                        // with Str.FK.
                        R = Str.FK + tname_Ori + Str.VIS + A.Split(System.Convert.ToChar(Str.PCIERRE))[0].Replace(Str.BBAR, Str.VIS).Replace(Str.PAR_ABRE, Str.VACIO).Replace(Str.PCIERRE, Str.VACIO).Trim();
                    }

                    querycreate = Str.ALTER_TABLE + tname_Ori + Str.ALTER_TABLE_ADD_CONSTRAINT + R + Str.ALTER_TABLE_FK + A + Str.SPACE;
                    if (ON_UPDATE != Str.RESTRICT)
                    {
                        querycreate = querycreate + Str.ON_UPDATE + ON_UPDATE;
                    }
                    if (ON_DELETE != Str.RESTRICT)
                    {
                        querycreate = querycreate + Str.ON_DELETE + ON_DELETE;
                    }
                    querycreate += Str.PCOMA;
                    if (ENDes.EjecutarQuery(querycreate, true, ref res))
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FKP + tname_Ori + Str.SPACE + R + Str.DONE, 0, 0);
                        }

                    }
                    else
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                        }

                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + querycreate + Str.ENFK + tname_Ori + Str.SPACE
                                + R + Str.Fallo + res, 0, 0);
                        }

                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FLINE + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                        }
                    }
                }
                #endregion

                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.AD_UKs, 0, 0);
                }

                #region UKs
                // Distinct constraint/table pairs; Str.QSYS2 tables are skipped.
                DataTable dt = dsOri.Tables[Str.I5_NOMBRE_CONSTRAINT].DefaultView.ToTable(true, Str.CONSTRAINT_NAME, Str.TABLE_NAME);
                if (dt.Rows.Count > 0)
                {
                    Avance = 0;
                    foreach (DataRow r in dt.Rows)
                    {
                        Avance++;
                        string UKN = FuncionesComunes.NNString(r[Str.CONSTRAINT_NAME]);
                        string tname_Ori = FuncionesComunes.NNString(r[Str.TABLE_NAME]);
                        if (!tname_Ori.StartsWith(Str.QSYS2))
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.UKP + UKN + Str.FDASH, dt.Rows.Count, Avance);
                            }

                            if (ENOri.DB.CancelarHilo)
                            {
                                throw new Exception(Str.Cancelado);
                            }

                            string UK = ENOri.MakeUK(dsOri, tname_Ori, ref UKN);
                            querycreate = Str.ALTER_TABLE + tname_Ori + Str.ALTER_TABLE_ADD_CONSTRAINT + UKN + Str.UKP2 + UK + Str.PCOMA;

                            if (ENDes.EjecutarQuery(querycreate, true, ref res))
                            {
                                if (EstructuraOutput != null)
                                {
                                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.UK + tname_Ori + Str.SPACE + UKN + Str.DONE, 0, 0);
                                }
                            }
                            else
                            {
                                if (EstructuraOutput != null)
                                {
                                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                                }

                                if (EstructuraOutput != null)
                                {
                                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.UK + tname_Ori + Str.SPACE + UKN + Str.Fallo + res, 0, 0);
                                }

                                if (EstructuraOutput != null)
                                {
                                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FLINE + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                                }
                            }
                        }
                    }
                }
                #endregion

                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.AD_IDX, 0, 0);
                }

                #region Indices
                rows = dsOri.Tables[Str.INDICES].Select(Str.VACIO);
                Avance = 0;

                foreach (DataRow r in rows)
                {
                    Avance++;
                    string IndexIndx = r[Str.INDEX_NAME].ToString();
                    string tname_Ori = r[Str.TABLE_NAME].ToString();
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.ADI + IndexIndx + Str.FDASH, rows.Length, Avance);
                    }

                    // Only Str.I0I names are created, the rest only advance the counter.
                    if (IndexIndx.StartsWith(Str.I0I))
                    {
                        if (ENOri.DB.CancelarHilo)
                        {
                            throw new Exception(Str.Cancelado);
                        }

                        string I = ENOri.MakeIDX(dsOri, tname_Ori, ref IndexIndx);
                        querycreate = Str.CREATE_INDEX + IndexIndx + Str.ALTER_TABLE_IDX + tname_Ori + I + Str.IDX_TRAI;

                        if (ENDes.EjecutarQuery(querycreate, true, ref res))
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.IDX + tname_Ori + Str.SPACE + IndexIndx + Str.DONE, 0, 0);
                            }
                        }
                        else
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                            }

                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.IDX + tname_Ori + Str.SPACE + IndexIndx + Str.Fallo + res, 0, 0);
                            }

                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FLINE + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                            }
                        }
                    }
                }
                #endregion

                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.AD_GENS, 0, 0);
                }

                #region Generadores
                // First generator pass creates the names selected by Str.ESNULL, except those
                // starting with Str.GEN_SISTEMA; names are uppercased before that test.
                rows = dsOri.Tables[Str.GENERADORES].Select(Str.ESNULL);
                Avance = 0;

                foreach (DataRow r in rows)
                {
                    Avance++;
                    string genName = r[Str.GENERATOR_NAME].ToString().ToUpper();
                    if (!genName.StartsWith(Str.GEN_SISTEMA))
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.GEN + genName + Str.FDASH, rows.Length, Avance);
                        }

                        if (ENOri.DB.CancelarHilo)
                        {
                            throw new Exception(Str.Cancelado);
                        }

                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.CREANDO_GEN + genName + Str.FDASH, 0, 0);
                        }

                        querycreate = Str.CREATE_GENERATOR + genName.ToUpper() + Str.FIN_SENTENCIA;
                        if (ENDes.EjecutarQuery(querycreate, true, ref res))
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.GENOK + genName + Str.DONE, 0, 0);
                            }
                        }
                        else
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                            }

                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.GENFAIL + genName + Str.Fallo + res, 0, 0);
                            }

                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                            }
                        }
                    }
                }

                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.AD_GEN_VALORES, 0, 0);
                }

                // Second pass runs Str.SELECT_GENERADORES on the origin and, for each generator
                // returned, ensures it exists in the destination and restarts it at the origin's
                // value.
                DataTable dtGen = ENOri.Query(Str.SELECT_GENERADORES);
                Avance = 0;

                foreach (DataRow r in dtGen.Rows)
                {
                    Avance++;
                    string genName = FuncionesComunes.NNString(r[Str.RDB_GENERATOR_NAME]).ToUpper();
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.GEN + genName + Str.FDASH, dtGen.Rows.Count, Avance);
                    }

                    if (ENOri.DB.CancelarHilo)
                    {
                        throw new Exception(Str.Cancelado);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.CREANDO_GEN + genName + Str.FDASH, 0, 0);
                    }

                    // ExisteGenerador avoids a second CREATE for names the first pass already
                    // made; a name the first pass skipped is created here.
                    if (!ENDes.DB.ExisteGenerador(genName))
                    {
                        querycreate = Str.CREATE_GENERATOR + genName.ToUpper() + Str.FIN_SENTENCIA;
                        if (ENDes.EjecutarQuery(querycreate, true, ref res))
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.GENOK + genName + Str.DONE, 0, 0);
                            }
                        }
                        else
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                            }

                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.GENFAIL + genName + Str.Fallo + res, 0, 0);
                            }

                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                            }
                        }
                    }

                    // Unlike MigrarBase, which sets every generator to 0, the restart value comes
                    // from the origin through ENOri.Gen_ID(genName, 0).
                    int valorGen = ENOri.Gen_ID(genName, 0);
                    // A failed restart is logged and the loop moves to the next generator.
                    querycreate = Str.ALTER_SEQUENCE + genName.ToUpper() + Str.RESTART_WITH + valorGen.ToString() + Str.PCOMA;
                    if (ENDes.EjecutarQuery(querycreate, true, ref res))
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.GENOK + genName + Str.DONE, 0, 0);
                        }
                    }
                    else
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                        }

                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.GENFAIL + genName + Str.Fallo + res, 0, 0);
                        }

                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                        }
                    }
                }
                #endregion

                #region Sentencias fijas
                querycreate = Str.ALTER_TABLE_Saldo;
                if (ENDes.EjecutarQuery(querycreate, true, ref res))
                {
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FFK, 0, 0);
                    }
                }
                else
                {
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.ERRORASK + res, 0, 0);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                    }

                    throw new Exception(Str.QUERYFF + querycreate);
                }

                querycreate = Str.ALTER_TABLE_Codcobs;
                if (ENDes.EjecutarQuery(querycreate, true, ref res))
                {
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FFK2, 0, 0);
                    }
                }
                else
                {
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.ERRORASK2 + res, 0, 0);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                    }
                    throw new Exception(Str.QUERYFF + querycreate);
                }

                querycreate = Str.ALTER_TABLE_AddNObaju;
                if (ENDes.EjecutarQuery(querycreate, true, ref res))
                {
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FFK3, 0, 0);
                    }
                }
                else
                {
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.ERRORASK3 + res, 0, 0);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                    }

                    throw new Exception(Str.QUERYFF + querycreate);
                }

                querycreate = Str.ALTER_TABLE_4;
                if (ENDes.EjecutarQuery(querycreate, true, ref res))
                {
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FFK4, 0, 0);
                    }
                }
                else
                {
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.ERRORASK4 + res, 0, 0);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                    }

                    throw new Exception(Str.QUERYFF + querycreate);
                }

                // This method sends Str.ALTER_TABLE_6 where MigrarBase sends Str.ALTER_TABLE_5,
                // but logs it with the FFK5 and ERRORASK5 texts.
                querycreate = Str.ALTER_TABLE_6;
                if (ENDes.EjecutarQuery(querycreate, true, ref res))
                {
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FFK5, 0, 0);
                    }
                }
                else
                {
                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.ERRORASK5 + res, 0, 0);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                    }

                    throw new Exception(Str.QUERYFF + querycreate);
                }
                #endregion

                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.AD_INDX, 0, 0);
                }

                // Index creation with retry, identical to MigrarBase.
                rows = dsOri.Tables[Str.I5_INDX].Select(Str.ESINDEX);

                do
                {
                    SaveCa = false;
                    Avance = 0;
                    List<DataRow> pendientes = new List<DataRow>();
                    foreach (DataRow r in rows)
                    {
                        Avance++;
                        string IndexName = r[Str.INDX_NAME].ToString();
                        string IndexType = FuncionesComunes.NNString(r[Str.INDEX_TYPE]);
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.INDX + IndexName + Str.FDASH, rows.Length, Avance);
                        }

                        if (ENOri.DB.CancelarHilo)
                        {
                            throw new Exception(Str.Cancelado);
                        }

                        querycreate = Str.INDEXFM + IndexName + Str.INDEXFM2;

                        foreach (var w in dsOri.Tables[Str.I5_INDEX_COLUMN_USE].Select(Str.INDEX_FILTER + IndexName + Str.PCOMILLA))
                        {
                            string taman = FuncionesComunes.NNString(w[Str.COLUMN_NAME]).ToUpper();
                            querycreate = querycreate + taman + Str.COMMA;
                        }

                        querycreate = FuncionesComunes.Left(querycreate.Trim(), FuncionesComunes.Len(querycreate.Trim()) - 1);
                        querycreate = querycreate + Str.TIMEONE + IndexType;
                        if (!querycreate.Trim().EndsWith(Str.PCOMA))
                        {
                            querycreate = querycreate + Str.PCOMA;
                        }

                        querycreate = querycreate + Str.FLINE;
                        if (ENDes.EjecutarQuery(querycreate, true, ref res))
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.INDXP + IndexName + Str.DONE, 0, 0);
                            }
                        }
                        else if (res.Contains(Str.UNIQUE))
                        {
                            SaveCa = true;
                            pendientes.Add(r);
                        }
                        else
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                            }

                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.INDXP + IndexName + Str.Fallo + res, 0, 0);
                            }

                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                            }

                            throw new Exception(Str.QUERYFF + querycreate);
                        }
                    }
                    // Same no-progress guard: a pass in which every index failed with Str.UNIQUE
                    // aborts the run.
                    if (SaveCa && pendientes.Count == rows.Length)
                    {
                        throw new Exception(Str.QUERYFF + querycreate);
                    }

                    rows = pendientes.ToArray();
                } while (SaveCa);

                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.AD_I5VV, 0, 0);
                }

                rows = dsOri.Tables[Str.I5_VIEWS].Select(Str.ESVISTA);

                do
                {
                    // Views are resent as a whole group on each retry, as in MigrarBase.
                    SaveCa = false;
                    Avance = 0;
                    foreach (DataRow r in rows)
                    {
                        Avance++;
                        string viewName = r[Str.VIEWNAME].ToString();
                        string selectedView = FuncionesComunes.NNString(r[Str.VIEW_DEFINITION]);

                        if (selectedView.Trim().EndsWith(Str.PCOMA))
                        {
                            selectedView = FuncionesComunes.Left(selectedView.Trim(), FuncionesComunes.Len(selectedView.Trim()) - 1);
                        }

                        string temporaryString = selectedView;
                        if (selectedView.Trim().EndsWith(Str.PCOMA))
                        {
                            selectedView = FuncionesComunes.Left(selectedView.Trim(), FuncionesComunes.Len(selectedView.Trim()) - 1);
                        }

                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.VIEW + viewName + Str.FDASH, rows.Length, Avance);
                        }

                        if (ENOri.DB.CancelarHilo)
                        {
                            throw new Exception(Str.Cancelado);
                        }

                        querycreate = Str.VIEWFM + viewName + Str.COMMATAB;

                        DataRow[] columns = dsOri.Tables[Str.I5_VIEW_COLUMN_USE].Select(Str.VIEW_NAME_FILTER + viewName + Str.PCOMILLA2, Str.ORDINAL_POSITION);

                        if (Enumerable.Count(columns) > 0)
                        {
                            querycreate += Str.PABRE_COLS;
                            foreach (DataRow row in columns)
                            {
                                string columnName = FuncionesComunes.NNString(row[Str.FIELD_NAME]).ToUpper();
                                string typeColumn = FuncionesComunes.NNString(row[Str.VIEW_DATA_TYPE]).ToUpper();
                                string type = FuncionesComunes.NNString(row[Str.TABLE_TABREF]);
                                string soloCampo = FuncionesComunes.NNString(row[Str.TABLE_DOCU]);
                                string type2 = FuncionesComunes.NNString(row[Str.DATA_SIZE]);
                                string computado = FuncionesComunes.NNString(row[Str.COMPUTED_SOURCE]);

                                if (computado.StartsWith(Str.AAA))
                                {
                                    querycreate = querycreate + columnName + Str.SPACE + computado + Str.COMMA;
                                }
                                else if (computado == Str.VACIO)
                                {
                                    querycreate = querycreate + columnName + Str.SPACE + ENOri.TypeDDL(typeColumn, type2, type, soloCampo) + Str.SPACE + computado + Str.COMMA;
                                }
                                else if (computado != Str.VACIO && typeColumn == Str.BIGINT)
                                {
                                    querycreate = querycreate + columnName + Str.TYPEBIGINT + computado + Str.COMMA;
                                }
                                else if (computado != Str.VACIO && typeColumn == Str.SMALLINT)
                                {
                                    querycreate = querycreate + columnName + Str.TYPESMALLINT + computado + Str.COMMA;
                                }
                                else if (computado != Str.VACIO && typeColumn == Str.INTEGER)
                                {
                                    querycreate = querycreate + columnName + Str.TYPEINTEGER + computado + Str.COMMA;
                                }
                                else if (computado != Str.VACIO && typeColumn.Contains(Str.DECIMAL))
                                {
                                    querycreate = querycreate + columnName + Str.TIMETHREE + type2 + Str.SPACE + computado + Str.COMMA;
                                }
                            }

                            querycreate = FuncionesComunes.Left(querycreate.Trim(), FuncionesComunes.Len(querycreate.Trim()) - 1);
                            querycreate = querycreate + Str.TIMEFOUR;
                        }

                        columns = dsOri.Tables[Str.I5_VIEW_COLUMN_USE].Select(Str.VIEW_NAME_FILTER + viewName + Str.PCOMA2, Str.ORDINAL_POSITION);

                        if (Enumerable.Count(columns) > 0)
                        {
                            querycreate = querycreate + Str.VISTADOS;
                            foreach (DataRow row in columns)
                            {
                                string columnName = FuncionesComunes.NNString(row[Str.FIELD_NAME]).ToUpper();
                                string typeColumn = FuncionesComunes.NNString(row[Str.VIEW_DATA_TYPE]).ToUpper();
                                string type = FuncionesComunes.NNString(row[Str.TABLE_TABREF]);
                                string soloCampo = FuncionesComunes.NNString(row[Str.TABLE_DOCU]);
                                string type2 = FuncionesComunes.NNString(row[Str.DATA_SIZE]);

                                querycreate = querycreate + columnName + Str.SPACE + ENOri.TypeDDL(typeColumn, type2, type, soloCampo) + Str.COMMA;
                            }

                            querycreate = FuncionesComunes.Left(querycreate.Trim(), FuncionesComunes.Len(querycreate.Trim()) - 1);
                            querycreate = querycreate + Str.TIMEFOUR;
                        }

                        querycreate = querycreate + Str.DEFINE + temporaryString + Str.PCOMA;
                        if (ENDes.EjecutarQuery(querycreate, true, ref res))
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.VISTA + viewName + Str.DONE, 0, 0);
                            }
                        }
                        else if (res.Contains(Str.VIEWFAIL) || res.Contains(Str.UNIQUE))
                        {
                            SaveCa = true;
                        }
                        else
                        {
                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                            }

                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.VISTA + viewName + Str.Fallo + res, 0, 0);
                            }

                            if (EstructuraOutput != null)
                            {
                                EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                            }

                            throw new Exception(Str.QUERYFF + querycreate);
                        }
                    }
                } while (SaveCa);

                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.AD_TVC, 0, 0);
                }

                Avance = 0;
                // Component creation follows views; a failure aborts.
                foreach (DataRow r in dsOri.Tables[Str.I5_TRIGGER_VIEW_COMPONENT].Rows)
                {
                    Avance++;
                    string tvcName = r[Str.TVC_NAME].ToString();
                    string tvcSource = r[Str.TVC_SOURCE].ToString();

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.TVC3 + tvcName + Str.FDASH, rows.Length, Avance);
                    }

                    if (ENOri.DB.CancelarHilo)
                    {
                        throw new Exception(Str.Cancelado);
                    }

                    querycreate = Str.CREATETVC + tvcName.ToUpper() + Str.CREATETVC2 + tvcSource + Str.CREATETVC3;

                    if (ENDes.EjecutarQuery(querycreate, true, ref res))
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.TVC + tvcName + Str.DONE, 0, 0);
                        }
                    }
                    else
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                        }

                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.TVC + tvcName + Str.Fallo + res, 0, 0);
                        }

                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                        }

                        throw new Exception(Str.QUERYFF + querycreate);
                    }
                }

                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.AD_TRIGGERS, 0, 0);
                }

                rows = dsOri.Tables[Str.TRIGGERS].Select(Str.ESTRIGGER);
                Avance = 0;

                foreach (DataRow r in rows)
                {
                    Avance++;
                    string triggerName = r[Str.TRIGGER_NAME].ToString();
                    string tname_Ori = r[Str.TABLE_NAME].ToString();
                    string triggerSequence = r[Str.TRIGGER_SEQUENCE].ToString();
                    string triggerType = r[Str.TRIGGER_TYPE].ToString();
                    string triggerInactive = r[Str.TRIGGER_INACTIVE].ToString();
                    string triggerSource = FuncionesComunes.NNString(r[Str.VIEW_DEFINITION]);
                    if (triggerSource.Trim().EndsWith(Str.PCOMA))
                    {
                        triggerSource = FuncionesComunes.Left(triggerSource.Trim(), FuncionesComunes.Len(triggerSource.Trim()) - 1);
                    }

                    if (EstructuraOutput != null)
                    {
                        EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.TRG + triggerName + Str.FDASH, rows.Length, Avance);
                    }

                    if (ENOri.DB.CancelarHilo)
                    {
                        throw new Exception(Str.Cancelado);
                    }

                    // Trigger statements are built as in MigrarBase.
                    querycreate = Str.CREATE_TRIGGER + triggerName + Str.FOR + tname_Ori + Str.FLINE;
                    if (triggerInactive == Str.UNO)
                    {
                        querycreate += Str.INACTIVE;
                    }
                    else
                    {
                        querycreate += Str.ACTIVE;
                    }

                    if (triggerType == Str.TRG_TIPO1)
                    {
                        querycreate += Str.BEFORE_INSERT;
                    }
                    else if (triggerType == Str.TRG_TIPO2)
                    {
                        querycreate += Str.AFTER_INSERT;
                    }
                    else if (triggerType == Str.TRG_TIPO3)
                    {
                        querycreate += Str.BEFORE_UPDATE;
                    }
                    else if (triggerType == Str.TRG_TIPO4)
                    {
                        querycreate += Str.AFTER_UPDATE;
                    }
                    else if (triggerType == Str.TRG_TIPO5)
                    {
                        querycreate += Str.BEFORE_DELETE;
                    }
                    else if (triggerType == Str.TRG_TIPO6)
                    {
                        querycreate += Str.AFTER_DELETE;
                    }

                    querycreate = querycreate + Str.POSITION + triggerSequence + Str.FLINE;
                    querycreate = querycreate + Str.COMMATAB + triggerSource + Str.FIN_SENTENCIA;

                    if (ENDes.EjecutarQuery(querycreate, true, ref res))
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.TRGOK + triggerName + Str.DONE, 0, 0);
                        }
                    }
                    else
                    {
                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                        }

                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.TRGOK + triggerName + Str.Fallo + res, 0, 0);
                        }

                        if (EstructuraOutput != null)
                        {
                            EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE, 0, 0);
                        }

                        throw new Exception(Str.QUERYFF + querycreate);
                    }
                }

                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + Str.FINALIZADO, 0, 0);
                }

                return Str.OK;
            }
            catch (Exception ex)
            {
                if (EstructuraOutput != null)
                {
                    EstructuraOutput(FuncionesComunes.Now().ToShortTimeString() + ("Res:" + ex.Message), 0, 0);
                }

                // Errors end as in MigrarBase: logged, returned after Str.RESUL, with the cancel
                // flag cleared in finally.
                return Str.RESUL + ex.Message;
            }
            finally
            {
                ENOri.DB.CancelarHilo = false;
            }
        }

        /// <summary>
        /// Copies one table with a single statement run on the destination. It counts origin rows,
        /// builds declarations and column lists from the CAMPOS rows of dsOri, embeds the origin's
        /// server, port, base, user and password, fills Str.EXECUTE_BLOCK through string.Format and
        /// reads back a number as the count of copied rows. It returns a summary, Str.OKMINUSCULAS
        /// for an empty table, or the exception message framed by dotted lines.
        /// </summary>
        private string PasaTablaAFB4XExcecuteBloq(DataSet dsOri, string Tabla, Entorno EntOrigen, Entorno EntNuevo,
            bool HaceCorte = false, bool esHistorico = false, DateTime FechaCorte = default)
        {
            string ResQ = Str.VACIO;
            try
            {
                // count is taken without the cutoff filter, so with HaceCorte it includes rows the
                // filtered select leaves out.
                int count = EntOrigen.DB.GetNumber(Str.SELECT_COUNT_WITH_ESPACIO + Tabla);

                if (count > 0)
                {
                    #region Evento

                    // The start message goes to the table's own event; tables outside the seven
                    // use EstructuraOutput.
                    switch (Tabla)
                    {
                        case Str.T_ASIENTOS:
                            {
                                EstructuraOutput_ASIENTOS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PASS + Tabla + Str.QUERY + count.ToString() + Str.SPACE, 0, 0);
                                break;
                            }
                        case Str.T_DETASIENTOS:
                            {
                                EstructuraOutput_DETASIENTOS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PASS + Tabla + Str.QUERY + count.ToString() + Str.SPACE, 0, 0);
                                break;
                            }
                        case Str.T_MOVCONTABLES:
                            {
                                EstructuraOutput_MOVCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PASS + Tabla + Str.QUERY + count.ToString() + Str.SPACE, 0, 0);
                                break;
                            }
                        case Str.T_DETMOVCONTABLES:
                            {
                                EstructuraOutput_DETMOVCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PASS + Tabla + Str.QUERY + count.ToString() + Str.SPACE, 0, 0);
                                break;
                            }
                        case Str.T_LOGS:
                            {
                                EstructuraOutput_LOGS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PASS + Tabla + Str.QUERY + count.ToString() + Str.SPACE, 0, 0);
                                break;
                            }
                        case Str.T_MOVNOCONTABLES:
                            {
                                EstructuraOutput_MOVNOCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PASS + Tabla + Str.QUERY + count.ToString() + Str.SPACE, 0, 0);
                                break;
                            }
                        case Str.T_DETMOVNOCONART:
                            {
                                EstructuraOutput_DETMOVNOCONART?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PASS + Tabla + Str.QUERY + count.ToString() + Str.SPACE, 0, 0);
                                break;
                            }
                        default:
                            {
                                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PASS + Tabla + Str.QUERY + count.ToString() + Str.SPACE, 0, 0);
                                break;
                            }
                    }

                    #endregion

                    string plantilla = Str.EXECUTE_BLOCK;
                    string declaraciones = Str.VACIO;
                    string valORI = Str.SELECT;
                    // Origin location text: Str.PCOMILLA, server, Str.BARRA, port, Str.DOS_PUNTOS,
                    // base, Str.PCOMILLA; user and password are wrapped in Str.PCOMILLA the same
                    // way. They fill placeholders 2 to 4 of the template.
                    string connORI = Str.PCOMILLA + EntOrigen.Server + Str.BARRA + EntOrigen.Port.ToString() + Str.DOS_PUNTOS + EntOrigen.Base + Str.PCOMILLA;
                    string userORI = Str.PCOMILLA + EntOrigen.User + Str.PCOMILLA;
                    string passORI = Str.PCOMILLA + EntOrigen.Pass + Str.PCOMILLA;
                    string columns = Str.VACIO;
                    string otabla = Tabla;
                    string parametros = Str.VACIO;

                    // One loop over the table's CAMPOS rows builds four lists: declarations, the
                    // select list, the target columns and the parameter names. Building them in
                    // one loop keeps the same column order in all four.
                    foreach (var w in dsOri.Tables[Str.CAMPOS].Select(Str.INDICE + Tabla + Str.PCOMILLA))
                    {
                        string columnName = w[Str.COLUMN_NAME].ToString().ToUpper();
                        string tdominio = w[Str.TYPE_NAME].ToString().ToUpper();
                        string tipo = FuncionesComunes.NNString(w[Str.FIELD_TYPE]).ToUpper();
                        string tpreci = FuncionesComunes.NNString(w[Str.NUMERIC_PRECISION]);
                        string tescal = FuncionesComunes.NNString(w[Str.NUMERIC_SCALE]);
                        string tndim = FuncionesComunes.NNString(w[Str.COLUMN_SIZE]);

                        // Each declaration gets its type from TypeDDLFB4, with TYPE_NAME preferred
                        // over FIELD_TYPE. Unlike the ALTER TABLE phase, FIELD_TYPE is passed
                        // without the Str.IBM and VARCHAR/NUMERIC rewrites.
                        declaraciones = declaraciones + Str.DECLARE_VARIABLE + columnName + Str.SPACE + TypeDDLFB4(Tabla, columnName, string.IsNullOrEmpty(tdominio) ? tipo : tdominio, tndim, tpreci, tescal) + Str.FIN_SENTENCIA;
                        valORI = valORI + columnName + Str.COMA;
                        columns = columns + columnName + Str.COMA;
                        parametros = parametros + Str.DOS_PUNTOS + columnName + Str.COMA;
                    }

                    // Each list loses its last character, the trailing separator. With no CAMPOS
                    // rows, columns stays empty, so Substring(0, -1) throws
                    // ArgumentOutOfRangeException, which the catch returns as text.
                    valORI = valORI.Substring(0, valORI.Length - 1);
                    valORI = valORI + Str.FROM + Tabla;
                    columns = columns.Substring(0, columns.Length - 1);
                    parametros = parametros.Substring(0, parametros.Length - 1);

                    // The cutoff filter is added before Str.PCOMILLA is appended, so it sits
                    // before that closing mark.
                    if (HaceCorte)
                    {
                        valORI = PreparoSelectDeCorte(Tabla, valORI, esHistorico, FechaCorte);
                    }
                    valORI = valORI + Str.PCOMILLA;

                    // Placeholders {0} to {7} receive declarations, select, location, user,
                    // password, target columns, table and parameters in that order. The number the
                    // destination returns is taken as the rows copied.
                    int copiados = EntNuevo.GetNumber(string.Format(plantilla, declaraciones, valORI, connORI, userORI, passORI, columns, otabla, parametros));
                    // faltan is count minus copiados. With 1000 origin rows and 990 reported,
                    // faltan is 10: the summary is framed by dotted lines and ends with
                    // Str.ERROBALANCING and 10. If copiados is equal or larger, only the copied
                    // count is reported.
                    int faltan = count - copiados;

                    if (faltan > 0)
                        ResQ = ResQ + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE;

                    ResQ = ResQ + copiados.ToString() + Str.REGISTROS_COPIADOS + (faltan > 0 ? Str.ERROBALANCING + faltan.ToString() : Str.VACIO);
                    if (faltan > 0)
                        ResQ = ResQ + Str.FLINE + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE;

                    // The summary goes to the table's event and is also returned, so the caller
                    // can run its failure-marker test on it.
                    switch (Tabla)
                    {
                        case Str.T_ASIENTOS:
                            {
                                EstructuraOutput_ASIENTOS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.SPACE + ResQ, 0, 0);
                                break;
                            }
                        case Str.T_DETASIENTOS:
                            {
                                EstructuraOutput_DETASIENTOS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.SPACE + ResQ, 0, 0);
                                break;
                            }
                        case Str.T_MOVCONTABLES:
                            {
                                EstructuraOutput_MOVCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.SPACE + ResQ, 0, 0);
                                break;
                            }
                        case Str.T_DETMOVCONTABLES:
                            {
                                EstructuraOutput_DETMOVCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.SPACE + ResQ, 0, 0);
                                break;
                            }
                        case Str.T_LOGS:
                            {
                                EstructuraOutput_LOGS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.SPACE + ResQ, 0, 0);
                                break;
                            }
                        case Str.T_MOVNOCONTABLES:
                            {
                                EstructuraOutput_MOVNOCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.SPACE + ResQ, 0, 0);
                                break;
                            }
                        case Str.T_DETMOVNOCONART:
                            {
                                EstructuraOutput_DETMOVNOCONART?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.SPACE + ResQ, 0, 0);
                                break;
                            }
                        default:
                            {
                                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.SPACE + ResQ, 0, 0);
                                break;
                            }
                    }

                    return ResQ;
                }

                // An empty origin table sends nothing to the destination.
                return Str.OKMINUSCULAS;
            }
            catch (Exception ex)
            {
                // Any exception, from the count, the Substring calls or GetNumber, becomes
                // returned text between lines of Str.DDOT, so the caller decides by its marker
                // test whether the table failed.
                ResQ = ResQ + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE;
                ResQ = ResQ + ex.Message + Str.FLINE;
                ResQ = ResQ + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE;
                return ResQ;
            }
        }

        /// <summary>
        /// Adds a date filter only for T_ASIENTOS, T_MOVCONTABLES and T_MOVNOCONTABLES; every other
        /// table gets the query back unchanged.
        /// </summary>
        private string PreparoSelectDeCorte(string tabla, string query, bool esHistorico = false, DateTime FechaCorte = default)
        {
            string resultado = query;
            // esHistorico picks Str.MENOR, otherwise Str.MAYOR_IGUAL, as the comparison placed
            // between Str.WHERE_FECHA and the date.
            string comparacion = esHistorico ? Str.MENOR : Str.MAYOR_IGUAL;

            switch (tabla)
            {
                case Str.T_ASIENTOS:
                case Str.T_MOVCONTABLES:
                case Str.T_MOVNOCONTABLES:
                    // The date uses the Str.MES_DIA_ANIO24 format and is wrapped in
                    // Str.QUOTE_ESCAPE, the same text PasaTablaAFB4PorBloque puts in place of
                    // Str.PCOMILLA. The caller appends Str.PCOMILLA right after this text.
                    resultado = resultado + Str.WHERE_FECHA + comparacion + Str.QUOTE_ESCAPE + FechaCorte.ToString(Str.MES_DIA_ANIO24) + Str.QUOTE_ESCAPE;
                    break;
            }

            return resultado;
        }

        /// <summary>
        /// Copies one table row by row. It reads everything from the origin through a data reader;
        /// for each row it binds every column as a parameter and runs one INSERT on the
        /// destination, counting successes and failures. MigrarBase uses it for tables with a
        /// Str.IBM field type. It returns Str.OKMINUSCULAS for an empty table, an ok/fail summary,
        /// or exception text.
        /// </summary>
        private string PasaTablaAFB4(string Tabla, Entorno EntOrigen, Entorno EntNuevo)
        {
            string ResQ = Str.VACIO;
            // Start of the statement; the parameter markers are appended once the reader's schema
            // is known.
            string qinsert = Str.INSERT_INTO + Tabla + Str.INSERT_INTO_VALUEIN;
            try
            {
                // count only gates the copy and sizes the progress events; the loop itself runs
                // until the reader is exhausted.
                int count = EntOrigen.DB.GetNumber(Str.SELECT_COUNT_WITH_ESPACIO + Tabla);

                if (count > 0)
                {
                    IDataReader myReader = EntOrigen.DB.GetReader(Str.sELECT_ALL_FROM + Tabla);

                    // A null reader skips the copy, and the method falls through to the final
                    // return with ResQ still Str.VACIO.
                    if (myReader != null)
                    {
                        int i = 0, currentRow = 0, fieldCount = 0;
                        // dtNew never holds rows: it only records column names and types from the
                        // reader schema, giving unique names to iterate over later.
                        DataTable dtNew = new DataTable();
                        DataTable dtSchema = myReader.GetSchemaTable();
                        fieldCount = dtSchema.Rows.Count - 1;
                        string columns = Str.VACIO;
                        DataColumn column = null;
                        for (i = 0; i <= fieldCount; i++)
                        {
                            // A repeated column name gets BASE_TABLE_NAME appended, so Columns.Add
                            // does not throw DuplicateNameException.
                            if (!dtNew.Columns.Contains(dtSchema.Rows[i][Str.CO_NAME].ToString()))
                                column = dtNew.Columns.Add(dtSchema.Rows[i][Str.CO_NAME].ToString(), (Type)dtSchema.Rows[i][Str.DATA_TYPE]);
                            else
                                column = dtNew.Columns.Add(dtSchema.Rows[i][Str.CO_NAME].ToString() + dtSchema.Rows[i][Str.BASE_TABLE_NAME].ToString(), (Type)dtSchema.Rows[i][Str.DATA_TYPE]);

                            // Each column adds Str.PARAM_MARK, its name and Str.BBAR. The same
                            // marker plus name is the parameter name bound later, so the two must
                            // stay in step.
                            columns += Str.PARAM_MARK + column.ColumnName + Str.BBAR;
                        }

                        qinsert += columns;
                        // Removes the last two characters, the separator after the final marker,
                        // and closes with Str.PCIERRE.
                        qinsert = qinsert.Substring(0, qinsert.Length - 2) + Str.PCIERRE;
                        long fail = 0;
                        long ok = 0;
                        object value = null;

                        // For each row read: one progress event with count and currentRow, then
                        // one INSERT. A failed INSERT is counted, and the loop goes on.
                        while (myReader.Read())
                        {
                            currentRow++;

                            switch (Tabla)
                            {
                                case Str.T_ASIENTOS:
                                    {
                                        EstructuraOutput_ASIENTOS?.Invoke(Str.PZA + Tabla + Str.SPACE + currentRow.ToString() + Str.DE + count.ToString(), count, currentRow);
                                        break;
                                    }
                                case Str.T_DETASIENTOS:
                                    {
                                        EstructuraOutput_DETASIENTOS?.Invoke(Str.PZA + Tabla + Str.SPACE + currentRow.ToString() + Str.DE + count.ToString(), count, currentRow);
                                        break;
                                    }
                                case Str.T_MOVCONTABLES:
                                    {
                                        EstructuraOutput_MOVCONTABLES?.Invoke(Str.PZA + Tabla + Str.SPACE + currentRow.ToString() + Str.DE + count.ToString(), count, currentRow);
                                        break;
                                    }
                                case Str.T_DETMOVCONTABLES:
                                    {
                                        EstructuraOutput_DETMOVCONTABLES?.Invoke(Str.PZA + Tabla + Str.SPACE + currentRow.ToString() + Str.DE + count.ToString(), count, currentRow);
                                        break;
                                    }
                                case Str.T_LOGS:
                                    {
                                        EstructuraOutput_LOGS?.Invoke(Str.PZA + Tabla + Str.SPACE + currentRow.ToString() + Str.DE + count.ToString(), count, currentRow);
                                        break;
                                    }
                                case Str.T_MOVNOCONTABLES:
                                    {
                                        EstructuraOutput_MOVNOCONTABLES?.Invoke(Str.PZA + Tabla + Str.SPACE + currentRow.ToString() + Str.DE + count.ToString(), count, currentRow);
                                        break;
                                    }
                                case Str.T_DETMOVNOCONART:
                                    {
                                        EstructuraOutput_DETMOVNOCONART?.Invoke(Str.PZA + Tabla + Str.SPACE + currentRow.ToString() + Str.DE + count.ToString(), count, currentRow);
                                        break;
                                    }
                                default:
                                    {
                                        EstructuraOutput?.Invoke(Str.PZA + Tabla + Str.SPACE + currentRow.ToString() + Str.DE + count.ToString(), count, currentRow);
                                        break;
                                    }
                            }

                            // Values are read by column name, including the renamed duplicates,
                            // and bound under Str.PARAM_MARK plus that name.
                            foreach (DataColumn columns_datacolumn in dtNew.Columns)
                            {
                                value = ((IDataRecord)myReader)[columns_datacolumn.ColumnName];
                                EntNuevo.AddParameter(Str.PARAM_MARK + columns_datacolumn.ColumnName, value);
                            }

                            // The bool from EjecutarQuery decides ok or fail for this single row.
                            if (EntNuevo.EjecutarQuery(qinsert))
                                ok++;
                            else
                                fail++;
                        }

                        // The reader is closed after the last row, and the schema rows are cleared
                        // after it.
                        myReader.Close();
                        dtSchema.Rows.Clear();

                        // Dotted framing appears only when at least one row failed; the counts are
                        // present either way.
                        if (fail > 0)
                            ResQ = ResQ + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE;

                        ResQ = ResQ + Str.OK_IS + ok.ToString() + Str.FAIL_IS + fail.ToString();
                        if (fail > 0)
                            ResQ = ResQ + Str.FLINE + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE;

                        switch (Tabla)
                        {
                            case Str.T_ASIENTOS:
                                {
                                    EstructuraOutput_ASIENTOS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PZA + Tabla + Str.SPACE + ResQ, 0, 0);
                                    break;
                                }
                            case Str.T_DETASIENTOS:
                                {
                                    EstructuraOutput_DETASIENTOS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PZA + Tabla + Str.SPACE + ResQ, 0, 0);
                                    break;
                                }
                            case Str.T_MOVCONTABLES:
                                {
                                    EstructuraOutput_MOVCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PZA + Tabla + Str.SPACE + ResQ, 0, 0);
                                    break;
                                }
                            case Str.T_DETMOVCONTABLES:
                                {
                                    EstructuraOutput_DETMOVCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PZA + Tabla + Str.SPACE + ResQ, 0, 0);
                                    break;
                                }
                            case Str.T_LOGS:
                                {
                                    EstructuraOutput_LOGS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PZA + Tabla + Str.SPACE + ResQ, 0, 0);
                                    break;
                                }
                            case Str.T_MOVNOCONTABLES:
                                {
                                    EstructuraOutput_MOVNOCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PZA + Tabla + Str.SPACE + ResQ, 0, 0);
                                    break;
                                }
                            case Str.T_DETMOVNOCONART:
                                {
                                    EstructuraOutput_DETMOVNOCONART?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PZA + Tabla + Str.SPACE + ResQ, 0, 0);
                                    break;
                                }
                            default:
                                {
                                    EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PZA + Tabla + Str.SPACE + ResQ, 0, 0);
                                    break;
                                }
                        }

                        return ResQ;
                    }
                }
                else
                {
                    // Zero rows counted: nothing is read or inserted.
                    return Str.OKMINUSCULAS;
                }
            }
            catch (Exception ex)
            {
                // An exception, from GetReader or a column read for example, returns the text
                // gathered so far plus the message between lines of Str.DDOT.
                ResQ = ResQ + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE;
                ResQ = ResQ + ex.Message + Str.FLINE;
                ResQ = ResQ + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE;
                return ResQ;
            }

            // Reached only when the reader was null, returning ResQ as it was first set.
            return ResQ;
        }

        /// <summary>
        /// Copies one table by writing each row's values as literals into INSERT statements and
        /// sending them in groups of up to 250 inside Str.EXECUTE_BLOCK_INSERT. MigrarBase uses it
        /// for tables without a Str.IBM field type. Each group counts as ok or failed as a whole.
        /// It returns Str.OKMINUSCULAS for an empty table, the ok/fail summary, or exception text.
        /// </summary>
        private string PasaTablaAFB4PorBloque(string Tabla, Entorno EntOrigen, Entorno EntNuevo)
        {
            // bloque is a format template whose placeholder receives the accumulated INSERT
            // statements.
            string bloque = Str.EXECUTE_BLOCK_INSERT;
            string qinsert = Str.INSERT_INTO + Tabla + Str.INSERT_INTO_VALUES;
            string ResQ = Str.VACIO;

            try
            {
                int count = EntOrigen.DB.GetNumber(Str.SELECT_COUNT_WITH_ESPACIO + Tabla);

                if (count > 0)
                {
                    IDataReader myReader = EntOrigen.DB.GetReader(Str.sELECT_ALL_FROM + Tabla);

                    if (myReader != null)
                    {
                        int i = 0, fieldCount = 0;
                        DataTable dtNew = new DataTable();
                        DataTable dtSchema = myReader.GetSchemaTable();
                        fieldCount = dtSchema.Rows.Count - 1;
                        for (i = 0; i <= fieldCount; i++)
                        {
                            if (!dtNew.Columns.Contains(dtSchema.Rows[i][Str.CO_NAME].ToString()))
                                dtNew.Columns.Add(dtSchema.Rows[i][Str.CO_NAME].ToString(), (Type)dtSchema.Rows[i][Str.DATA_TYPE]);
                            else
                                dtNew.Columns.Add(dtSchema.Rows[i][Str.CO_NAME].ToString() + dtSchema.Rows[i][Str.BASE_TABLE_NAME].ToString(), (Type)dtSchema.Rows[i][Str.DATA_TYPE]);
                        }

                        long ok = 0, fail = 0;
                        object value = null;
                        string texto = null;
                        DateTime fecha = default(DateTime);
                        TimeSpan hora = default(TimeSpan);
                        // currentRow counts rows read, and addQuery counts rows in the pending
                        // group; saveQ holds the pending statements.
                        int currentRow = 0, addQuery = 0;
                        string saveQ = Str.VACIO;

                        while (myReader.Read())
                        {
                            currentRow++;
                            addQuery++;

                            // Each row starts a new INSERT followed by Str.PAR_ABRE; each value
                            // after it ends with its separator.
                            saveQ = saveQ + qinsert + Str.PAR_ABRE;

                            foreach (DataColumn columns_datacolumn in dtNew.Columns)
                            {
                                value = ((IDataRecord)myReader)[columns_datacolumn.ColumnName];

                                // Column types are compared with Type.GetType of the Str.TYPE_
                                // names; a type matching none of the branches falls to the generic
                                // quoted form at the end.
                                if (columns_datacolumn.DataType == Type.GetType(Str.TYPE_STRING))
                                {
                                    // Strings: null or empty becomes Str.NULL_COMMA, so an empty
                                    // string is stored as NULL. Otherwise the text is wrapped in
                                    // Str.PCOMILLA, with inner Str.PCOMILLA replaced by
                                    // Str.QUOTE_ESCAPE.
                                    texto = FuncionesComunes.NNString(value);
                                    if (string.IsNullOrEmpty(texto))
                                        saveQ += Str.NULL_COMMA;
                                    else
                                        saveQ = saveQ + Str.PCOMILLA + texto.Replace(Str.PCOMILLA, Str.QUOTE_ESCAPE) + Str.QUOTE_COMMA;
                                }
                                else if (columns_datacolumn.DataType == Type.GetType(Str.TYPE_DATETIME))
                                {
                                    // Dates equal to default(DateTime), which is
                                    // DateTime.MinValue, are written as NULL; any other date is
                                    // quoted in the Str.MES_DIA_ANIO24 format.
                                    fecha = FuncionesComunes.NNDate(value);
                                    if (fecha == default(DateTime))
                                        saveQ += Str.NULL_COMMA;
                                    else
                                        saveQ = saveQ + Str.PCOMILLA + fecha.ToString(Str.MES_DIA_ANIO24) + Str.QUOTE_COMMA;
                                }
                                else if (columns_datacolumn.DataType == Type.GetType(Str.TYPE_TIMESPAN))
                                {
                                    // TimeSpan.Zero, the default, is written as NULL, so a stored
                                    // value of exactly zero arrives as NULL; other values are
                                    // quoted in Str.HOUR_MINUTUE_SECOND24.
                                    hora = FuncionesComunes.NNTimeSpan(value);
                                    if (hora == default(TimeSpan))
                                        saveQ += Str.NULL_COMMA;
                                    else
                                        saveQ = saveQ + Str.PCOMILLA + hora.ToString(Str.HOUR_MINUTUE_SECOND24) + Str.QUOTE_COMMA;
                                }
                                else if (columns_datacolumn.DataType == Type.GetType(Str.TYPE_DOUBLE) || columns_datacolumn.DataType == Type.GetType(Str.TYPE_DECIMAL) || columns_datacolumn.DataType == Type.GetType(Str.TYPE_INT32))
                                {
                                    // Double, decimal and Int32: Str.COMA is replaced by Str.POINT
                                    // in the text, and an empty text becomes Str.ZERO_COMMA, so
                                    // such a value rendered empty is written as zero, not NULL.
                                    // Other numeric types, such as Int16 or Int64, fall to the
                                    // quoted branch.
                                    texto = FuncionesComunes.NNString(value).Replace(Str.COMA, Str.POINT);
                                    if (string.IsNullOrEmpty(texto))
                                        saveQ += Str.ZERO_COMMA;
                                    else
                                        saveQ = saveQ + texto + Str.BBAR;
                                }
                                else
                                {
                                    // Remaining types are quoted as text without the quote
                                    // replacement used for strings.
                                    texto = FuncionesComunes.NNString(value);
                                    if (string.IsNullOrEmpty(texto))
                                        saveQ += Str.NULL_COMMA;
                                    else
                                        saveQ = saveQ + Str.PCOMILLA + texto + Str.QUOTE_COMMA;
                                }
                            }

                            // Replaces the last two characters, the separator after the final
                            // value, with Str.PARENTESISYCOMA to close the row.
                            saveQ = saveQ.Substring(0, saveQ.Length - 2) + Str.PARENTESISYCOMA;

                            // A group is sent when it reaches 250 rows or when currentRow equals
                            // count. With count 600, sends happen at rows 250, 500 and 600, in
                            // groups of 250, 250 and 100. If the reader yields fewer rows than
                            // count, the last group is neither sent nor counted.
                            if (addQuery == 250 || currentRow == count)
                            {
                                switch (Tabla)
                                {
                                    case Str.T_ASIENTOS:
                                        {
                                            EstructuraOutput_ASIENTOS?.Invoke(Str.PZA + Tabla + Str.SPACE + currentRow.ToString() + Str.DE + count.ToString(), count, currentRow);
                                            break;
                                        }
                                    case Str.T_DETASIENTOS:
                                        {
                                            EstructuraOutput_DETASIENTOS?.Invoke(Str.PZA + Tabla + Str.SPACE + currentRow.ToString() + Str.DE + count.ToString(), count, currentRow);
                                            break;
                                        }
                                    case Str.T_MOVCONTABLES:
                                        {
                                            EstructuraOutput_MOVCONTABLES?.Invoke(Str.PZA + Tabla + Str.SPACE + currentRow.ToString() + Str.DE + count.ToString(), count, currentRow);
                                            break;
                                        }
                                    case Str.T_DETMOVCONTABLES:
                                        {
                                            EstructuraOutput_DETMOVCONTABLES?.Invoke(Str.PZA + Tabla + Str.SPACE + currentRow.ToString() + Str.DE + count.ToString(), count, currentRow);
                                            break;
                                        }
                                    case Str.T_LOGS:
                                        {
                                            EstructuraOutput_LOGS?.Invoke(Str.PZA + Tabla + Str.SPACE + currentRow.ToString() + Str.DE + count.ToString(), count, currentRow);
                                            break;
                                        }
                                    case Str.T_MOVNOCONTABLES:
                                        {
                                            EstructuraOutput_MOVNOCONTABLES?.Invoke(Str.PZA + Tabla + Str.SPACE + currentRow.ToString() + Str.DE + count.ToString(), count, currentRow);
                                            break;
                                        }
                                    case Str.T_DETMOVNOCONART:
                                        {
                                            EstructuraOutput_DETMOVNOCONART?.Invoke(Str.PZA + Tabla + Str.SPACE + currentRow.ToString() + Str.DE + count.ToString(), count, currentRow);
                                            break;
                                        }
                                    default:
                                        {
                                            EstructuraOutput?.Invoke(Str.PZA + Tabla + Str.SPACE + currentRow.ToString() + Str.DE + count.ToString(), count, currentRow);
                                            break;
                                        }
                                }

                                // The whole group goes in one call, and its result adds addQuery
                                // to ok or to fail, so one bad row marks its whole group as
                                // failed.
                                if (EntNuevo.EjecutarQuery(string.Format(bloque, saveQ)))
                                {
                                    ok += addQuery;
                                }
                                else
                                {
                                    fail += addQuery;
                                }

                                // The group is reset after each send, whatever the result.
                                addQuery = 0;
                                saveQ = Str.VACIO;
                            }
                        }

                        // ResQ is rebuilt from scratch after the loop.
                        myReader.Close();
                        dtSchema.Rows.Clear();
                        ResQ = Str.VACIO;
                        if (fail > 0)
                            ResQ = ResQ + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE;
                        ResQ = ResQ + Str.OK_IS + ok.ToString() + Str.FAIL_IS + fail.ToString();
                        if (fail > 0)
                            ResQ = ResQ + Str.FLINE + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE;

                        switch (Tabla)
                        {
                            case Str.T_ASIENTOS:
                                {
                                    EstructuraOutput_ASIENTOS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PZA + Tabla + Str.SPACE + ResQ, 0, 0);
                                    break;
                                }
                            case Str.T_DETASIENTOS:
                                {
                                    EstructuraOutput_DETASIENTOS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PZA + Tabla + Str.SPACE + ResQ, 0, 0);
                                    break;
                                }
                            case Str.T_MOVCONTABLES:
                                {
                                    EstructuraOutput_MOVCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PZA + Tabla + Str.SPACE + ResQ, 0, 0);
                                    break;
                                }
                            case Str.T_DETMOVCONTABLES:
                                {
                                    EstructuraOutput_DETMOVCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PZA + Tabla + Str.SPACE + ResQ, 0, 0);
                                    break;
                                }
                            case Str.T_LOGS:
                                {
                                    EstructuraOutput_LOGS?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PZA + Tabla + Str.SPACE + ResQ, 0, 0);
                                    break;
                                }
                            case Str.T_MOVNOCONTABLES:
                                {
                                    EstructuraOutput_MOVNOCONTABLES?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PZA + Tabla + Str.SPACE + ResQ, 0, 0);
                                    break;
                                }
                            case Str.T_DETMOVNOCONART:
                                {
                                    EstructuraOutput_DETMOVNOCONART?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PZA + Tabla + Str.SPACE + ResQ, 0, 0);
                                    break;
                                }
                            default:
                                {
                                    EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + Str.PZA + Tabla + Str.SPACE + ResQ, 0, 0);
                                    break;
                                }
                        }

                        // The summary also goes back to the caller, whose marker test decides
                        // whether the table failed.
                        return ResQ;
                    }
                }
                else
                {
                    return Str.OKMINUSCULAS;
                }
            }
            catch (Exception ex)
            {
                ResQ = ResQ + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE;
                ResQ = ResQ + ex.Message + Str.FLINE;
                ResQ = ResQ + FuncionesComunes.Space(80).Replace(Str.SPACE, Str.DDOT) + Str.FLINE;
                return ResQ;
            }

            return ResQ;
        }
        #endregion

        /// <summary>
        /// Maps a source type name to the destination type text. Column callers pass TYPE_NAME or
        /// FIELD_TYPE as dtype, COLUMN_SIZE as taman and NUMERIC_PRECISION and NUMERIC_SCALE as
        /// preci and escal; table creation passes Str.AA_REMARKS and table values in these slots.
        /// Type names not handled below pass through unchanged.
        /// </summary>
        private string TypeDDLFB4(string tname_Ori, string colum_ori, string dtype, string taman, string preci, string escal)
        {
            // VARCHAR of any length maps to the single text Str.TIMEFIVE; taman is ignored.
            if (dtype == Str.VARCHAR)
            {
                return Str.TIMEFIVE;
            }

            // NUMERIC keeps the given precision and scale, written as dtype, Str.PAR_ABRE, preci,
            // Str.BBAR, escal and Str.PCIERRE.
            if (dtype == Str.NUMERIC)
            {
                // Overrides apply only when the table argument is Str.AA_REMARKS: CAMPO_A and
                // CAMPO_B get PRECISION_18 and ESCALA_4, CAMPO_C gets PRECISION_18 and ESCALA_6,
                // and CAMPO_D gets PRECISION_15 and ESCALA_6. The table-creation callers pass
                // Str.AA_REMARKS, so this branch can apply there, with the table name as
                // colum_ori.
                if (tname_Ori == Str.AA_REMARKS)
                {
                    if (colum_ori == Str.CAMPO_A || colum_ori == Str.CAMPO_B)
                    {
                        preci = Str.PRECISION_18;
                        escal = Str.ESCALA_4;
                    }
                    else if (colum_ori == Str.CAMPO_C)
                    {
                        preci = Str.PRECISION_18;
                        escal = Str.ESCALA_6;
                    }
                    else if (colum_ori == Str.CAMPO_D)
                    {
                        preci = Str.PRECISION_15;
                        escal = Str.ESCALA_6;
                    }
                }

                return dtype + Str.PAR_ABRE + preci + Str.BBAR + escal + Str.PCIERRE;
            }

            // SMALLINT and BIGINT are chosen by size, not by name: a trimmed COLUMN_SIZE of 3 or
            // less gives TYPE_SMALLINT, anything larger TYPE_INTEGER, each followed by the size
            // and Str.PCIERRE. Example: taman 2 gives TYPE_SMALLINT, 2, Str.PCIERRE; taman 10
            // gives TYPE_INTEGER, 10, Str.PCIERRE. The size is appended untrimmed, although the
            // comparison trims it.
            if (dtype == Str.E_SMALLINT || dtype == Str.E_BIGINT)
            {
                if (FuncionesComunes.NNInt32(taman.Trim()) <= 3)
                {
                    return Str.TYPE_SMALLINT + taman + Str.PCIERRE;
                }
                return Str.TYPE_INTEGER + taman + Str.PCIERRE;
            }

            // DATE stays DATE except for two listed table/column pairs, which become Str.TIME.
            if (dtype == Str.E_DATE)
            {
                if ((tname_Ori == Str.T_STKFLOTE && colum_ori == Str.SFLOTE) || (tname_Ori == Str.T_STKHORAS && colum_ori == Str.STKHORAS3))
                {
                    return Str.TIME;
                }

                return dtype;
            }

            // TIME stays TIME except for five listed table/column pairs, which become Str.E_DATE;
            // with the DATE rule above, this switches the type of specific columns in both
            // directions.
            if (dtype == Str.T_TIME)
            {
                if ((tname_Ori == Str.T_ARBOLCON && colum_ori == Str.TIEMPOINICIO)
                    || (tname_Ori == Str.T_ARBOLCON && colum_ori == Str.TIEMPOFIN)
                    || (tname_Ori == Str.T_USRACO && colum_ori == Str.HINIC)
                    || (tname_Ori == Str.T_USRACO && colum_ori == Str.H_FIN)
                    || (tname_Ori == Str.T_STKMOV && colum_ori == Str.SFLOTE))
                {
                    return Str.E_DATE;
                }

                return dtype;
            }

            // Every other type name passes through unchanged.
            return dtype;
        }
    }
}
