/*
 * Replays pending entries of the GRL_TRANSACCIONES log from a source SQL Server database into the
 * database of the company each entry belongs to, and offers a few read-only queries over the
 * planilla, novedad and transaction tables. DoTransacciones reads the source connection from a
 * section of an XML settings file through LeerValorServicio, loads pending rows with
 * GetTransaccionesPendientes, and sends each row by ORIGEN_ to a DoTransac* method. Each of those
 * methods returns the new destination key, -1 when a required earlier copy is missing, or 0 on
 * failure. That result sets the row's ESTADO_ and notes before the row is saved back.
 * ValidoTransacciones uses the same settings to test connections to the source and to every active
 * company. Log lines go to the ArchLogTransac file, and the Consultar* queries depend on the
 * shared Ent environment being set.
 */
using Comunes;
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Xml;
using SylaVel;
using System.Drawing.Imaging;
using BE_Ventas;
using BE_Comprobantes;
using BE_Tesoreria;
using System.Security.Cryptography;
using System.Data.Common;
using BE_Stock;

namespace JaldaVan
{
    public partial class ServiciosBW : IDisposable
    {
        public string currentTarea;
        #region "Planilla de Control"
        /// <summary>
        /// Environment used only by the Consultar* queries; it must be assigned and connected
        /// before any of them is called.
        /// </summary>
        public Entorno Ent;
        private string MeLi_AuthCode = "";
        private string MeLiApiUrl = "";
        #region IDisposable Support
        private bool disposedValue;

        #endregion

        /// <summary>
        /// Returns every transaction tied to a novedad of an active (ESTADO_=1) planilla of type 1.
        /// The aliases such as PLANILL_, ESTPLAN and NOVNUM keep the planilla and novedad columns
        /// apart from the transaction columns brought in by C.*.
        /// </summary>
        public DataTable ConsultarPlan()
        {
            string sSQL;
            sSQL =
                "Select A.NUMERO_ PLANILL_,A.ESTADO_ ESTPLAN,A.EVENTO_ EVPLAN,A.ULTFCH_ FCHPLAN,A.ULTHOR_ HORPLAN,A.OBSERV_ OBPLAN, " +
                "B.NUMERO_ NOVNUM,B.FECHA_ NOVFECHA,B.ORIGEN_ NOVOR,B.PKORIGEN_ NOVORPK,B.DESTINO_ NOVDE,B.PKDESTINO_ NOVDEPK, " +
                "B.ACCION_ NOVAC,B.EVENTO_ NOVEV,B.ESTADO_ NOVEST,B.ULTFCH_ NOVUFCH,B.ULTHOR_ NOVUHOR,B.OBSERV_ NOVOB, " +
                "C.* " +
                "From GRL_PLANILLAS A INNER JOIN GRL_NOVEDADES B ON A.TIPO_=B.TIPO_ AND A.NUMINT_=B.NUMINT_ INNER JOIN GRL_TRANSACCIONES C ON B.TIPO_=C.TIPO_ AND B.NUMERO_=C.NOVEDAD_ " +
                "Where A.TIPO_=1 AND A.ESTADO_=1 ";
            return Ent.Query(sSQL);
        }
        /// <summary>
        /// Returns every novedad with its transactions, unfiltered; unlike the planilla queries,
        /// this join matches on NUMERO_=NOVEDAD_ only, without TIPO_.
        /// </summary>
        public DataTable ConsultarNovedad()
        {
            string sSQL;
            sSQL =
                "Select A.NUMERO_ NOVNUM,A.FECHA_ NOVFECHA,A.ORIGEN_ NOVOR,A.PKORIGEN_ NOVORPK,A.DESTINO_ NOVDE,A.PKDESTINO_ NOVDEPK, " +
                "A.ACCION_ NOVAC,A.EVENTO_ NOVEV,A.ESTADO_ NOVEST,A.ULTFCH_ NOVUFCH,A.ULTHOR_ NOVUHOR,A.OBSERV_ NOVOB,B.* " +
                "From GRL_NOVEDADES A INNER JOIN GRL_TRANSACCIONES B ON A.NUMERO_=B.NOVEDAD_ ";
            return Ent.Query(sSQL);
        }
        public DataTable ConsultarTran(Dictionary<string, object> filtros)
        {
            // The DB parameter list is shared, so leftovers from an earlier query are cleared
            // before this query's own parameters are added.
            Ent.DB.ClearAllParameters();

            // Seeding with "1=1 AND " keeps the WHERE clause valid with no filters and gives the
            // trimming step below a trailing "AND " to cut.
            string WhereFecha = "1=1 AND ";
            string WhereOR = "";
            foreach (string f_key in filtros.Keys)
            {
                switch (f_key)
                {
                    case "NUMERO_":
                        // The filter value is converted with NNInt16 before it is bound, while
                        // ACCION_ below is bound as given.
                        Ent.DB.AddParameter("@NUMERO_", FuncionesComunes.NNInt16(filtros[f_key]));
                        WhereFecha += "A.NUMERO_=@NUMERO_ AND ";
                        break;
                    case "ACCION_":
                        Ent.DB.AddParameter("@ACCION_", filtros[f_key]);
                        WhereFecha += "B.ACCION_=@ACCION_ AND ";
                        break;
                    case "ORIGEN_":
                        // A zero value skips the key; inside a switch, continue moves on to the
                        // next key of the foreach loop.
                        if (FuncionesComunes.NNInt16(filtros[f_key]) == 0)
                            continue;
                        // Only the key's presence matters here. B.ORIGEN_<>0 is tested, not
                        // equality with the supplied value.
                        WhereOR += "B.ORIGEN_<>0 OR ";
                        break;
                    case "DESTINO_":
                        if (FuncionesComunes.NNInt16(filtros[f_key]) == 0)
                            continue;
                        WhereOR += "B.DESTINO_<>0 OR ";
                        break;
                    case "ESTADO_":
                        if (FuncionesComunes.NNInt16(filtros[f_key]) == 0)
                            continue;
                        // ESTADO_ and PKDESTINO_ are tested on the transaction table (alias C),
                        // while ORIGEN_, DESTINO_ and PKORIGEN_ are tested on the novedad table
                        // (alias B).
                        WhereOR += "C.ESTADO_<>0 OR ";
                        break;
                    case "PKDESTINO_":
                        if (FuncionesComunes.NNInt16(filtros[f_key]) == 0)
                            continue;
                        WhereOR += "C.PKDESTINO_<>0 OR ";
                        break;
                    case "PKORIGEN_":
                        if (FuncionesComunes.NNInt16(filtros[f_key]) == 0)
                            continue;
                        WhereOR += "B.PKORIGEN_<>0 OR ";
                        break;
                    // Unknown keys are ignored and add nothing to the WHERE clause.
                    default:
                        continue;
                }

            }
            // Cuts the trailing "AND " (4 chars), e.g. "1=1 AND A.NUMERO_=@NUMERO_ AND " becomes
            // "1=1 AND A.NUMERO_=@NUMERO_ ", and no filter leaves "1=1 ".
            WhereFecha = FuncionesComunes.Left(WhereFecha, FuncionesComunes.Len(WhereFecha) - 4); //volar ultimo " AND "
            // Cuts the trailing "OR " (3 chars) and wraps the group, e.g. "B.ORIGEN_<>0 OR "
            // becomes " AND (B.ORIGEN_<>0 )"; with no OR filter there is no group.
            WhereOR = WhereOR == "" ? "" : " AND (" + FuncionesComunes.Left(WhereOR, FuncionesComunes.Len(WhereOR) - 3) + ")"; //volar ultimo " OR "

            // Same join and columns as ConsultarPlan, but the fixed TIPO_=1/ESTADO_=1 condition is
            // replaced by the built filter.
            string sSQL =
                "Select A.NUMERO_ PLANILL_,A.ESTADO_ ESTPLAN,A.EVENTO_ EVPLAN,A.ULTFCH_ FCHPLAN,A.ULTHOR_ HORPLAN,A.OBSERV_ OBPLAN, " +
                "B.NUMERO_ NOVNUM,B.FECHA_ NOVFECHA,B.ORIGEN_ NOVOR,B.PKORIGEN_ NOVORPK,B.DESTINO_ NOVDE,B.PKDESTINO_ NOVDEPK, " +
                "B.ACCION_ NOVAC,B.EVENTO_ NOVEV,B.ESTADO_ NOVEST,B.ULTFCH_ NOVUFCH,B.ULTHOR_ NOVUHOR,B.OBSERV_ NOVOB, " +
                "C.* " +
                "From GRL_PLANILLAS A INNER JOIN GRL_NOVEDADES B ON A.TIPO_=B.TIPO_ AND A.NUMINT_=B.NUMINT_ INNER JOIN GRL_TRANSACCIONES C ON B.TIPO_=C.TIPO_ AND B.NUMERO_=C.NOVEDAD_ " +
                "Where " + WhereFecha + WhereOR;

            return Ent.Query(sSQL);

        }
        /// <summary>
        /// Connectivity check only; nothing is copied. It connects to the source, logs how many
        /// pending rows it finds, then opens and closes a connection to each active company's
        /// database and logs success or the error message. A failure for one company is logged and
        /// the loop goes on. A failure on the source is logged and ends the run.
        /// </summary>
        public void ValidoTransacciones(string sPath, string Tarea)
        {
            // Source settings come from the Tarea section of the XML file at sPath, and each
            // missing value falls back to the given default. int.Parse for the port runs before
            // the try block, so a non-numeric setting throws to the caller.
            Entorno enFuente = new Entorno(FuncionesComunes.EMotores.SQLServer)
            {
                EntornoUnico = true,
                Server = LeerValorServicio(sPath, Tarea, "EPFuente", "localhost"),
                Base = LeerValorServicio(sPath, Tarea, "BDFuente", "SIBO"),
                Port = int.Parse(LeerValorServicio(sPath, Tarea, "PortFuente", "1433")),
                User = LeerValorServicio(sPath, Tarea, "UserFuente", "SistBO"),
                Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, "PassFuente", EncriptarCadena("<password>")))
            };
            int nDays = int.Parse(LeerValorServicio(sPath, Tarea, "Days", "365"));
            // In this method nID is only written to the log.
            int nID = int.Parse(LeerValorServicio(sPath, Tarea, "nID", "0"));
            FuncionesComunes.WriteServiceLog(ArchLogTransac, "Comienzo Servicio " + sPath + ", " + Tarea + " nID=" + nID.ToString() + ".", false);
            FuncionesComunes.WriteServiceLog(ArchLogTransac, "BDFuente: " + enFuente.Server + "/" + enFuente.Port.ToString() + "-" + enFuente.Base + "-" + enFuente.User + ".", false);

            try
            {
                enFuente.ConPool = false;
                enFuente.Conectar();
                //consultar las de ultimos dias
                FuncionesComunes.WriteServiceLog(ArchLogTransac, "Consulto Transacciones Ultimos " + nDays.ToString() + " días.", false);
                // Passing 0 as nID means no single transaction is added to the date-based
                // selection; the result is used here only for its row count.
                DataTable dtbLocal = GetTransaccionesPendientes(enFuente, nDays, 0);
                FuncionesComunes.WriteServiceLog(ArchLogTransac, "Consulto Transacciones Finalizo " + dtbLocal.Rows.Count.ToString() + " registros recuperados.", false);
                DataTable dtbEmpresas = enFuente.Query("Select * From GRL_EMPRESAS Where ACTIVO_=1");
                if (dtbEmpresas.Rows.Count > 0)
                {
                    foreach (DataRow rEMP in dtbEmpresas.Rows)
                    {
                        // Each company's connection data comes from its GRL_EMPRESAS row, and the
                        // password is handled just below.
                        Entorno enFuenteEMP = new Entorno(FuncionesComunes.EMotores.SQLServer)
                        {
                            EntornoUnico = true,
                            Server = rEMP["SERVER_"].ToString(),
                            Base = rEMP["BASE_"].ToString(),
                            Port = FuncionesComunes.NNInt32(rEMP["PUERTO_"]),
                            User = rEMP["USUARIO_"].ToString(),
                        };
                        // An empty CLAVE_ means the company database reuses the source password.
                        if (!string.IsNullOrEmpty(FuncionesComunes.NNString(rEMP["CLAVE_"])))
                        {
                            enFuenteEMP.Pass = DesEncriptarCadena(FuncionesComunes.NNString(rEMP["CLAVE_"]));
                        }
                        else
                        {
                            enFuenteEMP.Pass = enFuente.Pass;
                        }
                        FuncionesComunes.WriteServiceLog(ArchLogTransac, "Recuperando transacciones de " + rEMP["NUMERO_"].ToString() + "." + rEMP["NOMBRE_"].ToString() + ".", false);
                        FuncionesComunes.WriteServiceLog(ArchLogTransac, "BDFuente: " + enFuenteEMP.Server + "/" + enFuenteEMP.Port.ToString() + "-" + enFuenteEMP.Base + "-" + enFuenteEMP.User + ".", false);

                        // A per-company try block keeps one unreachable company from stopping the
                        // check of the rest; the finally disconnects each one either way.
                        try
                        {
                            enFuenteEMP.ConPool = false;
                            enFuenteEMP.Conectar();
                            FuncionesComunes.WriteServiceLog(ArchLogTransac, "Conexion ok..", false);

                        }
                        catch (Exception e)
                        {
                            FuncionesComunes.WriteServiceLog(ArchLogTransac, "ERROR-" + e.Message + ".", false);
                        }
                        finally
                        {
                            enFuenteEMP.DesConectar();

                        }
                    }
                }
                else
                {
                    FuncionesComunes.WriteServiceLog(ArchLogTransac, "No hay empresas cargadas", false);
                }
            }
            catch (Exception e)
            {
                FuncionesComunes.WriteServiceLog(ArchLogTransac, "ERROR-" + e.Message + ".", false);

            }
            finally
            {
                // The source is disconnected even when the query or the company loop threw.
                enFuente.DesConectar();
            }

        }
        /// <summary>
        /// Maps each setting tag to its default value, in the same layout LeerValorServicio reads.
        /// </summary>
        public static Dictionary<string, string> GetTagsTransac()
        {
            // Dictionary.Add throws on a repeated key, so each tag may be listed only once.
            Dictionary<string, string> Tags = new Dictionary<string, string>();
            //Tag-DefaultValue
            Tags.Add("Exe", "C:\\ALDERA\\Exe\\alderaClientePlanilla.exe");
            Tags.Add("EPFuente", "localhost");
            Tags.Add("BDFuente", "SIBO");
            Tags.Add("PortFuente", "1433");
            Tags.Add("UserFuente", "SistBO");
            Tags.Add("PassFuente", "<password>");
            Tags.Add("Days", "365");
            Tags.Add("nID", "0");
            Tags.Add("TiempoLimite", "10");
            Tags.Add("primeraEmpSolaFuente", "");
            Tags.Add("EPDestino", "");
            Tags.Add("BDDestino", "");
            Tags.Add("PortDestino", "");
            Tags.Add("UserDestino", "");
            Tags.Add("PassDestino", "");
            Tags.Add("pk", "0");
            Tags.Add("Pausa", "5");
            Tags.Add("LogID", "2");
            Tags.Add("Activo", "0");

            return Tags;
        }
        /// <summary>
        /// Returns the inner text of /Servicio/{sSeccion}/{sClave} from the XML file, reloading the
        /// file on each call. A missing file, a missing node, or any load or XPath error gives
        /// sDefault. An element that is present but empty gives an empty string, not the default.
        /// Example: section "T1", key "Days" with &lt;Days&gt;30&lt;/Days&gt; returns "30".
        /// </summary>
        private string LeerValorServicio(string XMLPath, string sSeccion, string sClave, string sDefault)
        {
            string valor = "";
            try
            {
                if (File.Exists(XMLPath))
                {


                    XmlDocument xmldoc = new XmlDocument();
                    xmldoc.Load(XMLPath);
                    XmlNode node = xmldoc.SelectSingleNode("/Servicio/" + sSeccion + "/" + sClave);
                    // The default is set first, so a missing node falls through to it.
                    valor = sDefault;
                    if (node != null)
                    {
                        valor = node.InnerText;
                    }
                }
                else
                {
                    return sDefault;
                }
            }
            catch (Exception)
            {

                return sDefault;
            }

            return valor;

        }
        /// <summary>
        /// Processes every pending transaction with no single-transaction override and no watchdog.
        /// </summary>
        public void DoTransacciones(string sPath, string Tarea)
        {
            DoTransacciones(sPath, Tarea, 0, default(DateTime));
        }
        /// <summary>
        /// Also includes transaction nID whatever its state or date, and turns on the detailed log.
        /// </summary>
        public void DoTransacciones(string sPath, string Tarea, int nID)
        {
            DoTransacciones(sPath, Tarea, nID, default(DateTime));
        }
        /// <summary>
        /// Main replay loop over the pending rows. Each row is loaded into one reused TRANSACCIONES
        /// object, skipped if Validar fails, and routed to a destination connection chosen by EMP_.
        /// It is then sent by ORIGEN_ to the matching DoTransac* method. The returned key decides
        /// the new ESTADO_ and note before Modificar saves the row. Rows whose company login cannot
        /// be loaded are left untouched for a later run.
        /// </summary>
        public void DoTransacciones(string sPath, string Tarea, int nID, DateTime watchDog)
        {
            string sMSGAux = "";

            // Same source settings as ValidoTransacciones, with pooling off set in the
            // initializer.
            Entorno enFuente = new Entorno(FuncionesComunes.EMotores.SQLServer)
            {
                ConPool = false,
                EntornoUnico = true,
                Server = LeerValorServicio(sPath, Tarea, "EPFuente", "localhost"),
                Base = LeerValorServicio(sPath, Tarea, "BDFuente", "SIBO"),
                Port = int.Parse(LeerValorServicio(sPath, Tarea, "PortFuente", "1433")),
                User = LeerValorServicio(sPath, Tarea, "UserFuente", "SistBO"),
                Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, "PassFuente", EncriptarCadena("<password>")))
            };
            int nDays = int.Parse(LeerValorServicio(sPath, Tarea, "Days", "365"));

            int TareaLog;

            // When no nID is given, the detailed log follows the nID setting. A specific nID
            // forces it on. Only the value 1 enables the extra log lines.
            if (nID == 0)
            {
                TareaLog = int.Parse(LeerValorServicio(sPath, Tarea, "nID", "0"));
            }
            else
            {
                TareaLog = 1;
            }
            if (TareaLog == 1)
            {
                FuncionesComunes.WriteServiceLog(ArchLogTransac, "Comienzo Servicio " + sPath + ", " + Tarea + " nID=" + TareaLog.ToString() + ".", false);
                FuncionesComunes.WriteServiceLog(ArchLogTransac, "BDFuente: " + enFuente.Server + "/" + enFuente.Port.ToString() + "-" + enFuente.Base + "-" + enFuente.User + ".", false);
            }

            // Created once and reconnected with new settings whenever the company changes; it is
            // not connected until the first valid row.
            Entorno enDestino = new Entorno(FuncionesComunes.EMotores.SQLServer) { EntornoUnico = true, ConPool = false };
            try
            {
                enFuente.Conectar();

                //consultar las de ultimos dias
                DataTable dtbLocal = GetTransaccionesPendientes(enFuente, nDays, nID);
                // The row count is logged whatever TareaLog is.
                FuncionesComunes.WriteServiceLog(ArchLogTransac, Tarea + " --> Transacciones " + dtbLocal.Rows.Count.ToString() + ".", false);
                if (dtbLocal.Rows.Count > 0)
                {
                    // One object is reused for all rows. The values it holds after Validar are the
                    // ones changed below and written back by Modificar.
                    TRANSACCIONES ET = new TRANSACCIONES(enFuente);
                    // Starting at -1 makes the first valid row always set up the destination. Only
                    // consecutive rows of the same EMP_ reuse a connection, and the pending query
                    // has no ORDER BY.
                    int EMPPK = -1;
                    foreach (DataRow r in dtbLocal.Rows)
                    {
                        if (!Equals(watchDog, default(DateTime)))
                        {
                            //actualizo watchDog
                            watchDog = FuncionesComunes.Now();

                        }
                        sMSGAux = "";

                        ET.NUMERO_ = FuncionesComunes.NNInt32(r["NUMERO_"]);
                        if (!ET.Validar())
                        {
                            if (TareaLog == 1)
                            {
                                FuncionesComunes.WriteServiceLog(ArchLogTransac, "No Carga Transaccion ->" + ET.NUMERO_.ToString() + ".", false);
                            }

                            continue;
                        }
                        bool bSeguir = true;
                        if (EMPPK != FuncionesComunes.NNInt16(r["EMP_"]))
                        {
                            EMPPK = FuncionesComunes.NNInt16(r["EMP_"]);
                            enDestino.Server = r["SERVER_"].ToString();
                            enDestino.Base = r["BASE_"].ToString();
                            enDestino.Port = FuncionesComunes.NNInt32(r["PUERTO_"]);
                            enDestino.User = r["USUARIO_"].ToString();
                            // As in ValidoTransacciones, an empty CLAVE_ reuses the source
                            // password.
                            if (!string.IsNullOrEmpty(FuncionesComunes.NNString(r["CLAVE_"])))
                            {
                                enDestino.Pass = DesEncriptarCadena(FuncionesComunes.NNString(r["CLAVE_"]));
                            }
                            else
                            {
                                enDestino.Pass = enFuente.Pass;
                            }
                            try
                            {
                                enDestino.Conectar();
                                // Destination changes are made under the "aldera" login of that
                                // company database; if it cannot be loaded, the company's rows are
                                // skipped for this pass.
                                enDestino.Usuario.NUMERO_ = enDestino.GetUsusarioXLogin("aldera");
                                enDestino.Usuario.Validar();
                                bSeguir = true;
                            }
                            catch (Exception)
                            {
                                // Resetting to -1 makes the next row retry the connection even if
                                // it is for the same company. With bSeguir false, the current row
                                // is not modified and stays pending.
                                EMPPK = -1;
                                bSeguir = false;
                                FuncionesComunes.WriteServiceLog(ArchLogTransac, "NO CARGA USUARIO ALDERA EMP..PK: " + EMPPK.ToString() + ", " + enDestino.Server + "/" + enDestino.Port.ToString() + "-" + enDestino.Base + ".", false);
                            }
                        }

                        if (bSeguir)
                        {
                            if (TareaLog == 1)
                            {
                                FuncionesComunes.WriteServiceLog(ArchLogTransac, "Prepara TRANSAC NUMERO-" + ET.NUMERO_.ToString() + ", " + ET.ACCION_ + ", " + r["ORIGEN_"].ToString() + " A " + enDestino.Server + "/" + enDestino.Port.ToString() + "-" + enDestino.Base + ".", false);
                            }
                            // ORIGEN_ is compared as a string with the OriRecuperaTab constants. A
                            // value matching no case leaves ET.PKDEST_ as Validar loaded it, and
                            // the outcome below is judged on that value.
                            switch (r["ORIGEN_"].ToString())
                            {
                                case ModulosAlderaBW.OriRecuperaTab.Contable:
                                    ET.PKDEST_ = DoTransacContable(enFuente, r, ref sMSGAux, enDestino);
                                    break;
                                case ModulosAlderaBW.OriRecuperaTab.NOContable:
                                    ET.PKDEST_ = DoTransacNOContable(enFuente, r, ref sMSGAux, enDestino);
                                    break;
                                case ModulosAlderaBW.OriRecuperaTab.STK:
                                    ET.PKDEST_ = DoTransacStock(enFuente, r, ref sMSGAux, enDestino);
                                    break;
                                case ModulosAlderaBW.OriRecuperaTab.ASI:
                                    ET.PKDEST_ = DoTransacAsiManual(enFuente, r, ref sMSGAux, enDestino);
                                    break;
                            }
                            // EVENTO_ is incremented for every row that reaches dispatch, whether
                            // or not it succeeds.
                            ET.EVENTO_++;

                            // A positive key means the copy succeeded: the row moves to state 2,
                            // and a note with the source and new keys is appended to OBSERV_.
                            if (ET.PKDEST_ > 0)
                            {
                                sMSGAux = FuncionesComunes.Now().ToString() + "/TRANSAC.NUMERO_=" + ET.NUMERO_.ToString() + "." + r["ORIGEN_"].ToString() + "." + r["ACCION_"].ToString() + "." + ET.NUMERO_.ToString() + "-Action PK:" + ET.PKNUME_.ToString() + "-NewPK:" + ET.PKDEST_.ToString() + ".";
                                ET.ESTADO_ = 2;
                                ET.OBSERV_ += sMSGAux;
                            }
                            else
                            {
                                // Only rows still in state 1 change state on failure: -1 (a
                                // missing earlier Agregar copy) sets 4, and any other result sets
                                // 3. Rows picked only through nID in another state keep it.
                                if (ET.ESTADO_ == 1)
                                {
                                    FuncionesComunes.WriteServiceLog(ArchLogTransac, sMSGAux + ".", false);
                                    if (ET.PKDEST_ == -1)
                                    {
                                        ET.ESTADO_ = 4;
                                    }
                                    else
                                    {
                                        ET.ESTADO_ = 3;
                                    }

                                    ET.OBSERV_ += sMSGAux;
                                }
                                // Restores the stored PKDEST_ from the row, so a failed attempt
                                // does not overwrite it with 0 or -1.
                                ET.PKDEST_ = FuncionesComunes.NNInt32(r["PKDEST_"]);
                            }
                            // Failures are saved too, so the EVENTO_ increment and the error note
                            // persist.
                            ET.Modificar();
                            if (TareaLog == 1)
                            {
                                FuncionesComunes.WriteServiceLog(ArchLogTransac, "TRANSAC.NUMERO_" + ET.NUMERO_.ToString() + "." + sMSGAux + ".", false);
                            }
                        }
                    }

                }
            }
            catch (Exception e)
            {
                // An exception outside the per-row handlers ends the loop, leaving the remaining
                // rows for a later run.
                FuncionesComunes.WriteServiceLog(ArchLogTransac, "ERROR:DO PLANILLA-" + e.Message + ".", false);

            }
            finally
            {
                // Both connections are closed in the finally, even if the destination was never
                // connected.
                enFuente.DesConectar();
                enDestino.DesConectar();
            }
        }

        public DataTable GetTransaccionesPendientes(Entorno ENr, int nDias, int nID = 0)
        {
            string sWhere = "(ESTADO_=1 AND ULTFCH_>=@fecha" + (nID != 0 ? " OR NUMERO_=@nID" : "") + ")";
            ENr.DB.ClearAllParameters();
            ENr.DB.AddParameter("@fecha", DateTime.Today.AddDays(-nDias));
            ENr.DB.AddParameter("@nID", nID);
            DataTable dtbLocal = new DataTable();
            ENr.DB.Query("Select * From GRL_TRANSACCIONES Where " + sWhere, dtbLocal);
            return dtbLocal;
        }
        /// <summary>
        /// Replays one accounting transaction. Agregar reads the source movement REGISTRO_,
        /// honoring the CHECK_ flag, and saves it to the destination for company EMP_. Borrar and
        /// Anular act on the destination key: the row's PKDEST_, or else the PKDEST_ of the Agregar
        /// transaction for the same table, REGISTRO_ and EMP_. The method returns that key on
        /// success, 0 on failure or for any other action, and -1 only for the FaltaProcesar case.
        /// </summary>
        public int DoTransacContable(Entorno ENr, DataRow r, ref string Observ, Entorno ENdes)
        {
            int nNew = 0;
            try
            {
                switch (r["ACCION_"].ToString())
                {
                    case ModulosAlderaBW.TransacAcciones.Agregar:
                        ContableBW CBW = new ContableBW(ENr);
                        DataSet dsLocal = new DataSet();
                        CBW.GetMovContable(FuncionesComunes.NNInt32(r["REGISTRO_"]), dsLocal, FuncionesComunes.NNInt16(r["CHECK_"]) == 1);
                        nNew = CBW.SaveMovContables(dsLocal, ENdes, FuncionesComunes.NNInt16(r["EMP_"]));
                        break;
                    case ModulosAlderaBW.TransacAcciones.Borrar:
                        ContableBW CBWDEST = new ContableBW(ENdes);
                        int PKDEST = FuncionesComunes.NNInt32(r["PKDEST_"]);
                        if (PKDEST == 0)
                        {
                            ENr.DB.AddParameter("@TABLA_", ModulosAlderaBW.OriRecuperaTab.Contable);

                            ENr.DB.AddParameter("@ACCION_", ModulosAlderaBW.TransacAcciones.Agregar);
                            ENr.DB.AddParameter("@REGISTRO_", r["REGISTRO_"]);
                            ENr.DB.AddParameter("@EMP_", r["EMP_"]);
                            // A zero result means no Agregar of this record has been copied to the
                            // destination yet.
                            PKDEST = ENr.DB.GetNumber("select PKDEST_ From GRL_TRANSACCIONES Where (TABLA_=@TABLA_ And ACCION_=@ACCION_ And REGISTRO_=@REGISTRO_ And EMP_=@EMP_)");
                            // The exception is built before the check, with Source set to
                            // FaltaProcesar, and thrown only if no key was found. The catch turns
                            // it into -1, which makes the caller set state 4.
                            Exception MyError = new Exception("Eliminar Pendiente, falta copiar Asiento.");
                            MyError.Source = ModulosAlderaBW.ErrorsCC.FaltaProcesar;
                            if (PKDEST == 0)
                            {
                                throw MyError;
                            }
                        }
                        if (CBWDEST.Eliminar(PKDEST))
                        {
                            nNew = PKDEST;
                        }
                        else
                        {
                            nNew = 0;
                        }
                        break;
                    case ModulosAlderaBW.TransacAcciones.Anular:
                        ContableBW CBWA = new ContableBW(ENdes);
                        int PKNUME = FuncionesComunes.NNInt32(r["PKDEST_"]);
                        if (PKNUME == 0)
                        {
                            ENr.DB.AddParameter("@TABLA_", ModulosAlderaBW.OriRecuperaTab.Contable);
                            ENr.DB.AddParameter("@ACCION_", ModulosAlderaBW.TransacAcciones.Agregar);
                            ENr.DB.AddParameter("@REGISTRO_", r["REGISTRO_"]);
                            ENr.DB.AddParameter("@EMP_", r["EMP_"]);
                            PKNUME = ENr.DB.GetNumber("select PKDEST_ From GRL_TRANSACCIONES Where (TABLA_=@TABLA_ And ACCION_=@ACCION_ And REGISTRO_=@REGISTRO_ And EMP_=@EMP_)");
                            if (PKNUME == 0)
                            {
                                // Unlike the Borrar branch, this exception is not tagged with
                                // FaltaProcesar as its Source.
                                throw new Exception("Eliminar Pendiente, falta copiar Asiento.");
                            }
                        }
                        ENr.DB.ClearAllParameters();
                        ENr.DB.AddParameter("@NUMINT_", r["PKORIGEN_"]);
                        // PKORIGEN_ is the source movement's NUMINT_. If that movement is marked
                        // NULO_='SI', its own FECANU_ becomes the annulment date; otherwise the
                        // current time is used.
                        if (ENr.DB.GetNumber("Select Count(*) From MOVCONTABLES Where NUMINT_=@NUMINT_ and NULO_='SI'") > 0)
                        {
                            //si esta anulado el movimiento origen uso su fecha de anulacion
                            ENr.DB.AddParameter("@NUMINT_", r["PKORIGEN_"]);
                            DateTime nFecActu = ENr.DB.GetDate("Select FECANU_ From MOVCONTABLES Where NUMINT_=@NUMINT_");
                            if (CBWA.Anular(PKNUME, nFecActu))
                            {
                                nNew = PKNUME;
                            }
                            else
                            {
                                nNew = 0;
                            }

                        }
                        else
                        {
                            if (CBWA.Anular(PKNUME, FuncionesComunes.Now()))
                            {
                                nNew = PKNUME;
                            }
                            else
                            {
                                nNew = 0;
                            }
                        }


                        break;
                    default:
                        nNew = 0;
                        break;
                }
            }
            catch (Exception ex)
            {
                // On any error the note records time, ORIGEN_ (after the "EMP=" label), ACCION_,
                // NUMERO_, REGISTRO_ and the message. DoTransacciones logs this note and appends
                // it to OBSERV_.
                Observ = FuncionesComunes.Now().ToString() + "/EMP=" + r["ORIGEN_"].ToString() + "." + r["ACCION_"].ToString() + "." + r["NUMERO_"].ToString() + "-Action PK:" + r["REGISTRO_"].ToString() + ". " + ex.Message + ".";
                // Only an exception whose Source is FaltaProcesar yields -1; every other error
                // yields 0.
                if (ex.Source == ModulosAlderaBW.ErrorsCC.FaltaProcesar)
                {
                    return -1;
                }
                else
                {
                    return 0;
                }

            }
            return (nNew);
        }
        /// <summary>
        /// Replays one manual journal entry. Agregar copies entry REGISTRO_ to the destination.
        /// Borrar deletes the destination entry found through PKDEST_ or the matching Agregar
        /// transaction. Any other action returns 0.
        /// </summary>
        public int DoTransacAsiManual(Entorno ENr, DataRow r, ref string Observ, Entorno ENdes)
        {
            int nNew = 0;
            try
            {
                switch (r["ACCION_"].ToString())
                {
                    case ModulosAlderaBW.TransacAcciones.Agregar:
                        ContableBW CBW = new ContableBW(ENr);
                        DataSet dsLocal = new DataSet();
                        CBW.GetAsiManual(FuncionesComunes.NNInt32(r["REGISTRO_"]), dsLocal);
                        // SaveAsiManual takes no company argument, unlike SaveMovContables above.
                        nNew = CBW.SaveAsiManual(dsLocal, ENdes);
                        break;
                    case ModulosAlderaBW.TransacAcciones.Borrar:
                        ContableBW CBWDEST = new ContableBW(ENdes);
                        int PKDEST = FuncionesComunes.NNInt32(r["PKDEST_"]);
                        if (PKDEST == 0)
                        {
                            // The lookup uses the ASI table code, so it only finds keys copied by
                            // an earlier manual-entry Agregar.
                            ENr.DB.AddParameter("@TABLA_", ModulosAlderaBW.OriRecuperaTab.ASI);

                            ENr.DB.AddParameter("@ACCION_", ModulosAlderaBW.TransacAcciones.Agregar);
                            ENr.DB.AddParameter("@REGISTRO_", r["REGISTRO_"]);
                            ENr.DB.AddParameter("@EMP_", r["EMP_"]);
                            PKDEST = ENr.DB.GetNumber("select PKDEST_ From GRL_TRANSACCIONES Where (TABLA_=@TABLA_ And ACCION_=@ACCION_ And REGISTRO_=@REGISTRO_ And EMP_=@EMP_)");
                            if (PKDEST == 0)
                            {
                                // This exception is not tagged FaltaProcesar, so a missing copy
                                // here is reported with result 0 rather than -1.
                                throw new Exception("Eliminar Pendiente, falta copiar Asiento.");
                            }
                        }
                        if (CBWDEST.EliminarAsiManual(PKDEST))
                        {
                            nNew = PKDEST;
                        }
                        else
                        {
                            nNew = 0;
                        }
                        break;
                    default:
                        nNew = 0;
                        break;
                }
            }
            catch (Exception ex)
            {
                Observ = FuncionesComunes.Now().ToString() + "/EMP=" + r["ORIGEN_"].ToString() + "." + r["ACCION_"].ToString() + "." + r["NUMERO_"].ToString() + "-Action PK:" + r["REGISTRO_"].ToString() + ". " + ex.Message + ".";
                if (ex.Source == ModulosAlderaBW.ErrorsCC.FaltaProcesar)
                {
                    return -1;
                }
                else
                {
                    return 0;
                }

            }
            return (nNew);
        }
        /// <summary>
        /// Replays one non-accounting movement with four actions. Agregar copies it, Borrar deletes
        /// it, Anular annuls it using the source movement's data, and Modificar rewrites the
        /// destination copy from the current source data. The last three resolve the destination
        /// key as the other DoTransac* methods do.
        /// </summary>
        public int DoTransacNOContable(Entorno ENr, DataRow r, ref string Observ, Entorno ENdes)
        {
            int nNew = 0;
            try
            {
                switch (r["ACCION_"].ToString())
                {
                    case ModulosAlderaBW.TransacAcciones.Agregar:
                        NoContableBW NBW = new NoContableBW(ENr);
                        DataSet dsLocal = new DataSet();
                        NBW.GetMovNoContable(FuncionesComunes.NNInt32(r["REGISTRO_"]), dsLocal);
                        nNew = NBW.SaveMovNoContables(dsLocal, ENdes);
                        break;
                    case ModulosAlderaBW.TransacAcciones.Borrar:
                        NoContableBW NBWDEST = new NoContableBW(ENdes);
                        int PKDEST = FuncionesComunes.NNInt32(r["PKDEST_"]);
                        if (PKDEST == 0)
                        {
                            ENr.DB.AddParameter("@TABLA_", ModulosAlderaBW.OriRecuperaTab.NOContable);
                            ENr.DB.AddParameter("@ACCION_", ModulosAlderaBW.TransacAcciones.Agregar);
                            ENr.DB.AddParameter("@REGISTRO_", r["REGISTRO_"]);
                            ENr.DB.AddParameter("@EMP_", r["EMP_"]);
                            PKDEST = ENr.DB.GetNumber("select PKDEST_ From GRL_TRANSACCIONES Where (TABLA_=@TABLA_ And ACCION_=@ACCION_ And REGISTRO_=@REGISTRO_ And EMP_=@EMP_)");
                            Exception MyError = new Exception("Eliminar Pendiente, falta copiar Asiento.");
                            MyError.Source = ModulosAlderaBW.ErrorsCC.FaltaProcesar;
                            if (PKDEST == 0)
                            {
                                throw MyError;
                            }
                        }
                        // Borrar calls Elimino with no date and both flags false, while Anular
                        // below passes true as the third argument.
                        if (NBWDEST.Elimino(PKDEST, default(DateTime), false, false))
                        {
                            nNew = PKDEST;
                        }
                        else
                        {
                            nNew = 0;
                        }
                        break;
                    case ModulosAlderaBW.TransacAcciones.Anular:
                        NoContableBW NBWA = new NoContableBW(ENdes);
                        int PKANUL = FuncionesComunes.NNInt32(r["PKDEST_"]);
                        if (PKANUL == 0)
                        {
                            ENr.DB.AddParameter("@TABLA_", ModulosAlderaBW.OriRecuperaTab.NOContable);
                            ENr.DB.AddParameter("@ACCION_", ModulosAlderaBW.TransacAcciones.Agregar);
                            ENr.DB.AddParameter("@REGISTRO_", r["REGISTRO_"]);
                            ENr.DB.AddParameter("@EMP_", r["EMP_"]);
                            PKANUL = ENr.DB.GetNumber("select PKDEST_ From GRL_TRANSACCIONES Where (TABLA_=@TABLA_ And ACCION_=@ACCION_ And REGISTRO_=@REGISTRO_ And EMP_=@EMP_)");
                            if (PKANUL == 0)
                            {
                                throw new Exception("Eliminar Pendiente, falta copiar Asiento.");
                            }
                        }
                        // The source movement is loaded by PKORIGEN_, and its comprobante by
                        // COMPRO_. The annulment uses the movement's FECANU_, and the last flag is
                        // whether that comprobante's TIPO_ is 1. If the comprobante fails Validar,
                        // nothing is annulled and the result stays 0.
                        MOVNOCONTABLES MC = new MOVNOCONTABLES(ENr);
                        COMPROBANTES COMPRA = new COMPROBANTES(ENr);
                        MC.NUMINT_ = FuncionesComunes.NNInt32(r["PKORIGEN_"]);
                        if (MC.Validar())
                        {
                            COMPRA.CODIGO_ = MC.COMPRO_;
                            if (COMPRA.Validar())
                            {
                                if (NBWA.Elimino(PKANUL, MC.FECANU_, true, COMPRA.TIPO_ == 1))
                                {
                                    nNew = PKANUL;
                                }
                                else
                                {
                                    nNew = 0;
                                }
                            }
                        }
                        else
                        {
                            // When the source movement cannot be loaded, the annulment uses the
                            // current time with both flags true.
                            if (NBWA.Elimino(PKANUL, FuncionesComunes.Now(), true, true))
                            {
                                nNew = PKANUL;
                            }
                            else
                            {
                                nNew = 0;
                            }
                        }
                        break;
                    case ModulosAlderaBW.TransacAcciones.Modificar:
                        // Built on the source environment because it reads the current source
                        // data; ModificoTran then applies that data to destination key PKNUME.
                        NoContableBW NBWM = new NoContableBW(ENr);
                        int PKNUME = FuncionesComunes.NNInt32(r["PKDEST_"]);
                        if (PKNUME == 0)
                        {
                            ENr.DB.AddParameter("@TABLA_", ModulosAlderaBW.OriRecuperaTab.NOContable);
                            ENr.DB.AddParameter("@ACCION_", ModulosAlderaBW.TransacAcciones.Agregar);
                            ENr.DB.AddParameter("@REGISTRO_", r["REGISTRO_"]);
                            ENr.DB.AddParameter("@EMP_", r["EMP_"]);
                            PKNUME = ENr.DB.GetNumber("select PKDEST_ From GRL_TRANSACCIONES Where (TABLA_=@TABLA_ And ACCION_=@ACCION_ And REGISTRO_=@REGISTRO_ And EMP_=@EMP_)");
                            if (PKNUME == 0)
                            {
                                throw new Exception("Eliminar Pendiente, falta copiar Asiento.");
                            }
                        }
                        DataSet dsMod = new DataSet();
                        NBWM.GetMovNoContable(FuncionesComunes.NNInt32(r["REGISTRO_"]), dsMod);
                        if (NBWM.ModificoTran(dsMod, ENdes, PKNUME))
                        {
                            nNew = PKNUME;
                        }
                        else
                        {
                            nNew = 0;
                        }
                        break;
                    default:
                        nNew = 0;
                        break;
                }
            }
            catch (Exception ex)
            {
                // Same note and -1/0 result rules as the other DoTransac* methods, so only the
                // tagged Borrar exception yields -1.
                Observ = FuncionesComunes.Now().ToString() + "/EMP=" + r["ORIGEN_"].ToString() + "." + r["ACCION_"].ToString() + "." + r["NUMERO_"].ToString() + "-Action PK:" + r["REGISTRO_"].ToString() + ". " + ex.Message + ".";
                if (ex.Source == ModulosAlderaBW.ErrorsCC.FaltaProcesar)
                {
                    return -1;
                }
                else
                {
                    return 0;
                }

            }
            return (nNew);
        }
        #endregion

    }
}
