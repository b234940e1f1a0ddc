/*
 * Builds and runs treasury queries over third-party cheques, and prepares selected cheque rows for
 * an exchange or a deposit. The dictionary-driven ConsultarChequesTerceros turns caller filters
 * into SQL over table-valued functions. ParametroConsulta collects its named parameters, and
 * CargarParametros loads them into Environment.DB right before each query. The other methods read
 * MOV_cheques and other tables directly, building their SQL by concatenation. The preparation
 * methods validate the selected rows (same holder, user permissions, stock state) and copy them
 * into new DataTables, throwing on the first rule that fails.
 */
using SylaVel;
using SylaVel.DataQ;
using System;
using System.Collections.Generic;
using System.Data;
using static Comunes.FuncionesComunes;

namespace BE_Tesoreria
{
    public partial class BETesoreria
    {
        /// <summary>
        /// Consultar cheques de stock
        /// </summary>
        /// <param name="cp"></param>
        /// <param name="ContaPresu"></param>
        public System.Data.DataTable ConsultarChequesTerceros(Dictionary<string, object> cp, bool ContaPresu = false)
        {
            DataTable dt = new DataTable();
            try
            {
                //Filtros
                string vEstadoFiltro = "";
                // Each string filter stays empty unless its key appears in cp; an empty filter
                // later either drops its WHERE clause or is passed to the SQL function as a
                // literal NULL.
                string vNumAsi = "";
                string vCompx = "";
                string vBanco = "";
                string vCtaXML = "";
                string vCtaNro = "";
                string vMostrarYaAnulados = "";
                string vNumero = "";
                string vFechaD = "";
                string vFechaH = "";

                bool vMostrarYaPagados = false;
                bool vMostrarYaDevueltos = false;
                bool vMostrarOtrasSociedades = false;
                bool vMostrarYaRecuperados = false;
                bool vMostrarAnulados = false;
                bool vMostrarYaDepositados = false;
                bool vMostrarYaCanjeados = false;
                bool vMostrarYaEntregados = false;
                bool vMostrarElectronicos = false;
                // The default of 2 means no CONTA_ filter, because that clause is added only when
                // the value is below 2; for example, pNumeroEstado = 0 adds "AND Cheques.CONTA_ =
                // 0".
                int vNumEst = 2; //Cheques en cartera
                bool vExportar = false;
                bool vMostrarEcheqs = false;
                string sPrincipal = "";
                string sWhere = "";
                string sElectronicos = "";

                // Keys not listed below fall to default and are ignored. Matching is the ordinal,
                // case-sensitive comparison of a C# string switch, so "pbanco" would be skipped.
                foreach (string key in cp.Keys)
                {
                    switch (key)
                    {
                        case "ESTADO_CHQ":
                            vEstadoFiltro = NNString(cp[key]);
                            break;
                        case "pnumAsi":
                            // Quotes are doubled and the value is wrapped in single quotes so it
                            // can be spliced into the SQL text as a literal; for example, AB'C
                            // becomes 'AB''C'.
                            vNumAsi = "'" + NNString(cp[key]).Replace("'", "''") + "'";
                            break;
                        case "pCompx":
                            vCompx = NNString(cp[key]);
                            break;
                        case "pBanco":
                            // The value is trimmed and wrapped in % so the LIKE below matches it
                            // anywhere in Banco; for example, " Sur " becomes '%Sur%'.
                            vBanco = "'%" + NNString(cp[key]).Trim().Replace("'", "''") + "%'";
                            break;
                        case "pCtaXML":
                            vCtaXML = NNString(cp[key]);
                            break;
                        case "pCtaNro":
                            vCtaNro = NNString(cp[key]);
                            break;
                        case "pMostrarYaAnulados":
                            vMostrarYaAnulados = NNString(cp[key]);
                            break;
                        case "NUMERO_":
                            // The value is upper-cased to match the UPPER(Cheques.NUMERO_)
                            // comparison below, so the number search ignores case.
                            vNumero = "'%" + NNString(cp[key]).ToUpper().Replace("'", "''") + "%'";
                            break;
                        case "pPasaron":
                            vMostrarYaPagados = NNBoolean(cp[key]);
                            break;
                        case "pRechazado":
                            vMostrarYaDevueltos = NNBoolean(cp[key]);
                            break;
                        case "pVisualizaTodos":
                            vMostrarOtrasSociedades = NNBoolean(cp[key]);
                            break;
                        case "pDiferidos":
                            vMostrarYaRecuperados = NNBoolean(cp[key]);
                            break;
                        case "pAnulados":
                            vMostrarAnulados = NNBoolean(cp[key]);
                            break;
                        case "pDepositados":
                            vMostrarYaDepositados = NNBoolean(cp[key]);
                            break;
                        case "pCanjeados":
                            vMostrarYaCanjeados = NNBoolean(cp[key]);
                            break;
                        case "pEntregados":
                            vMostrarYaEntregados = NNBoolean(cp[key]);
                            break;
                        case "ELECTRONICO":
                            vMostrarElectronicos = NNBoolean(cp[key]);
                            break;
                        case "pNumeroEstado":
                            vNumEst = NNInt16(cp[key]);
                            break;
                        case "pExportar":
                            vExportar = NNBoolean(cp[key]);
                            break;
                        case "pcheckBox_ELECTRONICO":
                            vMostrarEcheqs = NNBoolean(cp[key]);
                            break;
                        case "pFechaD":
                            // The date is truncated to the day and written as a quoted eight-digit
                            // year-month-day literal, so both bounds compare whole days.
                            vFechaD = "'" + NNDateTime(cp[key]).Date.ToString("yyyyMMdd") + "'";
                            break;
                        case "pFechaH":
                            vFechaH = "'" + NNDateTime(cp[key]).Date.ToString("yyyyMMdd") + "'";
                            break;
                        default:
                            break;
                    }
                }

                Dictionary<string, object> vParametros = new Dictionary<string, object>();
                // Each non-empty filter becomes a named parameter and yields "@Name"; an empty one
                // yields NULL, and nothing is registered for it.
                string sEstado = ParametroConsulta(vParametros, "EstadoFiltro", vEstadoFiltro);
                string sCtaXML = ParametroConsulta(vParametros, "CtaXML", vCtaXML);
                string sCtaNro = ParametroConsulta(vParametros, "CtaNro", vCtaNro);
                string sYaAnulados = ParametroConsulta(vParametros, "MostrarYaAnulados", vMostrarYaAnulados);
                string sCompx = "";
                // A comma-separated list becomes one parameter per item, named Compx0, Compx1 and
                // so on; "A, B" yields "@Compx0, @Compx1". An item that is empty after trimming
                // becomes NULL, so "A,,B" yields "@Compx0, NULL, @Compx2".
                if (!string.IsNullOrEmpty(vCompx))
                {
                    List<string> vNombres = new List<string>();
                    string[] vItems = vCompx.Split(',');
                    for (int i = 0; i < vItems.Length; i++)
                    {
                        vNombres.Add(ParametroConsulta(vParametros, "Compx" + i.ToString(), vItems[i].Trim()));
                    }
                    sCompx = string.Join(", ", vNombres);
                }

                // The third function argument is 0 unless ContaPresu is set. When it is set, the
                // argument is NULL if pcheckBox_ELECTRONICO and pCanjeados are equal, otherwise 1
                // or 0 following pcheckBox_ELECTRONICO. The last argument is the end-date literal
                // only when pVisualizaTodos is set and pFechaH was given; otherwise it is NULL.
                sPrincipal = "SELECT * FROM dbo.ChequesTerceros(" +
                        sEstado + ", " +
                        sCtaXML + ", " +
                        NNString(IIf(ContaPresu, IIf(vMostrarEcheqs == vMostrarYaCanjeados, "NULL", IIf(vMostrarEcheqs, 1, 0)), 0)) + ", " +
                        sCtaNro + ", " +
                        sYaAnulados + ", " +
                        NNString(IIf(vMostrarOtrasSociedades && !string.IsNullOrEmpty(vFechaH), vFechaH, "NULL")) + ") AS Cheques";

                // "1 = 1" lets every optional clause start with AND. The date bounds apply to
                // FechaPago if pPasaron is set, else to FechaRechazo if pRechazado is set, else to
                // FECHREC_, and both bounds are inclusive. Paired flags add a clause only when
                // exactly one of the pair is set: Diferido/Entregado, Depositado = 1 or 0 for
                // pDepositados/pExportar, and ELECTRONICO = 0 or 1 for pAnulados/ELECTRONICO.
                sWhere = " WHERE 1 = 1" +
                        NNString(IIf(!string.IsNullOrEmpty(vNumAsi), " AND Cheques.ASIENT_ = " + vNumAsi, "")) +
                        NNString(IIf(!string.IsNullOrEmpty(vFechaD), " AND Cheques." + NNString(IIf(vMostrarYaPagados, "FechaPago", IIf(vMostrarYaDevueltos, "FechaRechazo", "FECHREC_"))) + " >= " + vFechaD, "")) +
                        NNString(IIf(!string.IsNullOrEmpty(vFechaH), " AND Cheques." + NNString(IIf(vMostrarYaPagados, "FechaPago", IIf(vMostrarYaDevueltos, "FechaRechazo", "FECHREC_"))) + " <= " + vFechaH, "")) +
                        NNString(IIf(!string.IsNullOrEmpty(vBanco), " AND Cheques.Banco LIKE " + vBanco, "")) +
                        NNString(IIf(!string.IsNullOrEmpty(vNumero), " AND UPPER(Cheques.NUMERO_) LIKE " + vNumero, "")) +
                        NNString(IIf(vMostrarYaRecuperados && !vMostrarYaEntregados, " AND Cheques.Diferido = 1", IIf(!vMostrarYaRecuperados && vMostrarYaEntregados, " AND Cheques.Entregado = 1", ""))) +
                        NNString(IIf(vMostrarYaDepositados && !vExportar, " AND Cheques.Depositado = 1", IIf(!vMostrarYaDepositados && vExportar, " AND Cheques.Depositado = 0", ""))) +
                        NNString(IIf(!string.IsNullOrEmpty(vCompx), " AND Cheques.Comprobante IN (" + sCompx + ")", "")) +
                        NNString(IIf(vMostrarAnulados && !vMostrarElectronicos, " AND Cheques.ELECTRONICO = 0", "")) +
                        NNString(IIf(!vMostrarAnulados && vMostrarElectronicos, " AND Cheques.ELECTRONICO = 1", "")) +
                        NNString(IIf(vNumEst < 2, " AND Cheques.CONTA_ = " + vNumEst.ToString(), "")) +
                        " ORDER BY Cheques.FECHREC_";

                // With ELECTRONICO set, a second query runs against the electronic-cheque function
                // with the same placeholders. It differs from the main query in four ways: the
                // entry number is matched against ASIENT_AUX1, there is no FechaRechazo
                // alternative, there is no CONTA_ filter, and the function takes no sixth
                // argument.
                if (vMostrarElectronicos)
                {
                    sElectronicos = "SELECT * FROM dbo.ChequesTercerosElectronicos(" +
                            sEstado + ", " +
                            sCtaXML + ", " +
                            NNString(IIf(ContaPresu, IIf(vMostrarEcheqs == vMostrarYaCanjeados, "NULL", IIf(vMostrarEcheqs, 1, 0)), 0)) + ", " +
                            sCtaNro + ", " +
                            sYaAnulados + ") AS Cheques WHERE 1 = 1" +
                            NNString(IIf(!string.IsNullOrEmpty(vNumAsi), " AND Cheques.ASIENT_AUX1 = " + vNumAsi, "")) +
                            NNString(IIf(!string.IsNullOrEmpty(vFechaD), " AND Cheques." + NNString(IIf(vMostrarYaPagados, "FechaPago", "FECHREC_")) + " >= " + vFechaD, "")) +
                            NNString(IIf(!string.IsNullOrEmpty(vFechaH), " AND Cheques." + NNString(IIf(vMostrarYaPagados, "FechaPago", "FECHREC_")) + " <= " + vFechaH, "")) +
                            NNString(IIf(!string.IsNullOrEmpty(vBanco), " AND Cheques.Banco LIKE " + vBanco, "")) +
                            NNString(IIf(!string.IsNullOrEmpty(vNumero), " AND UPPER(Cheques.NUMERO_) LIKE " + vNumero, "")) +
                            NNString(IIf(vMostrarYaRecuperados && !vMostrarYaEntregados, " AND Cheques.Diferido = 1", IIf(!vMostrarYaRecuperados && vMostrarYaEntregados, " AND Cheques.Entregado = 1", ""))) +
                            NNString(IIf(vMostrarYaDepositados && !vExportar, " AND Cheques.Depositado = 1", IIf(!vMostrarYaDepositados && vExportar, " AND Cheques.Depositado = 0", ""))) +
                            NNString(IIf(!string.IsNullOrEmpty(vCompx), " AND Cheques.Comprobante IN (" + sCompx + ") ", "")) +
                            NNString(IIf(vMostrarAnulados && !vMostrarElectronicos, " AND Cheques.Anulado = 1", "")) +
                            NNString(IIf(!vMostrarAnulados && vMostrarElectronicos, " AND Cheques.ELECTRONICO = 1", "")) +
                            " ORDER BY Cheques.FECHREC_";
                    // CargarParametros clears the connection's parameters before adding them
                    // again, so it must run immediately before each query; the same dictionary
                    // serves both queries because both use the same names.
                    CargarParametros(vParametros);
                    dt = Environment.Query(sElectronicos);
                }

                CargarParametros(vParametros);
                // The main query's table is what the method returns. Any failure in either query
                // is rethrown with VERSION_DLL plus the method name as the message and the
                // original exception as the inner one.
                return Environment.Query(sPrincipal + sWhere);
            }
            catch (Exception E) { throw new Exception(VERSION_DLL + nameof(ConsultarChequesTerceros), E); }
        }

        private static string ParametroConsulta(Dictionary<string, object> parametros, string nombre, string valor)
        {
            if (string.IsNullOrEmpty(valor)) return "NULL";
            parametros[nombre] = valor;
            return "@" + nombre;
        }

        /// <summary>
        /// Replaces every parameter on Environment.DB with the dictionary's contents. Because all
        /// existing parameters are cleared first, any other call that adds parameters in between
        /// would drop these.
        /// </summary>
        private void CargarParametros(Dictionary<string, object> parametros)
        {
            Environment.DB.ClearAllParameters();
            foreach (KeyValuePair<string, object> p in parametros)
            {
                Environment.DB.AddParameter(p.Key, p.Value);
            }
        }

        /// <summary>
        /// Método sobrecargado para recuperar los cheques de stock
        /// </summary>
        /// <param name="NumAsi"></param>
        /// <param name="Estado"></param>
        /// <returns></returns>
        public System.Data.DataTable ConsultarChequesTerceros(int NumAsi = 0, EEstadosCheques Estado = EEstadosCheques.Stock)
        {
            // Uses named parameters rather than concatenation. With the defaults (0 and Stock),
            // this returns COMCAB_4 rows in the Stock state with Asient 0, ordered by date.
            DataTable dt = new DataTable();
            try
            {
                Environment.DB.ClearAllParameters();
                Environment.DB.AddParameter(nameof(Estado), Estado);
                Environment.DB.AddParameter(nameof(NumAsi), NumAsi);

                string vQuery = "SELECT * FROM COMCAB_4 WHERE Estado = @Estado AND Asient = @NumAsi  ORDER BY Fecha";
                dt = Environment.Query(vQuery);
            }
            catch (Exception E) { throw new Exception(VERSION_DLL + nameof(ConsultarChequesTerceros), E); }
            return dt;
        }

        /// <summary>
        /// Método para recuperar los movimientos asociados al número interno pasado por parámetro
        /// </summary>
        /// <param name="numInt">Número Interno del Cheque</param>
        /// <returns></returns>
        public System.Data.DataTable ConsultarMovChequesTerceros(long numInt)
        {
            DataTable dt = new DataTable();
            try
            {
                // Returns every movement of the cheque in ascending CMOV_ order, so the last row
                // is the most recent movement.
                string vQuery = "SELECT NUMINT_,CMOV_,ASIENT_ " +
                        "FROM MOV_cheques " +
                        "WHERE MOV_cheques.NUMINT_ = " + numInt.ToString() +
                        " ORDER BY CMOV_";
                dt = Environment.Query(vQuery);
            }
            catch (Exception E) { throw new Exception(VERSION_DLL + nameof(ConsultarMovChequesTerceros), E); }
            return dt;
        }

        public int ConsultarCtaCteChequesTerceros(int NumInt, int NumEst)
        {
            try
            {
                // Counts the cheque's movements recorded with the given state. Unlike the other
                // methods, a failure is rethrown with only a Spanish prefix and the original
                // message, and no inner exception is attached.
                string vQuery = "SELECT COUNT(NUMINT_) FROM MOV_cheques WHERE MOV_cheques.Estado = " + NumEst.ToString() +
                        " AND MOV_cheques.NUMINT_ = " + NumInt.ToString();
                return Environment.DB.GetNumber(vQuery);
            }
            catch (Exception E) { throw new Exception("Error al consultar los movimientos del cheque. " + E.Message); }
        }

        /// <summary>
        /// Método para recuperar el movimiento pasado como último registro de acuerdo al estado filtrado
        /// </summary>
        /// <param name="NumInt"></param>
        /// <param name="Estado"></param>
        /// <returns></returns>
        private System.Data.DataTable UltimoMov(int NumInt, EEstadosCheques Estado = EEstadosCheques.Default)
        {
            DataTable dt = new DataTable();
            try
            {
                // Rows are sorted by CMOV_ descending, so Rows[0] is the latest movement. Passing
                // Default skips the state filter; any other value restricts the rows to that
                // enum's integer value.
                string vQuery = "SELECT MOV_cheques.FechOri_, MOV_cheques.CUENTA_CHEQUE, MOV_cheques.Estado, MOV_cheques.FECHREC_, MOV_cheques.NUMINT_, MOV_cheques.ENTIBC_, MOV_cheques.Electronico, MOV_cheques.CMOV_, MOV_cheques.CODIGO_, MOV_cheques.NUMERO_, MOV_cheques.Fecha_, MOV_cheques.TipoOPago, MOV_cheques.CodigoOP, MOV_cheques.NumeroOP, MOV_cheques.FechaOP FROM MOV_cheques " +
                        "WHERE (MOV_cheques.NUMINT_ = " + NNString(NumInt) + ") " 
                                                    + ((IIf(Estado != EEstadosCheques.Default, $" AND MOV_cheques.Estado = {NNString((int)Estado)}", "")).ToString())
                                                    + " ORDER BY MOV_cheques.CMOV_ DESC";
                dt = Environment.Query(vQuery);
            }
            catch (Exception E) { throw new Exception(VERSION_DLL + nameof(UltimoMov), E); }
            return dt;
        }
        /// <summary>
        /// Método para canjear cheques de stock
        /// </summary>
        /// <param name="dtCheques"></param>
        public System.Data.DataTable PrepararCanjeChequesTerceros(System.Data.DataTable dtCheques)
        {
            // Holds the ENTIBC_ of the first selected row; every later selected row must carry the
            // same value.
            string vPersIBC = "";
            try
            {
                System.Data.DataTable dt = new DataTable();
                // The output schema. Some names differ from the source: CUENTA_CHEQUE receives the
                // source ENTIBC_, and ENTIBC_ receives CUIT_ (see the mapping further down).
                dt.Columns.Add("NUMINT_", System.Type.GetType("System.String"));
                dt.Columns.Add("CUENTA_CHEQUE", System.Type.GetType("System.String"));
                dt.Columns.Add("ENTIBC_", System.Type.GetType("System.Int32"));
                dt.Columns.Add("CODIGO_", System.Type.GetType("System.String"));
                dt.Columns.Add("NUMERO_", System.Type.GetType("System.Int64"));
                dt.Columns.Add("FECHREC_", System.Type.GetType("System.Int64"));
                dt.Columns.Add("IMPORTE_", System.Type.GetType("System.Int64"));
                dt.Columns.Add("FormaPago", System.Type.GetType("System.Int32"));
                dt.Columns.Add("ESTADO_CHQ", System.Type.GetType("System.Int32"));
                dt.Columns.Add("Estado", System.Type.GetType("System.Int32"));
                dt.Columns.Add("SEL", System.Type.GetType("System.String"));
                dt.Columns.Add("NroComponentePago", System.Type.GetType("System.Int32"));
                dt.Columns.Add("TipoVinculacion", System.Type.GetType("System.String"));
                dt.Columns.Add("CtaBco_Pk", System.Type.GetType("System.Int32"));
                dt.Columns.Add("COTIZACION_", System.Type.GetType("System.Decimal"));
                dt.Columns.Add("ImporteOriginal", System.Type.GetType("System.Decimal"));
                // Becomes true only after a group permission passes, so the permission lookups run
                // once, for the first selected row; since all selected rows share one holder, that
                // single check covers them all.
                bool vPermisoValidado = false;
                foreach (System.Data.DataRow r in dtCheques.Rows)
                {
                    // Only rows whose SEL converts to 1 are copied; all other rows are ignored.
                    if (NNInt32(r["SEL"]) == 1)
                    {
                        System.Data.DataRow row;
                        row = dt.NewRow();
                        // The first selected row sets the holder; a later selected row with a
                        // different ENTIBC_ aborts the whole preparation with an exception.
                        if (vPersIBC != NNString(r["ENTIBC_"]))
                        {
                            if (string.IsNullOrEmpty(vPersIBC))
                            {
                                vPersIBC = NNString(r["ENTIBC_"]);
                            }
                            else
                            {
                                throw new Exception("No es posible integrar en un mismo componente cheques de stock de distintas personas. Verifique la selección");
                            }
                        }

                        if (!vPermisoValidado)
                        {
                            string vCodigoPermiso = null;
                            System.Data.DataTable dtPermiso = null;
                            System.Data.DataTable dtDatos = null;
                            int vCodigo = 0;
                            // Looks up the person by CUIT_ using the holder value. With no
                            // matching row, Rows[0] throws, and the outer catch wraps that
                            // exception.
                            string vQuery = "SELECT CODIGO_ FROM COMMAE2 WHERE CUIT_ = '" + NNString(vPersIBC).Replace("'", "''") + "'";
                            dtDatos = Environment.Query(vQuery);
                            System.Data.DataRow rDatos = dtDatos.Rows[0];
                            // The permission name is "PER" followed by the code padded with
                            // leading zeros to five characters; for example, code 42 gives
                            // PER00042.
                            vCodigoPermiso = "PER" + Right("00000" + NNString(rDatos["CODIGO_"]), 5);
                            vCodigo = NNInt32(rDatos["CODIGO_"]);
                            vQuery = "SELECT Habilitado FROM USU_Permisos WHERE Usuario = " + Environment.Usuario.NUMERO_.ToString() + " AND Permiso = '" + vCodigoPermiso + "'";
                            dtPermiso = Environment.Query(vQuery);
                            // A missing permission row and a Habilitado other than 1 both abort
                            // the preparation with the same message.
                            if (dtPermiso.Rows.Count > 0)
                            {
                                System.Data.DataRow rPermiso = dtPermiso.Rows[0];
                                if (NNInt32(rPermiso["Habilitado"]) != 1)
                                {
                                    throw new Exception("El usuario no tiene permiso para operar con la persona seleccionada");
                                }
                            }
                            else
                            {
                                throw new Exception("El usuario no tiene permiso para operar con la persona seleccionada");
                            }

                            // All TAB_GRUCAU rows are loaded and filtered in memory by the
                            // person's code. An empty table and a person with no groups each
                            // throw; otherwise at least one of the person's groups must have an
                            // enabled PER permission, and the loop stops at the first one found.
                            vQuery = "SELECT CODIGO_, Grupo FROM TAB_GRUCAU";
                            dtDatos = Environment.Query(vQuery);
                            if (dtDatos.Rows.Count > 0)
                            {
                                bool vHabilitado = false;
                                System.Data.DataView dvGrupos = dtDatos.DefaultView;
                                dvGrupos.RowFilter = "CODIGO_ = " + vCodigo.ToString();
                                if (dvGrupos.Count == 0)
                                {
                                    throw new Exception("No existen grupos asociados a la persona seleccionada");
                                }
                                foreach (System.Data.DataRowView drGrupo in dvGrupos)
                                {
                                    vCodigoPermiso = "PER" + Right("00000" + NNString(drGrupo["Grupo"]), 5);
                                    vQuery = "SELECT Habilitado FROM USU_Permisos WHERE Usuario = " + Environment.Usuario.NUMERO_.ToString() + " AND Permiso = '" + vCodigoPermiso + "'";
                                    dtPermiso = Environment.Query(vQuery);
                                    if (dtPermiso.Rows.Count > 0)
                                    {
                                        System.Data.DataRow rPermiso = dtPermiso.Rows[0];
                                        if (NNInt16(rPermiso["Habilitado"]) == 1)
                                        {
                                            vHabilitado = true;
                                            vPermisoValidado = true;
                                            break;
                                        }
                                    }
                                }
                                if (!vHabilitado)
                                {
                                    throw new Exception("El usuario no tiene permiso para operar con los grupos de la persona seleccionada");
                                }
                            }
                            else
                            {
                                throw new Exception("No existen grupos configurados");
                            }
                        }

                        // The copy renames several fields: ENTIBC_ goes into CUENTA_CHEQUE, CUIT_
                        // into ENTIBC_, Vinculacion into TipoVinculacion, and CuentaBc_Pk into
                        // CtaBco_Pk.
                        row["NUMINT_"] = r["NUMINT_"];
                        row["CUENTA_CHEQUE"] = r["ENTIBC_"];
                        row["ENTIBC_"] = r["CUIT_"];
                        row["CODIGO_"] = r["CODIGO_"];
                        row["NUMERO_"] = r["NUMERO_"];
                        row["FECHREC_"] = r["FECHREC_"];
                        row["IMPORTE_"] = r["IMPORTE_"];
                        row["FormaPago"] = r["FormaPago"];
                        row["ESTADO_CHQ"] = r["ESTADO_CHQ"];
                        row["Estado"] = r["Estado"];
                        row["SEL"] = r["SEL"];
                        row["NroComponentePago"] = r["NroComponentePago"];
                        row["TipoVinculacion"] = r["Vinculacion"];
                        row["CtaBco_Pk"] = r["CuentaBc_Pk"];
                        // A zero exchange rate is replaced by 1, so ImporteOriginal is IMPORTE_
                        // divided by the rate; for example, 1500 at rate 300 gives 5, and 1500 at
                        // rate 0 gives 1500.
                        row["COTIZACION_"] = NNDecimal(IIf(NNDecimal(r["COTIZACION_"]) == decimal.Zero, 1, r["COTIZACION_"]));
                        if (NNInt32(row["COTIZACION_"]) != 0)
                        {
                            row["ImporteOriginal"] = NNDecimal(r["IMPORTE_"]) / NNDecimal(row["COTIZACION_"]);
                        }

                        dt.Rows.Add(row);
                    }
                }

                return dt;
            }
            catch (Exception E) { throw new Exception(VERSION_DLL + nameof(PrepararCanjeChequesTerceros), E); }
        }


		/// <summary>
		/// sum is reset to 0 here, but ultFecha is not: it keeps the caller's value as a starting
		/// point and ends as the latest of that value and every FECHREC_ in the rows.
		/// </summary>
		public System.Data.DataTable PrepararDepositoChequesTerceros(System.Data.DataTable dtCheques, ref decimal sum, ref DateTime ultFecha)
		{
			DataTable dt = new DataTable();
			sum = 0;
			try
			{
                // Without the edit permission, nothing is checked, and the method returns a table
                // with no columns while sum stays 0.
                if (Environment.UH.TienePermiso(nameof(PatronPermisos.PERMISO_EDICION)))
                {
                    if (dtCheques.Rows.Count > 0)
                    {
                        string vQuery;
                        //Verifico el estado de cada cheque
                        foreach (System.Data.DataRow r in dtCheques.Rows)
                        {
                            // Every row must be both selected and not electronic; any other row
                            // aborts the preparation, so the caller must pass only the selected
                            // paper cheques.
                            if (NNInt32(r["SEL"]) == 1 && NNInt32(r["ELECTRONICO"]) != 1)
                            {
                                //Estado Stock
                                sum += NNDecimal(r["IMPORTE_"]);
                                if (NNDate(r["FECHREC_"]) > ultFecha)
                                    ultFecha = NNDate(r["FECHREC_"]);
                            }
                            else
                            {
                                throw new Exception("Existen cheques en el detalle que no están en stock");
                            }
                            //Controlo que el cheque siga en stock
                            int vNroEstado = 0;
                            // Re-reads the cheque's current state from CHEQUES, so a cheque that
                            // left stock after the grid was loaded is rejected. A NUMINT_ with no
                            // CHEQUES row makes Rows[0] throw.
                            vQuery = "SELECT CHEQUES.ESTADO_CHQ FROM CHEQUES WHERE CHEQUES.NUMINT_ = " + NNInt64(r["NUMINT_"]).ToString() + " ";
                            System.Data.DataTable dtPagado = Environment.Query(vQuery);
                            System.Data.DataRow row = dtPagado.Rows[0];
                            vNroEstado = NNInt32(row["ESTADO_CHQ"]);
                            if (vNroEstado != (int)EEstadosCheques.Stock && NNInt32(r["ELECTRONICO"]) != 1)
                            {
                                throw new Exception("Existen cheques en el detalle que no están en stock");
                            }
                        }

                        // Rounds once, after accumulating, using the default to-even mode for
                        // midpoints; for example, 100.005 becomes 100.00.
                        sum = Math.Round(sum, 2);

                        long vNumInt = 0;
                        DataTable dtMov = null;
                        dt.Columns.Add("NUMINT_", System.Type.GetType("System.Int64")).AllowDBNull = true;
                        dt.Columns.Add("NroComponentePago", System.Type.GetType("System.Int32")).AllowDBNull = true;
                        dt.Columns.Add("IMPORTE_", System.Type.GetType("System.Decimal")).AllowDBNull = true;
                        dt.Columns.Add("CODIGO_", System.Type.GetType("System.String")).AllowDBNull = true;
                        dt.Columns.Add("NUMERO_", System.Type.GetType("System.Int32")).AllowDBNull = true;
                        dt.Columns.Add("Estado", System.Type.GetType("System.String")).AllowDBNull = true;
                        dt.Columns.Add("ENTIBC_", System.Type.GetType("System.String")).AllowDBNull = true;
                        foreach (System.Data.DataRow r in dtCheques.Rows)
                        {
                            //Tomo el último movimiento
                            vNumInt = NNInt64(r["NUMINT_"]);
                            // In ascending CMOV_ order the last row is the latest movement.
                            // Cheques with no movements add no output row.
                            vQuery = "SELECT * FROM MOV_cheques WHERE MOV_cheques.NUMINT_ = " + vNumInt.ToString() + " ORDER BY MOV_cheques.CMOV_";
                            dtMov = Environment.Query(vQuery);
                            if (dtMov.Rows.Count > 0)
                            {
                                // The amount, code, number and payment component come from the
                                // latest movement; Estado and ENTIBC_ come from the caller's row.
                                System.Data.DataRow row = dtMov.Rows[dtMov.Rows.Count - 1];
								System.Data.DataRow row2;
								row2 = dt.NewRow();
								row2["NUMINT_"] = vNumInt;
								row2["NroComponentePago"] = row["NroComponentePago"];
								row2["IMPORTE_"] = row["IMPORTE_"];
								row2["CODIGO_"] = row["CODIGO_"];
								row2["NUMERO_"] = row["NUMERO_"];
								row2["Estado"] = r["Estado"];
								row2["ENTIBC_"] = r["ENTIBC_"];
								dt.Rows.Add(row2);
                            }
                        }
                        if (dt.Rows.Count > 0)
                        {
                            // Every output row's ENTIBC_, compared as an integer, must equal the
                            // first row's; otherwise the deposit is refused.
                            int vEntibc = NNInt32(dt.Rows[0]["ENTIBC_"]);
                            foreach (System.Data.DataRow r in dt.Rows)
                            {
                                if (!(vEntibc == NNInt32(r["ENTIBC_"])))
                                {
                                    throw new Exception("Se están depositando cheques emitidos a distintas personas");
                                }
                            }
                        }
                    }
                }

            }
            catch (Exception E) { throw new Exception(VERSION_DLL + nameof(PrepararDepositoChequesTerceros), E); }

            return dt;
		}

		/// <summary>
		/// Método para devolver un bool cuando el movcheques pasado por parámetro tiene el estado en movcheques_3 con mayor peso de estado
		/// </summary>
		/// <param name="movCheq3"></param>
		/// <returns></returns>
		public bool ValidarUltimoEstadoCheque(ref MOVCHEQUES3 movCheq3)
		{
			try
			{
				bool vValidar = false;
				// A null object or NUMINT_ 0 returns false without touching the database.
				if (movCheq3 == null || movCheq3.NUMINT_ == 0) return false;
				// Before Validar runs, the object's ASIENT_ is overwritten with the cheque's
				// movement count; because movCheq3 is passed by ref, the caller sees that change.
				movCheq3.ASIENT_ = Environment.DB.GetNumber("SELECT COUNT(NUMINT_) AS TOTALMOV FROM MOV_cheques WHERE MOV_cheques.NUMINT_ = " + movCheq3.NUMINT_.ToString());
				vValidar = movCheq3.Validar();
				return vValidar;
			}
			catch (Exception E) { throw new Exception("Error al controlar el último estado del cheque. " + E.Message); }
		}

        /// <summary>
        /// Calls the two-argument overload with a local empty string passed by ref, and discards
        /// whatever that overload writes back into it.
        /// </summary>
        public bool EliminarMovimiento(System.Data.DataRow drMovSel) {
            var vEmpresa = "";
            return EliminarMovimiento(drMovSel, ref vEmpresa);
        }
	}

}
