using System;
using System.Collections.Generic;
using System.Data;
using Comunes;
using SylaVel;

namespace BE_Stock
{
    /// <summary>
    /// The members the desktop's stock and logistics forms call: pickings of orders, delivery logs,
    /// vehicles, stock movements, the extra values of price lists and the packages of an order.
    /// </summary>
    public partial class BEStock
    {
        /// <summary>The key of the price list number in ConsultarArticulosListaPrecios' filters.</summary>
        public const string pNumero = "LisP";

        #region Picking

        /// <summary>
        /// The pickings of the filters (Desde/Hasta on its date, Estado, Comprobante: the code of an
        /// order it holds, NUMERO): one row a picking with its state, its orders, the units they
        /// order (CANTIDAD), the units already prepared (PICKEADO) and the rest (SALDO).
        /// </summary>
        public DataTable ConsultarPicking(Dictionary<string, object> filtros)
        {
            string p = Context.DB.GP();
            string sql = "SELECT P.NUMINT_ AS NUMINT, P.NUMINT_ AS NUMERO, P.ORDEN_ AS NUMERO_PO, 0 AS ANULAR,"
                + " E.NOMBRE_ AS DESCRIPCION_ESTADO, P.ESTADO_ AS ESTADO,"
                + " (SELECT LIST(M.COMPRO_ || ' ' || COALESCE(M.NROCOM_, ''), ', ') FROM PICKING_NOCON N"
                + "  INNER JOIN MOVNOCONTABLES M ON M.NUMINT_ = N.NOCONT_ WHERE N.NROPIC_ = P.NUMINT_) AS COMPROBANTE,"
                + " COALESCE((SELECT SUM(D.CANTID_) FROM PICKING_NOCON N INNER JOIN DETMOVNOCONART D ON D.NUMERO_ = N.NOCONT_"
                + "  WHERE N.NROPIC_ = P.NUMINT_), 0) AS CANTIDAD,"
                + " COALESCE((SELECT SUM(D.PREPAR_) FROM PICKING_NOCON N INNER JOIN DETMOVNOCONART D ON D.NUMERO_ = N.NOCONT_"
                + "  WHERE N.NROPIC_ = P.NUMINT_), 0) AS PICKEADO,"
                + " P.FECHA_ AS FECHA, P.OBSERV_ AS CM05"
                + " FROM PICKING P LEFT JOIN PICKING_ESTADOS E ON E.NUMERO_ = P.ESTADO_ WHERE 1 = 1";
            Context.DB.ClearAllParameters();
            if (Filtro(filtros, "Desde") != null)
            {
                sql += " AND P.FECHA_ >= " + p + "desde";
                Context.DB.AddParameter("desde", FuncionesComunes.NNDate(filtros["Desde"]).Date);
            }
            if (Filtro(filtros, "Hasta") != null)
            {
                sql += " AND P.FECHA_ < " + p + "hasta";
                Context.DB.AddParameter("hasta", FuncionesComunes.NNDate(filtros["Hasta"]).Date.AddDays(1));
            }
            if (Filtro(filtros, "Estado") != null && FuncionesComunes.NNInt32(filtros["Estado"]) != 0)
            {
                sql += " AND P.ESTADO_ = " + p + "estado";
                Context.DB.AddParameter("estado", FuncionesComunes.NNInt32(filtros["Estado"]));
            }
            if (Filtro(filtros, "NUMERO") != null && FuncionesComunes.NNInt32(filtros["NUMERO"]) != 0)
            {
                sql += " AND P.NUMINT_ = " + p + "numero";
                Context.DB.AddParameter("numero", FuncionesComunes.NNInt32(filtros["NUMERO"]));
            }
            if (Filtro(filtros, "Comprobante") != null)
            {
                sql += " AND EXISTS (SELECT 1 FROM PICKING_NOCON N INNER JOIN MOVNOCONTABLES M ON M.NUMINT_ = N.NOCONT_"
                    + " WHERE N.NROPIC_ = P.NUMINT_ AND M.COMPRO_ = " + p + "compro)";
                Context.DB.AddParameter("compro", FuncionesComunes.NNString(filtros["Comprobante"]));
            }
            sql += " ORDER BY P.NUMINT_";
            DataTable dt = Context.Query(sql);
            dt.Columns.Add("SALDO", typeof(decimal));
            foreach (DataRow r in dt.Rows)
                r["SALDO"] = FuncionesComunes.NNDecimal(r["CANTIDAD"]) - FuncionesComunes.NNDecimal(r["PICKEADO"]);
            return dt;
        }

        /// <summary>
        /// The orders not voided and in no picking yet, of the voucher codMovimiento (any voucher of
        /// a picking when empty: the codes of the parameter PEDPICKING), issued between DESDE and
        /// HASTA, of the customer CUENTA when given: one row an order with the units it orders
        /// (TOTART), those already prepared (PICKEADO) and SELECCION 0, to be ticked.
        /// </summary>
        public DataTable ConsultarSinPicking(Dictionary<string, object> filtros, string codMovimiento)
        {
            string p = Context.DB.GP();
            string sql = SelectDocumentosPicking()
                + " WHERE M.FECANU_ IS NULL AND NOT EXISTS (SELECT 1 FROM PICKING_NOCON N WHERE N.NOCONT_ = M.NUMINT_)";
            Context.DB.ClearAllParameters();
            if (!string.IsNullOrEmpty(codMovimiento))
            {
                sql += " AND M.COMPRO_ = " + p + "compro";
                Context.DB.AddParameter("compro", codMovimiento);
            }
            else if (Context.PH.Setear("PEDPICKING") && Context.PH.TEXTO1_ != "")
            {
                string[] codigos = Context.PH.TEXTO1_.Split(',');
                sql += " AND M.COMPRO_ IN (";
                for (int i = 0; i < codigos.Length; i++)
                {
                    sql += (i > 0 ? ", " : "") + p + "compro" + i;
                    Context.DB.AddParameter("compro" + i, codigos[i].Trim());
                }
                sql += ")";
            }
            if (Filtro(filtros, "DESDE") != null)
            {
                sql += " AND M.FECHA_ >= " + p + "desde";
                Context.DB.AddParameter("desde", FuncionesComunes.NNDate(filtros["DESDE"]).Date);
            }
            if (Filtro(filtros, "HASTA") != null)
            {
                sql += " AND M.FECHA_ < " + p + "hasta";
                Context.DB.AddParameter("hasta", FuncionesComunes.NNDate(filtros["HASTA"]).Date.AddDays(1));
            }
            if (Filtro(filtros, "CUENTA") != null && FuncionesComunes.NNInt32(filtros["CUENTA"]) != 0)
            {
                sql += " AND M.CTACTE_ = " + p + "cuenta";
                Context.DB.AddParameter("cuenta", FuncionesComunes.NNInt32(filtros["CUENTA"]));
            }
            sql += " ORDER BY M.FECHA_, M.NUMINT_";
            return Context.Query(sql);
        }

        /// <summary>
        /// The orders of the picking numPick, as ConsultarSinPicking gives them, ticked; with
        /// AGRUPAR true, the units of its orders grouped by article (what to pick): CODART, DESCRI,
        /// CANTIDAD ordered and PREPARADO.
        /// </summary>
        public DataTable ConsultarDetPicking(Dictionary<string, object> filtros, int numPick)
        {
            string p = Context.DB.GP();
            Context.DB.ClearAllParameters();
            Context.DB.AddParameter("nropic", numPick);
            if (Filtro(filtros, "AGRUPAR") != null && FuncionesComunes.NNBoolean(filtros["AGRUPAR"]))
            {
                return Context.Query("SELECT D.CODART_ AS CODART, MAX(D.DESCRI_) AS DESCRI, SUM(D.CANTID_) AS CANTIDAD,"
                    + " SUM(COALESCE(D.PREPAR_, 0)) AS PREPARADO"
                    + " FROM PICKING_NOCON N INNER JOIN DETMOVNOCONART D ON D.NUMERO_ = N.NOCONT_"
                    + " WHERE N.NROPIC_ = " + p + "nropic GROUP BY D.CODART_ ORDER BY D.CODART_");
            }
            DataTable dt = Context.Query(SelectDocumentosPicking()
                + " WHERE EXISTS (SELECT 1 FROM PICKING_NOCON N WHERE N.NOCONT_ = M.NUMINT_ AND N.NROPIC_ = " + p + "nropic)"
                + " ORDER BY M.FECHA_, M.NUMINT_");
            foreach (DataRow r in dt.Rows) r["SELECCION"] = 1;
            return dt;
        }

        /// <summary>
        /// What the picking numPick has to give back: by article, the units prepared beyond those
        /// ordered (DEVOLVER), of the articles where there are any.
        /// </summary>
        public DataTable ConsultarDetPickingSeriales(Dictionary<string, object> filtros, int numPick)
        {
            string p = Context.DB.GP();
            Context.DB.ClearAllParameters();
            Context.DB.AddParameter("nropic", numPick);
            return Context.Query("SELECT D.CODART_ AS CODART, MAX(D.DESCRI_) AS DESCRI, SUM(D.CANTID_) AS CANTIDAD,"
                + " SUM(COALESCE(D.PREPAR_, 0)) AS PREPARADO, SUM(COALESCE(D.PREPAR_, 0) - D.CANTID_) AS DEVOLVER"
                + " FROM PICKING_NOCON N INNER JOIN DETMOVNOCONART D ON D.NUMERO_ = N.NOCONT_"
                + " WHERE N.NROPIC_ = " + p + "nropic GROUP BY D.CODART_"
                + " HAVING SUM(COALESCE(D.PREPAR_, 0) - D.CANTID_) > 0 ORDER BY D.CODART_");
        }

        /// <summary>
        /// Saves the picking pick, its picker usuario and the orders ticked in dtDocumentos
        /// (SELECCION), with the log, in one transaction. False when any step fails.
        /// </summary>
        public bool GrabarPicking(PICKING pick, DataTable dtDocumentos, short usuario, LOGS log)
        {
            string strErr = "";
            try
            {
                Context.DB.InicioTransaccion();
                if (!pick.Agregar(false, ref strErr))
                {
                    Context.DB.RollbackTransaccion();
                    return false;
                }
                PICKING_USER pu = new PICKING_USER(Context) { NROPIC_ = pick.NUMINT_, USUARI_ = usuario };
                if (!pu.Agregar(false, ref strErr))
                {
                    Context.DB.RollbackTransaccion();
                    return false;
                }
                foreach (DataRow r in dtDocumentos.Rows)
                {
                    if (r.RowState == DataRowState.Deleted || !FuncionesComunes.NNBoolean(r["SELECCION"])) continue;
                    PICKING_NOCON pn = new PICKING_NOCON(Context) { NROPIC_ = pick.NUMINT_, NOCONT_ = FuncionesComunes.NNInt32(r["NUMINTDET"]) };
                    if (!pn.Agregar(false, ref strErr))
                    {
                        Context.DB.RollbackTransaccion();
                        return false;
                    }
                }
                if (log != null)
                {
                    log.PKNUME_ = pick.NUMINT_;
                    log.PKTEXT_ = pick.NUMINT_.ToString();
                    Context.GrabarLog(log.CASOUS_, log.OBSERV_, pick.NUMINT_, pick.NUMINT_.ToString());
                }
                Context.DB.FinTransaccion();
                return true;
            }
            catch (Exception)
            {
                Context.DB.RollbackTransaccion();
                return false;
            }
        }

        /// <summary>
        /// Deletes the picking pick with its picker and its orders (the orders stay), in one
        /// transaction.
        /// </summary>
        public bool EliminarPicking(PICKING pick)
        {
            string p = Context.DB.GP();
            try
            {
                Context.DB.InicioTransaccion();
                foreach (string tabla in new[] { "PICKING_NOCON", "PICKING_USER", "PICKING_CONTA" })
                {
                    Context.DB.ClearAllParameters();
                    Context.DB.AddParameter("nropic", pick.NUMINT_);
                    Context.Execute("DELETE FROM " + tabla + " WHERE NROPIC_ = " + p + "nropic");
                }
                Context.DB.ClearAllParameters();
                Context.DB.AddParameter("numint", pick.NUMINT_);
                Context.Execute("DELETE FROM PICKING WHERE NUMINT_ = " + p + "numint");
                Context.DB.FinTransaccion();
                return true;
            }
            catch (Exception)
            {
                Context.DB.RollbackTransaccion();
                return false;
            }
        }

        /// <summary>Whether the user usuario picks a picking still pending (state 1).</summary>
        public bool TienePickingEnCurso(int usuario)
        {
            string p = Context.DB.GP();
            Context.DB.ClearAllParameters();
            Context.DB.AddParameter("usuario", usuario);
            return Context.GetNumber("SELECT COUNT(*) FROM PICKING_USER U INNER JOIN PICKING P ON P.NUMINT_ = U.NROPIC_"
                + " WHERE U.USUARI_ = " + p + "usuario AND P.ESTADO_ = 1") > 0;
        }

        private static string SelectDocumentosPicking()
        {
            return "SELECT M.COMPRO_ AS CODIGO, M.COMPRO_ AS TIPCOM, M.FECHA_ AS FECHA, C.NOMBRE_ AS NOMBRE,"
                + " M.NROCOM_ AS NUMERO, CO.DESCRI_ AS DESCRIPCION,"
                + " COALESCE((SELECT SUM(D.CANTID_) FROM DETMOVNOCONART D WHERE D.NUMERO_ = M.NUMINT_), 0) AS TOTART,"
                + " COALESCE((SELECT SUM(D.PREPAR_) FROM DETMOVNOCONART D WHERE D.NUMERO_ = M.NUMINT_), 0) AS PICKEADO,"
                + " 0 AS SELECCION, M.NUMINT_ AS NUMINTDET, 0 AS NUMINTCOMP"
                + " FROM MOVNOCONTABLES M LEFT JOIN CUENTAS C ON C.NUMINT_ = M.CTACTE_"
                + " LEFT JOIN COMPROBANTES CO ON CO.CODIGO_ = M.COMPRO_";
        }

        #endregion

        #region Repartos

        /// <summary>
        /// The delivery logs of the filters (NUMERO, USUARIO, DESDE/HASTA on the delivery date,
        /// VEHICULO, NOPERACION: its state): NUMERO, FECHA, ESTADO (the state's name), USUARIO
        /// (the user's name), VEHICULO (the vehicle's description), OBSERV.
        /// </summary>
        public DataTable ConsultarLogRepartos(Dictionary<string, object> filtros)
        {
            string p = Context.DB.GP();
            string sql = "SELECT L.NUMERO_ AS NUMERO, L.FECHA_ AS FECHA, E.NOMBRE_ AS ESTADO, U.NOMBRE_ AS USUARIO,"
                + " V.DESCRI_ AS VEHICULO, L.OBSERV_ AS OBSERV, L.HORA_ AS HORA"
                + " FROM LOGREPARTOS L LEFT JOIN ESTADOS_LOGREPARTOS E ON E.NUMERO_ = L.ESTADO_"
                + " LEFT JOIN USUARIOS U ON U.NUMERO_ = L.USUARI_ LEFT JOIN VEHICULOS V ON V.NUMERO_ = L.VEHICULO_ WHERE 1 = 1";
            Context.DB.ClearAllParameters();
            if (FuncionesComunes.NNInt32(Filtro(filtros, "NUMERO")) != 0)
            {
                sql += " AND L.NUMERO_ = " + p + "numero";
                Context.DB.AddParameter("numero", FuncionesComunes.NNInt32(filtros["NUMERO"]));
            }
            if (FuncionesComunes.NNInt32(Filtro(filtros, "USUARIO")) != 0)
            {
                sql += " AND L.USUARI_ = " + p + "usuario";
                Context.DB.AddParameter("usuario", FuncionesComunes.NNInt32(filtros["USUARIO"]));
            }
            if (Filtro(filtros, "DESDE") != null)
            {
                sql += " AND L.FECHA_ >= " + p + "desde";
                Context.DB.AddParameter("desde", FuncionesComunes.NNDate(filtros["DESDE"]).Date);
            }
            if (Filtro(filtros, "HASTA") != null)
            {
                sql += " AND L.FECHA_ < " + p + "hasta";
                Context.DB.AddParameter("hasta", FuncionesComunes.NNDate(filtros["HASTA"]).Date.AddDays(1));
            }
            if (FuncionesComunes.NNInt32(Filtro(filtros, "VEHICULO")) != 0)
            {
                sql += " AND L.VEHICULO_ = " + p + "vehiculo";
                Context.DB.AddParameter("vehiculo", FuncionesComunes.NNInt32(filtros["VEHICULO"]));
            }
            if (FuncionesComunes.NNInt32(Filtro(filtros, "NOPERACION")) != 0)
            {
                sql += " AND L.ESTADO_ = " + p + "estado";
                Context.DB.AddParameter("estado", FuncionesComunes.NNInt32(filtros["NOPERACION"]));
            }
            sql += " ORDER BY L.NUMERO_ DESC";
            return Context.Query(sql);
        }

        /// <summary>
        /// The packages of the delivery log numero, for its report: ENTIDAD (the vehicle), NUMERO
        /// (the log), DETALLE (the package's remark), CUENTA and INFORME (the package and its
        /// order in the log), CANTIDAD (its weight).
        /// </summary>
        public DataTable ConsultarDetalleLogReparto(int numero)
        {
            string p = Context.DB.GP();
            Context.DB.ClearAllParameters();
            Context.DB.AddParameter("numero", numero);
            return Context.Query("SELECT COALESCE(V.DESCRI_, '') AS ENTIDAD, L.NUMERO_ AS NUMERO, B.OBSERV_ AS DETALLE,"
                + " CAST(D.BULTO_ AS VARCHAR(20)) AS CUENTA, CAST(D.ORDEN_ AS VARCHAR(20)) AS INFORME, B.PESO_ AS CANTIDAD"
                + " FROM DET_LOGREPARTOS D INNER JOIN LOGREPARTOS L ON L.NUMERO_ = D.NUMRTO_"
                + " LEFT JOIN BULTOS B ON B.NUMINT_ = D.BULTO_ LEFT JOIN VEHICULOS V ON V.NUMERO_ = L.VEHICULO_"
                + " WHERE D.NUMRTO_ = " + p + "numero ORDER BY D.ORDEN_");
        }

        /// <summary>The packages of the delivery log numero (DtPed of the log's screen).</summary>
        public DataTable ConsultarReparto(int numero)
        {
            string p = Context.DB.GP();
            Context.DB.ClearAllParameters();
            Context.DB.AddParameter("numero", numero);
            return Context.Query("SELECT D.BULTO_ AS BULTO, D.ORDEN_ AS ORDEN, B.FECHA_ AS FECHA, B.OBSERV_ AS OBSERV,"
                + " B.PESO_ AS PESO, L.VEHICULO_ AS VEHICULO"
                + " FROM DET_LOGREPARTOS D INNER JOIN LOGREPARTOS L ON L.NUMERO_ = D.NUMRTO_ LEFT JOIN BULTOS B ON B.NUMINT_ = D.BULTO_"
                + " WHERE D.NUMRTO_ = " + p + "numero ORDER BY D.ORDEN_");
        }

        /// <summary>
        /// The vehicles to load (DtVeh of the log's screen): every vehicle with its capacity
        /// (PESTOT_) as what is left to load (DISPONIBLE) and nothing loaded (CARGADO); for the log
        /// numero, its vehicle is ticked (ASIGNADO) and carries the weight of the log's packages.
        /// </summary>
        public DataTable ConsultarVehiculos(int numero)
        {
            string p = Context.DB.GP();
            Context.DB.ClearAllParameters();
            Context.DB.AddParameter("numero", numero);
            return Context.Query("SELECT V.NUMERO_ AS NUMERO, V.PATCHA_ AS PATENTE, V.DESCRI_ AS DESCRI, V.PESTOT_ AS CAPACIDAD,"
                + " V.PESTOT_ - COALESCE(C.CARGADO, 0) AS DISPONIBLE, COALESCE(C.CARGADO, 0) AS CARGADO,"
                + " IIF(C.CARGADO IS NULL, 0, 1) AS ASIGNADO"
                + " FROM VEHICULOS V LEFT JOIN (SELECT L.VEHICULO_ AS VEHICULO, SUM(COALESCE(B.PESO_, 0)) AS CARGADO"
                + "  FROM LOGREPARTOS L INNER JOIN DET_LOGREPARTOS D ON D.NUMRTO_ = L.NUMERO_ LEFT JOIN BULTOS B ON B.NUMINT_ = D.BULTO_"
                + "  WHERE L.NUMERO_ = " + p + "numero GROUP BY L.VEHICULO_) C ON C.VEHICULO = V.NUMERO_"
                + " ORDER BY V.NUMERO_");
        }

        /// <summary>
        /// Saves the delivery log LogRep (a new one when its NUMERO_ is 0) and its packages, the
        /// rows of DtPed that hold a vehicle (VEHICULO): the log takes the first such vehicle.
        /// Empty text when saved, else the error.
        /// </summary>
        public string GrabarReparto()
        {
            string err = "";
            try
            {
                Context.DB.InicioTransaccion();
                if (DtPed != null)
                    foreach (DataRow r in DtPed.Rows)
                        if (r.RowState != DataRowState.Deleted && DtPed.Columns.Contains("VEHICULO") && FuncionesComunes.NNInt16(r["VEHICULO"]) != 0)
                        {
                            LogRep.VEHICULO_ = FuncionesComunes.NNInt16(r["VEHICULO"]);
                            break;
                        }
                bool nuevo = LogRep.NUMERO_ == 0;
                if (nuevo ? !LogRep.Agregar(false, ref err) : !LogRep.Modificar("", ref err))
                    throw new Exception(err);
                string p = Context.DB.GP();
                Context.DB.ClearAllParameters();
                Context.DB.AddParameter("numero", LogRep.NUMERO_);
                Context.Execute("DELETE FROM DET_LOGREPARTOS WHERE NUMRTO_ = " + p + "numero");
                int orden = 0;
                if (DtPed != null && DtPed.Columns.Contains("BULTO"))
                    foreach (DataRow r in DtPed.Rows)
                    {
                        if (r.RowState == DataRowState.Deleted || FuncionesComunes.NNInt32(r["BULTO"]) == 0) continue;
                        if (DtPed.Columns.Contains("VEHICULO") && FuncionesComunes.NNInt16(r["VEHICULO"]) == 0) continue;
                        orden++;
                        Context.DB.ClearAllParameters();
                        Context.DB.AddParameter("numero", LogRep.NUMERO_);
                        Context.DB.AddParameter("bulto", FuncionesComunes.NNInt32(r["BULTO"]));
                        Context.DB.AddParameter("orden", orden);
                        Context.Execute("INSERT INTO DET_LOGREPARTOS (NUMRTO_, BULTO_, ORDEN_) VALUES (" + p + "numero, " + p + "bulto, " + p + "orden)");
                    }
                Context.DB.FinTransaccion();
                return "";
            }
            catch (Exception ex)
            {
                Context.DB.RollbackTransaccion();
                return ex.Message;
            }
        }

        /// <summary>Deletes the delivery log log with its packages' links (the packages stay).</summary>
        public bool EliminarLogReparto(LOGREPARTOS log)
        {
            string p = Context.DB.GP();
            try
            {
                Context.DB.InicioTransaccion();
                Context.DB.ClearAllParameters();
                Context.DB.AddParameter("numero", log.NUMERO_);
                Context.Execute("DELETE FROM DET_LOGREPARTOS WHERE NUMRTO_ = " + p + "numero");
                Context.DB.ClearAllParameters();
                Context.DB.AddParameter("numero", log.NUMERO_);
                Context.Execute("DELETE FROM LOGREPARTOS WHERE NUMERO_ = " + p + "numero");
                Context.DB.FinTransaccion();
                return true;
            }
            catch (Exception)
            {
                Context.DB.RollbackTransaccion();
                return false;
            }
        }

        /// <summary>The orders of the filters of the voucher codes comprobantes (separated by ';').</summary>
        public DataTable ConsultarPedidos(Dictionary<string, object> filtros, string comprobantes)
        {
            return ConsultarPedidos(filtros, false, comprobantes, "", 0, 0);
        }

        /// <summary>
        /// Saves the packages of an order: one BULTOS row a column BULTO_n of dtDetalle that holds
        /// a quantity, weighing what its lines put in it (the lines' PESO per unit, else the units)
        /// and noting the order (NUMERO). "OK" when saved, else the error.
        /// </summary>
        public string GrabarBultos(DataTable dtDetalle)
        {
            string err = "";
            try
            {
                Context.DB.InicioTransaccion();
                foreach (DataColumn col in dtDetalle.Columns)
                {
                    if (!col.ColumnName.StartsWith("BULTO_")) continue;
                    decimal peso = 0;
                    string pedido = "";
                    foreach (DataRow r in dtDetalle.Rows)
                    {
                        if (r.RowState == DataRowState.Deleted) continue;
                        decimal cant = FuncionesComunes.NNDecimal(r[col]);
                        if (cant == 0) continue;
                        decimal unidad = dtDetalle.Columns.Contains("PESO") ? FuncionesComunes.NNDecimal(r["PESO"]) : 0;
                        peso += unidad != 0 ? cant * unidad : cant;
                        if (pedido == "" && dtDetalle.Columns.Contains("NUMERO")) pedido = FuncionesComunes.NNString(r["NUMERO"]);
                    }
                    if (peso == 0) continue;
                    BULTOS bulto = new BULTOS(Context)
                    {
                        FECHA_ = DateTime.Today,
                        HORA_ = DateTime.Now.TimeOfDay,
                        RESPON_ = Context.Usuario.NUMERO_,
                        PESO_ = peso,
                        OBSERV_ = FuncionesComunes.Left("Pedido " + pedido + " " + col.ColumnName, 100)
                    };
                    if (!bulto.Agregar(false, ref err))
                        throw new Exception(err);
                }
                Context.DB.FinTransaccion();
                return "OK";
            }
            catch (Exception ex)
            {
                Context.DB.RollbackTransaccion();
                return ex.Message;
            }
        }

        #endregion

        #region Listas de precios

        /// <summary>
        /// The supplier's current values for an article of a price list: its cost (COSTO_, the
        /// lowest price the supplier cuenta keeps for codart over its processes) and its discount
        /// text (STRDES_). No row when the supplier does not sell the article. The list, category,
        /// zone and seller narrow nothing: a supplier keeps one cost an article.
        /// </summary>
        public DataTable ObtenerValoresAdicionales(short categoria, short codigo, string codart, short numero, short lista,
            int cuenta, short catego, short zona, short vended)
        {
            string p = Context.DB.GP();
            Context.DB.ClearAllParameters();
            Context.DB.AddParameter("codart", codart);
            Context.DB.AddParameter("provee", cuenta);
            return Context.Query("SELECT FIRST 1 ARTICU_ AS CODIGO_, PROVEE_ AS PROVEE_, PRECIO_ AS COSTO_, STRDES_ AS STRDES_"
                + " FROM ARTICULOS_X_PROVEEDOR WHERE ARTICU_ = " + p + "codart AND PROVEE_ = " + p + "provee ORDER BY PRECIO_");
        }

        /// <summary>
        /// The databases that a price update is sent to (table DESTINOS_TRAN), with the columns the
        /// update screen reads: Numero, Descripcio and Razon (its name), Envio (every destination
        /// takes the update), Servidor, DB, Puerto, User and Password (kept encrypted), EmailSecc.
        /// </summary>
        public DataTable ConsultarDestinosDeNovedadPublicada()
        {
            Context.DB.ClearAllParameters();
            DataTable dt = Context.Query("SELECT NUMERO_ AS \"Numero\", NOMBRE_ AS \"Descripcio\", NOMBRE_ AS \"Razon\","
                + " SERVER_ AS \"Servidor\", BASE_ AS \"DB\", PUERTO_ AS \"Puerto\", USUARI_ AS \"User\", PASSWD_ AS \"Password\","
                + " CAST('' AS VARCHAR(40)) AS \"EmailSecc\" FROM DESTINOS_TRAN ORDER BY NUMERO_");
            dt.Columns.Add("Envio", typeof(bool));
            foreach (DataRow r in dt.Rows) r["Envio"] = true;
            return dt;
        }

        #endregion

        #region Movimientos

        /// <summary>
        /// The stock movements (the lines of MOV_ARTICULOS) of the filters, oldest first: ARTICULO
        /// (code), DETALLE (part of the description), FECHADESDE/FECHAHASTA, DEPOSITO, COMPROBANTE
        /// (voucher code), MOVIMIENTOS (1 sales, 2 stock movements, 3 purchases: the kind of its
        /// voucher; 5 values each line with the price of LISTAPRECIOS at FECHAHASTA when
        /// VERDETALLADO, else today). Budgets (vouchers with PRESUP_) only when contaPresu; serial
        /// numbers are not kept by the lines, so NUMSERIE stays empty. One row a line: FECHA,
        /// CODCOM and NROINT (the voucher code and number that open it), RAZONSOCIAL (the
        /// warehouse), CODART, COMPROBANTE, DETALLE, TIPOCOM, DESCRI_ (voucher number), CANT and
        /// CANTIDADREAL (the signed quantity), PRECIOVENTAPOND and PRECIOUNITARIO when valued.
        /// </summary>
        public DataTable ConsultarMovimientosStock(Dictionary<string, object> filtros, bool conNroSer, bool contaPresu)
        {
            string p = Context.DB.GP();
            int movimientos = FuncionesComunes.NNInt32(Filtro(filtros, "MOVIMIENTOS"));
            bool valuar = movimientos == 5;
            string sql = "SELECT M.FECHA_ AS FECHA, M.COMPRO_ AS CODCOM, M.NROINT_ AS NROINT, DP.NOMBRE_ AS RAZONSOCIAL,"
                + " D.ARTICU_ AS CODART, TRIM(M.COMPRO_) || ' ' || COALESCE(M.NROCOM_, '') AS COMPROBANTE, A.DESCRI_ AS DETALLE,"
                + " C.DESCRI_ AS TIPOCOM, M.NROCOM_ AS DESCRI_, CAST(NULL AS VARCHAR(40)) AS NUMSERIE,"
                + " D.CANTID_ AS CANT, D.CANTID_ AS CANTIDADREAL, M.DEPOSI_ AS DEPOSITO";
            Context.DB.ClearAllParameters();
            if (valuar)
            {
                sql += ", COALESCE((SELECT FIRST 1 P.PRECIO_ FROM PRECIOS_X_LISTAPRE P WHERE P.LISTA_ = " + p + "lista"
                    + " AND P.CODART_ = D.ARTICU_ AND (P.FECVIG_ IS NULL OR P.FECVIG_ < " + p + "fecval) ORDER BY P.FECVIG_ DESC), 0) AS PRECIOVENTAPOND";
                Context.DB.AddParameter("lista", FuncionesComunes.NNInt32(Filtro(filtros, "LISTAPRECIOS")));
                bool alHasta = FuncionesComunes.NNBoolean(Filtro(filtros, "VERDETALLADO")) && Filtro(filtros, "FECHAHASTA") != null;
                Context.DB.AddParameter("fecval", alHasta ? FuncionesComunes.NNDate(filtros["FECHAHASTA"]).Date.AddDays(1) : DateTime.Today.AddDays(1));
            }
            sql += " FROM DET_MOV_ARTICULOS D INNER JOIN MOV_ARTICULOS M ON M.NROINT_ = D.NROINT_"
                + " LEFT JOIN ARTICULOS A ON A.CODIGO_ = D.ARTICU_"
                + " LEFT JOIN COMPROBANTES C ON C.CODIGO_ = M.COMPRO_"
                + " LEFT JOIN DEPOSITOS DP ON DP.NUMERO_ = M.DEPOSI_ WHERE 1 = 1";
            if (Filtro(filtros, "ARTICULO") != null)
            {
                sql += " AND D.ARTICU_ = " + p + "codart";
                Context.DB.AddParameter("codart", FuncionesComunes.NNString(filtros["ARTICULO"]));
            }
            if (Filtro(filtros, "DETALLE") != null)
            {
                sql += " AND UPPER(A.DESCRI_) LIKE " + p + "detalle";
                Context.DB.AddParameter("detalle", "%" + FuncionesComunes.NNString(filtros["DETALLE"]).ToUpper() + "%");
            }
            if (Filtro(filtros, "FECHADESDE") != null)
            {
                sql += " AND M.FECHA_ >= " + p + "desde";
                Context.DB.AddParameter("desde", FuncionesComunes.NNDate(filtros["FECHADESDE"]).Date);
            }
            if (Filtro(filtros, "FECHAHASTA") != null)
            {
                sql += " AND M.FECHA_ < " + p + "hasta";
                Context.DB.AddParameter("hasta", FuncionesComunes.NNDate(filtros["FECHAHASTA"]).Date.AddDays(1));
            }
            if (Filtro(filtros, "DEPOSITO") != null && FuncionesComunes.NNInt32(filtros["DEPOSITO"]) != 0)
            {
                sql += " AND M.DEPOSI_ = " + p + "deposito";
                Context.DB.AddParameter("deposito", FuncionesComunes.NNInt32(filtros["DEPOSITO"]));
            }
            if (Filtro(filtros, "COMPROBANTE") != null)
            {
                sql += " AND M.COMPRO_ = " + p + "compro";
                Context.DB.AddParameter("compro", FuncionesComunes.NNString(filtros["COMPROBANTE"]));
            }
            if (movimientos >= 1 && movimientos <= 3)
            {
                sql += " AND C.TIPO_ = " + p + "tipo";
                Context.DB.AddParameter("tipo", movimientos == 1 ? 1 : movimientos == 2 ? 3 : 2);
            }
            if (!contaPresu)
                sql += " AND COALESCE(C.PRESUP_, 0) = 0";
            sql += " ORDER BY M.FECHA_, M.NROINT_, D.NUMERO_";
            DataTable dt = Context.Query(sql);
            if (valuar)
            {
                dt.Columns.Add("PRECIOUNITARIO", typeof(decimal));
                foreach (DataRow r in dt.Rows)
                    r["PRECIOUNITARIO"] = FuncionesComunes.NNDecimal(r["CANTIDADREAL"]) * FuncionesComunes.NNDecimal(r["PRECIOVENTAPOND"]);
            }
            return dt;
        }

        #endregion

        /// <summary>The filter key of the dictionary, or null when it is absent or empty.</summary>
        private static object Filtro(Dictionary<string, object> filtros, string clave)
        {
            if (filtros == null || !filtros.ContainsKey(clave)) return null;
            object v = filtros[clave];
            if (v == null || v == DBNull.Value || (v is string s && s.Trim() == "")) return null;
            return v;
        }
    }
}
