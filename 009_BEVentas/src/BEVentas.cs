/*
 * Data access for sales discounts, sales statistics and listings, and visit records, all run
 * through the SylaVel.Entorno kept in EN. Most SQL text comes from Literals members. It is run as
 * is, with values bound first through EN.DB.AddParameter or EN.DB.ImportParameters, or it is built
 * by appending fragments picked from a filter dictionary. ObtenerMotivos and the visit methods
 * build SqlKata queries instead and compile them with the shared Firebird compiler.
 * GetDtos_Clientes stores the discount rows it keeps in dtDescuentosObtenidos, and the id, name
 * and color helpers read that table afterwards, so they must be called after it. The visit methods
 * share the motive cached behind Motivo_Visita and the turns in Turnos_: call SetMotivo, then
 * GetTurnos if needed, then GrabarNuevaVisita, and use CambiarEstadoVisita for later state
 * movements.
 */
using System;

namespace BE_Ventas
{
    public class BEVentas
    {
        /// <summary>
        /// Every query, parameter, transaction, server date and id generator in this class goes
        /// through this environment. The constructor only stores it, so it must be ready before any
        /// method runs.
        /// </summary>
        public SylaVel.Entorno EN;
        /// <summary>
        /// Rows kept by the last GetDtos_Clientes call, with that discount query's schema. It is
        /// null before any call, after a failed article lookup, and when the discount query returns
        /// null. GetDto_x_Cliente never writes it.
        /// </summary>
        public System.Data.DataTable dtDescuentosObtenidos;
        /// <summary>
        /// Backing field for Motivo_Visita. It is created on first read and reused afterwards, so
        /// the motive number set by SetMotivo stays in place for GenCodigo and GrabarNuevaVisita.
        /// </summary>
        private global::MOTIVOS_VISITAS mv_;
        /// <summary>
        /// Turns loaded by the last successful GetTurnos. SetMotivo and GetTurnos reset it to null,
        /// and GrabarNuevaVisita reads it to decide whether to write one visit per turn.
        /// </summary>
        private System.Data.DataTable Turnos_;
        /// <summary>
        /// One compiler instance serves every SqlKata query in the class. Each caller passes
        /// compiled.NamedBindings to EN.DB.ImportParameters before running compiled.Sql, because
        /// the SQL text holds only placeholders.
        /// </summary>
        public SqlKata.Compilers.FirebirdCompiler compiler = new SqlKata.Compilers.FirebirdCompiler();
        /// <summary>
        /// These are the numbers written to ESTADO_ of visit movements and compared in
        /// ContarVisitas and ObtenerVisitas. The two aliases reuse existing values, so Esperando is
        /// 1 and Atendido is 3, not new states. ContarVisitas defaults to 2,
        /// LLAMADO_POR_SECRETARIA.
        /// </summary>
        public enum EEstados_Visitas
        {
            INICIAL_POR_TOTEM = 1,
            LLAMADO_POR_SECRETARIA = 2,
            ADMITIDO_POR_SECRETARIA = 3,
            LLAMADO_POR_MEDICO = 4,
            ASISTIDO_POR_MEDICO = 5,
            POSPUESTO_POR_MEDICO = 6,
            CANCELADO_POR_SECRETARIA = 7,
            FINALIZADO_POR_OTROS = 8,
            // The totem's screen lists the visits waiting to be called and those already called in.
            Esperando = INICIAL_POR_TOTEM,
            Atendido = ADMITIDO_POR_SECRETARIA
        }

        public BEVentas(SylaVel.Entorno valEN)
        {
            EN = valEN;
        }
        
        /// <summary>
        /// Runs the fixed Literals.뀻() query with no parameters of its own. Any failure becomes a
        /// new exception carrying only the Literals.끮() text, without the original as inner
        /// exception, so the cause is not visible to the caller.
        /// </summary>
        public System.Data.DataTable ConsultarDescuentosParaImpresion()
        {
            System.Data.DataTable dtDetalle = new System.Data.DataTable();
            try {
                string strQuery = Literals.뀻();
                dtDetalle = EN.Query(strQuery);
            }
            catch(Exception) {
                throw new System.Exception(Literals.끮());
            }

            return dtDetalle;
        }
        
        /// <summary>
        /// Same shape as ConsultarDescuentosParaImpresion, but runs the Literals.뀟() query. It
        /// reports failures with the same Literals.끮() message, so a caller cannot tell the two
        /// apart by message.
        /// </summary>
        public System.Data.DataTable ConsultarValoresParaImpresion()
        {
            System.Data.DataTable dtDetalle = new System.Data.DataTable();
            try {
                string strQuery = Literals.뀟();
                dtDetalle = EN.Query(strQuery);
            }
            catch(Exception) {
                throw new System.Exception(Literals.끮());
            }

            return dtDetalle;
        }
        
        /// <summary>
        /// Returns the discount text for one client and article and keeps the accepted discount
        /// rows for the helper methods below. The first step looks up the client's sale condition
        /// and the article. The second runs the discount query, filters its rows by quantity, and
        /// either accumulates or lists their values until a row says to stop. Cantid keeps its
        /// default of -1 when no quantity check is wanted.
        /// </summary>
        public string GetDtos_Clientes(int Client, string Articu, decimal Cantid = -1)
        {
            // Cleared first so that an early return leaves the helpers with no rows rather than
            // rows from an earlier article.
            dtDescuentosObtenidos = null;

            // The client is bound under Literals.꿿() for this lookup. The discount query further
            // down binds it again under a different name, Literals.뀭().
            EN.DB.AddParameter<int>(Literals.꿿(), Client);
            int nCondVenta = EN.DB.GetNumber(Literals.뀧());
            
            EN.DB.AddParameter<string>(Literals.뀾(), Articu);
            // The article must match exactly one row. Zero rows, several rows or a null table all
            // end the call here with the Literals.끥() value, and dtDescuentosObtenidos stays null.
            var dtArticulos = EN.Query(Literals.뀨());
            if(dtArticulos == null || dtArticulos.Rows.Count != 1)
                return Literals.끥();    

            EN.DB.AddParameter<int>(Literals.뀭(), Client);
            
            // The discount query receives three columns of the single article row, the article
            // code again and the sale condition as parameters. The column read under Literals.끞()
            // is first narrowed to a short by NNInt16.
            EN.DB.AddParameter(Literals.뀂(), dtArticulos.Rows[0][Literals.뀌()]);
            EN.DB.AddParameter(Literals.끣(), dtArticulos.Rows[0][Literals.뀣()]);
            EN.DB.AddParameter(Literals.끆(), dtArticulos.Rows[0][Literals.뀤()]);
            EN.DB.AddParameter(Literals.끄(), Comunes.FuncionesComunes.NNInt16(dtArticulos.Rows[0][Literals.끞()]));
            EN.DB.AddParameter<string>(Literals.뀾(), Articu);
            EN.DB.AddParameter<int>(Literals.끌(), nCondVenta);

            // The date comes from the server, not the local clock, so discounts limited by date
            // are matched against database time.
            DateTime dFecha = EN.FechaServer();
            EN.DB.AddParameter<DateTime>(Literals.꿸(), dFecha);
            string strSql = Literals.뀲();

            string strDtos = Literals.끥();
            decimal dDto = 0;
            // dtArticulos is reused to hold the discount rows. From here on it no longer holds the
            // article row.
            dtArticulos = EN.Query(strSql);
            if(dtArticulos != null) {
            
                // Clone copies only the columns. Accepted rows are added one by one below, so rows
                // skipped by quantity never reach the helpers.
                dtDescuentosObtenidos = dtArticulos.Clone();
                foreach(System.Data.DataRow dr in dtArticulos.Rows) {
                    // The quantity checks run only for a positive Cantid. With the default -1 or
                    // 0, every row is accepted until the stop flag ends the loop.
                    if(Cantid > 0) {
                        decimal M_CantHasta = Comunes.FuncionesComunes.NNDecimal(dr[Literals.뀒()]);
                        decimal M_CantDesde = Comunes.FuncionesComunes.NNDecimal(dr[Literals.꿼()]);
                        decimal M_Bonificacion = Comunes.FuncionesComunes.NNDecimal(dr[Literals.뀪()]);
                        decimal M_Multiplo = Comunes.FuncionesComunes.NNDecimal(dr[Literals.끅()]);

                        // A positive Literals.뀒() value works as a minimum. With Cantid 10 and a
                        // value of 12, 10 < 12 skips the row. A value of 0 disables the check.
                        if(M_CantHasta > 0) {
                            if(Cantid < M_CantHasta)
                                continue;

                        }
                        // A positive Literals.꿼() value, minus the bonus column, works as a
                        // maximum. With 12 and a bonus of 2, Cantid 10 passes and Cantid 11 is
                        // skipped, because 11 > 10.
                        if(M_CantDesde > 0) {
                            if(Cantid > (M_CantDesde - M_Bonificacion))
                                continue;
                        }
                        
                        // Cantid must be a multiple of a positive Literals.끅() value. With Cantid
                        // 10, a multiple of 5 gives remainder 0 and passes, and a multiple of 3
                        // gives 1 and skips. Rounding to two decimals makes a tiny remainder such
                        // as 0.004 count as zero.
                        if(M_Multiplo > 0) {
                            decimal resto = Math.Round(Cantid % M_Multiplo, 2);
                            if(resto != 0)
                                continue;
                        }
                    }

                    // Copying ItemArray adds an independent row to the cloned table. The shapes
                    // match because the clone came from the same table.
                    dtDescuentosObtenidos.Rows.Add(dr.ItemArray);
                
                    // The same discount column is read twice: as text for the list form and as a
                    // decimal for the running sum dDto. The sum grows even while the list form is
                    // being used.
                    string strDto = Comunes.FuncionesComunes.NNString(dr[Literals.끠()]);
                    decimal dto = Comunes.FuncionesComunes.NNDecimal(dr[Literals.끠()]);
                    dDto += dto;

                    // When the row's Literals.끯() flag is true, the text is replaced by the sum so
                    // far. With kept values 5 and then 3, the first flagged false and the second
                    // flagged true, the result is the sum 8 as text rather than a list.
                    if(Comunes.FuncionesComunes.NNBoolean(dr[Literals.끯()])) {
                        strDtos = dDto.ToString();
                    }
                    else {
                        // Without the flag, the value is appended. Literals.뀆() goes in front only
                        // when strDtos already holds text, so with 5 then 3 the result is 5, the
                        // separator, then 3.
                        strDtos = strDtos + Comunes.FuncionesComunes.IIf(strDtos.Length > 0, Literals.뀆(), Literals.끥()) + strDto;
                    }

                    // A false Literals.끊() flag ends the scan after this row, so later rows are
                    // neither summed nor kept. Skipped rows never reach this check.
                    if(!Comunes.FuncionesComunes.NNBoolean(dr[Literals.끊()]))
                        break;
                }
            }
            return strDtos;
        }

        /// <summary>
        /// Builds the same discount text as GetDtos_Clientes from the client's sale condition
        /// alone. It uses its own query, Literals.뀝(), with no article or quantity filter. It
        /// leaves dtDescuentosObtenidos untouched, so the helpers still reflect the last
        /// GetDtos_Clientes call.
        /// </summary>
        public string GetDto_x_Cliente(int Client)
        {
            EN.DB.AddParameter<int>(Literals.뀭(), Client);
            // The sale condition is read here with Literals.끛(), not Literals.뀧() as in
            // GetDtos_Clientes, though the client is bound under Literals.뀭() in both.
            int nCondVenta = EN.DB.GetNumber(Literals.끛());

            EN.DB.AddParameter<int>(Literals.끌(), nCondVenta);
            DateTime dFecha = EN.FechaServer();
            EN.DB.AddParameter<DateTime>(Literals.꿸(), dFecha);
            string strSql = Literals.뀝();

            string strDtos = Literals.끥();
            decimal dDto = 0;
            var dt = EN.Query(strSql);
            if(dt != null) {
                // Same accumulate-or-replace and stop-flag rules as the loop in GetDtos_Clientes.
                // Every row is considered, because there is no quantity to test.
                foreach(System.Data.DataRow dr in dt.Rows) {
                
                    string strDto = Comunes.FuncionesComunes.NNString(dr[Literals.끠()]);
                    decimal dto = Comunes.FuncionesComunes.NNDecimal(dr[Literals.끠()]);
                    dDto += dto;

                    if(Comunes.FuncionesComunes.NNBoolean(dr[Literals.끯()])) {
                        strDtos = dDto.ToString();
                    }
                    else {
                        strDtos = strDtos + Comunes.FuncionesComunes.IIf(strDtos.Length > 0, Literals.뀆(), Literals.끥()) + strDto;
                    }

                    if(!Comunes.FuncionesComunes.NNBoolean(dr[Literals.끊()]))
                        break;
                }
            }
            return strDtos;
        }
        
        /// <summary>
        /// Joins the Literals.뀿() column of each kept discount row, putting Literals.뀦() after each
        /// value. It returns the Literals.끥() value when GetDtos_Clientes kept nothing or has not
        /// run.
        /// </summary>
        public string idDescuentosObtenidos()
        {
            string strDtos = Literals.끥();

            if(dtDescuentosObtenidos != null && dtDescuentosObtenidos.Rows.Count > 0) {
                foreach( System.Data.DataRow dr in dtDescuentosObtenidos.Rows) {
                    strDtos = strDtos + Comunes.FuncionesComunes.NNString(dr[Literals.뀿()]) + Literals.뀦();
                }
                // Cutting the final character removes the end of the separator added after the
                // last value. This relies on Literals.뀦() being a single character.
                strDtos = strDtos.Substring(0, strDtos.Length - 1);
            }

            return strDtos;
        }
    
        /// <summary>
        /// Same join as idDescuentosObtenidos, but over the Literals.뀯() column, with the same
        /// separator and trailing trim.
        /// </summary>
        public string idTiposDescuentosObtenidos()
        {
            string strDtos = Literals.끥();

            if(dtDescuentosObtenidos != null && dtDescuentosObtenidos.Rows.Count > 0) {
                foreach( System.Data.DataRow dr in dtDescuentosObtenidos.Rows) {
                    strDtos = strDtos + Comunes.FuncionesComunes.NNString(dr[Literals.뀯()]) + Literals.뀦();
                }
                strDtos = strDtos.Substring(0, strDtos.Length - 1);
            }

            return strDtos;
        }

        /// <summary>
        /// Builds one text block per kept discount row. Each block starts with two columns joined
        /// by Literals.뀘() and ends with Literals.끐(). Each optional part is added only when its
        /// value is set, so a row without thresholds, multiple or dates yields just the two-column
        /// head.
        /// </summary>
        public string ObtenerNombresOfertas()
        {
            string strDtos = Literals.끥();

            if(dtDescuentosObtenidos != null && dtDescuentosObtenidos.Rows.Count > 0) {
                foreach( System.Data.DataRow dr in dtDescuentosObtenidos.Rows) {
                    strDtos = strDtos + Comunes.FuncionesComunes.NNString(dr[Literals.끋()]) + Literals.뀘() + Comunes.FuncionesComunes.NNString(dr[Literals.끃()]) + Literals.끐();
                    // The thresholds and the multiple are printed only when positive, matching the
                    // rule in GetDtos_Clientes where zero means no check.
                    if(Comunes.FuncionesComunes.NNDecimal(dr[Literals.뀒()]) > 0)
                        strDtos = strDtos + Literals.뀥() + Comunes.FuncionesComunes.NNString(dr[Literals.뀒()]);

                    if(Comunes.FuncionesComunes.NNDecimal(dr[Literals.꿼()]) > 0)
                        strDtos = strDtos + Literals.끉() + Comunes.FuncionesComunes.NNString(dr[Literals.꿼()]);

                    if(Comunes.FuncionesComunes.NNDecimal(dr[Literals.끅()]) > 0)
                        strDtos = strDtos + Literals.뀚() + Comunes.FuncionesComunes.NNString(dr[Literals.끅()]) + Literals.끐();

                    // A date equal to new DateTime(), the default value, is treated as not set and
                    // left out. Dates are printed with ToShortDateString, which follows the
                    // current culture.
                    DateTime fechaD = Comunes.FuncionesComunes.NNDate(dr[Literals.뀏()]);
                    if(fechaD != new DateTime())
                        strDtos = strDtos + Literals.끀() + Comunes.FuncionesComunes.NNDate(dr[Literals.뀏()]).ToShortDateString();

                    DateTime fechaH = Comunes.FuncionesComunes.NNDate(dr[Literals.꿽()]);
                    if(fechaH != new DateTime())
                        strDtos = strDtos + Literals.끱() + Comunes.FuncionesComunes.NNDate(dr[Literals.꿽()]).ToShortDateString();

                    strDtos += Literals.끐();
                }
            }

            return strDtos;
        }

        /// <summary>
        /// Only the first kept row is read, so with several discounts the color comes from the
        /// first one the discount query returned.
        /// </summary>
        public string ObtenerColorOferta()
        {
            if(dtDescuentosObtenidos != null && dtDescuentosObtenidos.Rows.Count > 0) {
                return Comunes.FuncionesComunes.NNString(dtDescuentosObtenidos.Rows[0][Literals.끖()]);
            }

            return Literals.끥();
        }

        /// <summary>
        /// Same pattern as the other print queries, with Literals.뀩() as the query and Literals.끍()
        /// as the only error text.
        /// </summary>
        public System.Data.DataTable ConsultarPlanesParaImpresion()
        {
            System.Data.DataTable dtDetalle = new System.Data.DataTable();
            try {
                string strQuery = Literals.뀩();
                dtDetalle = EN.Query(strQuery);
            }
            catch(Exception) {
                throw new System.Exception(Literals.끍());
            }

            return dtDetalle;
        }
        
        /// <summary>
        /// Convenience overload that drops the WHERE text built by the full overload.
        /// </summary>
        public System.Data.DataTable ConsultarEstadisticasMov(System.Collections.Generic.Dictionary<string, object> cp, ref string SubTit, ref bool M_Renta)
        {
            string strWhere = Literals.끥();
            return ConsultarEstadisticasMov(cp, ref SubTit, ref M_Renta, ref strWhere);
        }
        
        /// <summary>
        /// Convenience overload for callers that only want the subtitle. M_Renta and the WHERE text
        /// are computed and then discarded.
        /// </summary>
        public System.Data.DataTable ConsultarEstadisticasMov(System.Collections.Generic.Dictionary<string, object> cp, ref string SubTit)
        {
            bool M_Renta = false;
            string strWhere = Literals.끥();
            return ConsultarEstadisticasMov(cp, ref SubTit, ref M_Renta, ref strWhere);
        }
        
        /// <summary>
        /// Convenience overload that discards subtitle, M_Renta and WHERE text.
        /// </summary>
        public System.Data.DataTable ConsultarEstadisticasMov(System.Collections.Generic.Dictionary<string, object> cp)
        {
            string SubTit = Literals.끥();
            bool M_Renta = false;
            string strWhere = Literals.끥();
            return ConsultarEstadisticasMov(cp, ref SubTit, ref M_Renta, ref strWhere);
        }

        /// <summary>
        /// Builds and runs a statistics query from the cp dictionary. Flags choose fragments of the
        /// select part, strTipMovFac. Each filter is checked through its entity class before it
        /// adds a WHERE fragment and its name to SubTit. Fixed fragments then join select, WHERE,
        /// detail and totals. SubTit, M_Renta and strWhere are returned through ref. Every failure,
        /// including the IVA account check, is rethrown with Literals.뀻뀮() and the original as
        /// inner exception.
        /// </summary>
        public System.Data.DataTable ConsultarEstadisticasMov(System.Collections.Generic.Dictionary<string, object> cp, ref string SubTit, ref bool M_Renta, ref string strWhere)
        {
            try {
                bool M_Estadistica = false;
                bool M_TipMovFac = false;
                bool M_Remitos = false;
                bool M_PorLote = false;
                bool M_Decompuesto = false;
                bool M_Unidades = false;
                bool M_Paginado = false;
                bool M_Vendedor = false;
                bool M_Tasa = false;
                bool M_IncluirCompras = false;
                bool M_SinIVA = false;
                bool M_Cuentas = false;
                bool M_ComprasDescuentan = false;
                bool M_ImpIntEnV = false;
                bool M_Agrupado = false;
                bool M_ListaPrecios = false;
                bool M_Detallado = false;
                bool M_SoloVendedor = false;
                bool M_Facturado = false;
                bool M_EnRegistro = false;
        
                string pszComp = Literals.끥();
                // Numeric filters start at -1, the value that means not given. A real id of -1
                // therefore can never be filtered on.
                int nRubro = -1;
                int nCuenta = -1;
                string pszArticulo = Literals.끥();
                string pszLetra = Literals.끥();
                int nSubRubr = -1;
                int nCateg = -1;
                int nMarca = -1;
                int nCosto = -1;
                int nUnidad = -1;
                int nLocalidad = -1;
                int nModelo = -1;
                int nTipMov = -1;
                int nDeposito = -1;
                int nActividad = -1;
                int nVended = -1;
                int nVendedSup = -1;
                string strDESDE = Literals.끥();
                string strHASTA = Literals.끥();
                int nZona = -1;
                int nTipoPr = -1;
                bool rMontaje = false;
                bool rItemsConstruccion = false;
                int nProvi = -1;
                int nCaja = -1;
                bool rRenglonesConStock = false;
                bool rSinIva = false;
                int nMovCaja = -1;
                int nUserId = -1;
                bool rCuentaDetallada = false;
                bool rConstruccionDetallada = false;
                int nCodigo = -1;
                string strORIGEN = Literals.끥();
                string strModo = Literals.끥();
                string strESTADO = Literals.끥();
                string strTipoIva = Literals.끥();
                int nCuentaIva = -1;
                bool M_Where = false;
        
                // All entity objects are created up front, even those no filter needs. Each is
                // used only to validate an id and read its name.
                TIPOCOM T = new TIPOCOM(EN);
                COMPROBANTES C = new COMPROBANTES(EN);
                CUENTAS CTA = new CUENTAS(EN);
                CATEGORIAS CAT = new CATEGORIAS(EN);
                LOCALIDADES LOC = new LOCALIDADES(EN);
                DEPOSITOS D = new DEPOSITOS(EN);
                SUBRUBROS_ART SR = new SUBRUBROS_ART(EN);
                ARTICULOS AR = new ARTICULOS(EN);
                ACTIVIDADES AC = new ACTIVIDADES(EN);
                CENTROS_COSTO CC = new CENTROS_COSTO(EN);
                RUBROS_ART RUB = new RUBROS_ART(EN);
                MARCA MTA = new MARCA(EN);
                MODELO MOD = new MODELO(EN);
                ZONAS ZN = new ZONAS(EN);
                TIPO_PRODUCTO TP = new TIPO_PRODUCTO(EN);
                PROVINCIAS PR = new PROVINCIAS(EN);
                TIPOMOV TM = new TIPOMOV(EN);
                VENDEDORES V = new VENDEDORES(EN);
                UNIDADNEGOCIO UN = new UNIDADNEGOCIO(EN);
                CAJAS CAJA = new CAJAS(EN);
                MOVCAJAS MCJ = new MOVCAJAS(EN);
        
                // Each known key sets one local, and unknown keys are ignored. Text entries stay
                // null when the stored value is null, so IsNullOrEmpty below treats null and empty
                // alike. NNInt32 turns the other values into numbers.
                foreach(string cadena in cp.Keys) {
                    if(cadena == Literals.끫())
                        M_Estadistica = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀵())
                        M_TipMovFac = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀴())
                        M_Remitos = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀋())
                        M_PorLote = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀎())
                        M_Decompuesto = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.꿶())
                        M_Unidades = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.끘())
                        M_Paginado = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀺())
                        M_Vendedor = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀷())
                        M_Tasa = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.끑())
                        M_IncluirCompras = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀖())
                        M_SinIVA = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀔())
                        M_Cuentas = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.끜())
                        M_ComprasDescuentan = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀰())
                        M_ImpIntEnV = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.끴())
                        M_Agrupado = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.끦())
                        M_ListaPrecios = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.끎())
                        M_Detallado = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀸())
                        M_SoloVendedor = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.끩())
                        M_Facturado = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀫())
                        M_EnRegistro = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.끂())
                        pszComp = cp[cadena] == null ? null : Comunes.FuncionesComunes.NNString(cp[cadena]);
                    else if(cadena == Literals.끏())
                        nRubro = Comunes.FuncionesComunes.NNInt32(cp[cadena]);
                    else if(cadena == Literals.끤())
                        nCuenta = Comunes.FuncionesComunes.NNInt32(cp[cadena]);
                    else if(cadena == Literals.뀃())
                        pszArticulo = Comunes.FuncionesComunes.NNString(cp[cadena]);
                    else if(cadena == Literals.뀄())
                        pszLetra = cp[cadena] == null ? null : Comunes.FuncionesComunes.NNString(cp[cadena]);
                    else if(cadena == Literals.뀕())
                        nSubRubr = Comunes.FuncionesComunes.NNInt32(cp[cadena]);
                    else if(cadena == Literals.뀁())
                        nCateg = Comunes.FuncionesComunes.NNInt32(cp[cadena]);
                    else if(cadena == Literals.꿷())
                        nMarca = Comunes.FuncionesComunes.NNInt32(cp[cadena]);
                    else if(cadena == Literals.뀡())
                        nCosto = Comunes.FuncionesComunes.NNInt32(cp[cadena]);
                    else if(cadena == Literals.뀠())
                        nUnidad = Comunes.FuncionesComunes.NNInt32(cp[cadena]);
                    else if(cadena == Literals.뀊())
                        nLocalidad = Comunes.FuncionesComunes.NNInt32(cp[cadena]);
                    else if(cadena == Literals.뀇())
                        nModelo = Comunes.FuncionesComunes.NNInt32(cp[cadena]);
                    else if(cadena == Literals.뀹())
                        nTipMov = Comunes.FuncionesComunes.NNInt32(cp[cadena]);
                    else if(cadena == Literals.뀅())
                        nDeposito = Comunes.FuncionesComunes.NNInt32(cp[cadena]);
                    else if(cadena == Literals.뀢())
                        nActividad = Comunes.FuncionesComunes.NNInt32(cp[cadena]);
                    else if(cadena == Literals.끲())
                        nVended = Comunes.FuncionesComunes.NNInt32(cp[cadena]);
                    else if(cadena == Literals.뀗())
                        nVendedSup = Comunes.FuncionesComunes.NNInt32(cp[cadena]);
                    else if(cadena == Literals.뀮())
                        strDESDE = Literals.뀶() + Comunes.FuncionesComunes.NNDateTime(cp[cadena]).Date.ToString(Literals.끰()) + Literals.뀶();
                    else if(cadena == Literals.뀈())
                        strHASTA = Literals.뀶() + Comunes.FuncionesComunes.NNDateTime(cp[cadena]).Date.ToString(Literals.끰()) + Literals.뀶();
                    else if(cadena == Literals.뀍())
                        nZona = Comunes.FuncionesComunes.NNInt32(cp[cadena]);
                    else if(cadena == Literals.끝())
                        nTipoPr = Comunes.FuncionesComunes.NNInt32(cp[cadena]);
                    else if(cadena == Literals.꿻())
                        rMontaje = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.끳())
                        rItemsConstruccion = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.끟())
                        nProvi = Comunes.FuncionesComunes.NNInt32(cp[cadena]);
                    else if(cadena == Literals.뀑())
                        nCaja = Comunes.FuncionesComunes.NNInt32(cp[cadena]);
                    else if(cadena == Literals.끭())
                        rRenglonesConStock = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀛())
                        rSinIva = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.꿺())
                        nMovCaja = Comunes.FuncionesComunes.NNInt32(cp[cadena]);
                    else if(cadena == Literals.뀳())
                        nUserId = Comunes.FuncionesComunes.NNInt32(cp[cadena]);
                    else if(cadena == Literals.끇())
                        rCuentaDetallada = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.끡())
                        rConstruccionDetallada = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀀())
                        nCodigo = Comunes.FuncionesComunes.NNInt32(cp[cadena]);
                    else if(cadena == Literals.끔())
                        strORIGEN = cp[cadena] == null ? null : Comunes.FuncionesComunes.NNString(cp[cadena]);
                    else if(cadena == Literals.끢())
                        strModo = cp[cadena] == null ? null : Comunes.FuncionesComunes.NNString(cp[cadena]);
                    else if(cadena == Literals.뀼())
                        strESTADO = cp[cadena] == null ? null : Comunes.FuncionesComunes.NNString(cp[cadena]);
                    else if(cadena == Literals.뀱())
                        strTipoIva = cp[cadena] == null ? null : Comunes.FuncionesComunes.NNString(cp[cadena]);
                    else if(cadena == Literals.뀬())
                        nCuentaIva = Comunes.FuncionesComunes.NNInt32(cp[cadena]);
                }

                // M_Renta needs one of the two price flags together with the Literals.뀽() mode. It
                // is computed before the flags are spent and feeds one select fragment below.
                M_Renta = (M_ComprasDescuentan || M_ListaPrecios) && strModo == Literals.뀽();
                string strTipMovFac = Literals.끬();
                string strDetalle = Literals.끚();

                strWhere = Literals.끒();
                string strTotal = Literals.끒();

                // When the IVA type is one of the two Literals values, a positive account is
                // required; otherwise the query is refused before any SQL is built. With
                // nCuentaIva left at -1, this always throws for those two types.
                if((strTipoIva == Literals.끪() || strTipoIva == Literals.뀐()) && nCuentaIva <= 0)
                    throw new System.Exception(Literals.끕());

                // Only for the Literals.끵() origin does the IVA account go into the select part,
                // wrapped between Literals.끗() and Literals.끨().
                if(strORIGEN == Literals.끵()) {
                    if(strTipoIva == Literals.끪() || strTipoIva == Literals.뀐()) {
                        strTipMovFac = strTipMovFac + Literals.끗() + nCuentaIva.ToString() + Literals.끨();
                    }
                }

                // Each flag contributes its fixed fragment in this exact order, or the
                // Literals.끥() value when off. Reordering the terms changes the generated SQL.
                strTipMovFac = strTipMovFac + Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Estadistica, Literals.끓(), Literals.끥())) +
                                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Unidades, Literals.뀓(), Literals.끥())) +
                                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Tasa, Literals.끁(), Literals.끥())) +
                                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Cuentas, Literals.뀞(), Literals.끥())) +
                                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Agrupado, Literals.뀉(), Literals.끥())) +
                                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_SoloVendedor, Literals.꿾(), Literals.끥())) +
                                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_TipMovFac, Literals.뀜(), Literals.끥())) +
                                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_IncluirCompras, Literals.끈(), Literals.끥())) +
                                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Detallado, Literals.끧(), Literals.끥())) +
                                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_ComprasDescuentan, Literals.끙(), Literals.끥())) +
                                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_ListaPrecios, Literals.뀙(), Literals.끥())) +
                                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Facturado, Literals.뀻꿹(), Literals.끥())) +
                                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Remitos, Literals.뀻뀻(), Literals.끥())) +
                                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Vendedor, Literals.뀻끮(), Literals.끥())) +
                                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_SinIVA, Literals.뀻뀟(), Literals.끥())) +
                                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_EnRegistro, Literals.뀻꿿(), Literals.끥())) +
                                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Paginado, Literals.뀻뀧(), Literals.끥())) +
                                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_ImpIntEnV, Literals.뀻뀾(), Literals.끥())) +
                                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_PorLote, Literals.뀻뀨(), Literals.끥())) +
                                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Decompuesto, Literals.뀻끥(), Literals.끥()));

                string TotalAlias = Literals.끥();
                // The Literals.끵() origin picks one of two total aliases by IVA type. Any other
                // origin appends a further select fragment and swaps the detail fragment and the
                // alias.
                if(strORIGEN == Literals.끵()) {
                    if(strTipoIva == Literals.뀐()) {
                        TotalAlias = Literals.뀻뀭();
                    }
                    else {                    
                        TotalAlias = Literals.뀻뀂();
                    }
                }
                else {
                    strTipMovFac = strTipMovFac + Literals.뀻뀌();
                    strDetalle = Literals.뀻끣();
                    TotalAlias = Literals.뀻뀣();
                }

                strTipMovFac = strTipMovFac + Literals.뀻끆();
                // The mode decides two pieces. The Literals.뀽() mode takes Literals.뀻뀤() and
                // Literals.뀻끌(); any other mode takes Literals.뀻끄() and nothing. The M_Renta
                // fragment and a state fragment follow, and the state fragment needs both the
                // Literals.뀻뀲() state and the Literals.끵() origin.
                strTipMovFac = strTipMovFac + Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(strModo == Literals.뀽(), Literals.뀻뀤(), Literals.뀻끄())) +
                                Literals.뀻끞() + Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(strModo == Literals.뀽(), Literals.뀻끌(), Literals.끥())) +
                                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Renta, Literals.뀻꿸(), Literals.끥())) +
                                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(strESTADO == Literals.뀻뀲() && strORIGEN == Literals.끵(), Literals.뀻뀒(), Literals.끥())) +
                                Literals.뀻꿼();

                SubTit = Literals.끥();

                // Each filter below follows the same rule. It is applied only when given and when
                // its entity's Validar succeeds, so an unknown id is silently dropped rather than
                // yielding an empty result. A passing filter also adds the entity name and
                // Literals.뀻끅() to the subtitle.
                if(!string.IsNullOrEmpty(pszComp)) {
                    // The comprobante type arrives as text and is narrowed by NNInt16 before
                    // validation.
                    T.NUMERO_ = Comunes.FuncionesComunes.NNInt16(pszComp);
                    if(T.Validar()) {
                        strWhere = strWhere + Literals.뀻뀪() + T.NUMERO_.ToString() + Literals.끨();
                        SubTit = SubTit + T.NOMBRE_ + Literals.뀻끅();
                    }
                }

                if(!string.IsNullOrEmpty(pszLetra)) {
                    C.CODIGO_ = pszLetra;
                    if(C.Validar()) {
                        strWhere = strWhere + Literals.뀻끠() + C.CODIGO_ + Literals.뀻끯();
                        SubTit = SubTit + C.DESCRI_ + Literals.뀻끅();
                    }
                }

                if(nCuenta != -1) {
                    CTA.NUMINT_ = nCuenta;
                    if(CTA.Validar()) {
                        strWhere = strWhere + Literals.뀻뀆() + CTA.NUMINT_.ToString() + Literals.끨();
                        SubTit = SubTit + CTA.NOMBRE_ + Literals.뀻끅();
                    }
                }

                if(nCateg != -1) {
                    CAT.NUMERO_ = Comunes.FuncionesComunes.NNInt16(nCateg);
                    if(CAT.Validar()) {
                        strWhere = strWhere + Literals.뀻끊() + CAT.NUMERO_.ToString() + Literals.끨();
                        SubTit = SubTit + CAT.NOMBRE_ + Literals.뀻끅();
                    }
                }

                if(nLocalidad != -1) {
                    LOC.NUMERO_ = nLocalidad;
                    if(LOC.Validar()) {
                        strWhere = strWhere + Literals.뀻끛() + LOC.NUMERO_.ToString() + Literals.끨();
                        SubTit = SubTit + LOC.NOMBRE_ + Literals.뀻끅();
                    }
                }

                if(nDeposito != -1) {
                    D.NUMERO_ = Comunes.FuncionesComunes.NNInt16(nDeposito);
                    if(D.Validar()) {
                        strWhere = strWhere + Literals.뀻뀝() + D.NUMERO_.ToString() + Literals.끨();
                        SubTit = SubTit + D.NOMBRE_ + Literals.뀻끅();
                    }
                }   

                // The code filter skips validation. The number itself, not a looked-up name, goes
                // into the subtitle.
                if(nCodigo != -1) {
                    strWhere = strWhere + Literals.뀻뀿() + nCodigo.ToString() + Literals.끨();
                    SubTit = SubTit + Comunes.FuncionesComunes.Trim(Comunes.FuncionesComunes.NNString(nCodigo)) + Literals.뀻끅();
                }
        
                if(nSubRubr != -1) {
                    SR.NUMERO_ = Comunes.FuncionesComunes.NNInt16(nSubRubr);
                    if(SR.Validar()) {
                        strWhere = strWhere + Literals.뀻뀦() + SR.NUMERO_.ToString() + Literals.끨();
                        SubTit = SubTit + SR.NOMBRE_ + Literals.뀻끅();
                    }
                }

                // The WHERE fragment depends on the validated code. When it differs from
                // Literals.뀻끋(), the code is quoted; otherwise the article description is used
                // twice between the surrounding Literals pieces.
                if(!string.IsNullOrEmpty(pszArticulo)) {
                    AR.CODIGO_ = Comunes.FuncionesComunes.NNString(pszArticulo);
                    if(AR.Validar()) {
                        strWhere = strWhere + Literals.뀻뀯() + Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(AR.CODIGO_ != Literals.뀻끋(), Literals.뀻뀘() + AR.CODIGO_ + Literals.뀶(), Literals.뀻끃() + AR.DESCRI_ + Literals.뀻끐() + AR.DESCRI_ + Literals.뀻뀥())) + Literals.끨();
                        SubTit = SubTit + AR.DESCRI_ + Literals.뀻끅();
                    }
                }
        
                if(nActividad != -1) {
                    AC.NUMERO_ = Comunes.FuncionesComunes.NNInt16(nActividad);
                    if(AC.Validar()) {
                        strWhere = strWhere + Literals.뀻끉() + AC.NUMERO_.ToString() + Literals.끨();
                        SubTit = SubTit + AC.NOMBRE_ + Literals.뀻끅();
                    }
                }
                
                // The cost center number appears twice in the fragment, between Literals.뀻뀏() and
                // Literals.뀻끀().
                if(nCosto != -1) {
                    CC.NUMERO_ = Comunes.FuncionesComunes.NNInt16(nCosto);
                    if(CC.Validar()) {
                        strWhere = strWhere + Literals.뀻뀚() + CC.NUMERO_.ToString() + Literals.뀻뀏() + CC.NUMERO_.ToString() + Literals.뀻끀();
                        SubTit = SubTit + CC.NOMBRE_ + Literals.뀻끅();
                    }
                }

                // strDESDE and strHASTA already carry the Literals.뀶() wrapper added while reading
                // cp, so they go into the SQL and the subtitle as they are.
                if(!string.IsNullOrEmpty(strDESDE)) {
                    strWhere = strWhere + Literals.뀻꿽() + strDESDE + Literals.끨();
                    SubTit = SubTit + Literals.뀻끱() + strDESDE + Literals.뀻끖();
                }

                if(!string.IsNullOrEmpty(strHASTA)) {
                    strWhere = strWhere + Literals.뀻뀩() + strHASTA + Literals.끨();
                    SubTit = SubTit + Literals.뀻끍() + strHASTA + Literals.뀻끖();
                }

                if(nRubro != -1) {
                    RUB.NUMERO_ = Comunes.FuncionesComunes.NNInt16(nRubro);
                    if(RUB.Validar()) {
                        strWhere = strWhere + Literals.뀻끫() + RUB.NUMERO_.ToString() + Literals.끨();
                        SubTit = SubTit + RUB.NOMBRE_ + Literals.뀻끅();
                    }
                }
        
                if(nMarca != -1) {
                    MTA.NUMERO_ = nMarca;
                    if(MTA.Validar()) {
                        strWhere = strWhere + Literals.뀻뀵() + MTA.NUMERO_.ToString() + Literals.끨();
                        SubTit = SubTit + MTA.NOMBRE_ + Literals.뀻끅();
                    }
                }

                if(nModelo != -1) {
                    MOD.NUMERO_ = nModelo;
                    if(MOD.Validar()) {
                        strWhere = strWhere + Literals.뀻뀴() + MOD.NUMERO_.ToString() + Literals.끨();
                        SubTit = SubTit + MOD.NOMBRE_ + Literals.뀻끅();
                    }
                }

                if(nZona != -1) {
                    ZN.NUMERO_ = Comunes.FuncionesComunes.NNInt16(nZona);
                    if(ZN.Validar()) {
                        strWhere = strWhere + Literals.뀻뀋() + ZN.NUMERO_.ToString() + Literals.끨();
                        SubTit = SubTit + ZN.NOMBRE_ + Literals.뀻끅();
                    }
                }

                if(nTipoPr != -1) {
                    TP.NUMERO_ = Comunes.FuncionesComunes.NNInt16(nTipoPr);
                    if(TP.Validar()) {
                        strWhere = strWhere + Literals.뀻뀎() + TP.NUMERO_.ToString() + Literals.끨();
                        SubTit = SubTit + TP.NOMBRE_ + Literals.뀻끅();
                    }
                }

                if(nProvi != -1) {
                    PR.NUMERO_ = Comunes.FuncionesComunes.NNInt16(nProvi);
                    if(PR.Validar()) {
                        strWhere = strWhere + Literals.뀻꿶() + PR.NUMERO_.ToString() + Literals.끨();
                        SubTit = SubTit + PR.NOMBRE_ + Literals.뀻끅();
                    }
                }
        
                if(nTipMov != -1) {
                    TM.NUMERO_ = Comunes.FuncionesComunes.NNInt16(nTipMov);
                    if(TM.Validar()) {
                        strWhere = strWhere + Literals.뀻끘() + TM.NUMERO_.ToString() + Literals.끨();
                        SubTit = SubTit + TM.NOMBRE_ + Literals.뀻끅();
                    }
                }

                // The seller and the supervisor share the VENDEDORES object V. The supervisor
                // branch overwrites NUMERO_, which is safe only because each branch finishes with
                // V before the next starts.
                if(nVended != -1) {
                    V.NUMERO_ = Comunes.FuncionesComunes.NNInt16(nVended);
                    if(V.Validar()) {
                        strWhere = strWhere + Literals.뀻뀯() + Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(V.NUMERO_ != -1, Literals.뀻뀺() + V.NUMERO_.ToString(), Literals.끥())) + Literals.끨();
                        SubTit = SubTit + V.NOMBRE_ + Literals.뀻끅();
                    }
                }

                if(nVendedSup != -1) {
                    V.NUMERO_ = Comunes.FuncionesComunes.NNInt16(nVendedSup);
                    if(V.Validar()) {
                        strWhere = strWhere + Literals.뀻뀯() + Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(V.NUMERO_ != -1, Literals.뀻뀷() + V.NUMERO_.ToString(), Literals.끥())) + Literals.끨();
                        SubTit = SubTit + V.NOMBRE_ + Literals.뀻끅();
                    }
                }

                if(nUnidad != -1) {
                    UN.NUMERO_ = Comunes.FuncionesComunes.NNInt16(nUnidad);
                    if(UN.Validar()) {
                        strWhere = strWhere + Literals.뀻끑() + UN.NUMERO_.ToString() + Literals.끨();
                        SubTit = SubTit + UN.NOMBRE_ + Literals.뀻끅();
                    }
                }

                if(nCaja != -1) {
                    CAJA.NUMERO_ = Comunes.FuncionesComunes.NNInt16(nCaja);
                    if(CAJA.Validar()) {
                        strWhere = strWhere + Literals.뀻뀖() + CAJA.NUMERO_.ToString() + Literals.끨();
                        SubTit = SubTit + CAJA.NOMBRE_ + Literals.뀻끅();
                    }
                }

                // The cash movement adds its opening date and time to the subtitle rather than a
                // name.
                if(nMovCaja != -1) {
                    MCJ.NROMOV_ = nMovCaja;
                    if(MCJ.Validar()) {
                        strWhere = strWhere + Literals.뀻뀔() + MCJ.NROMOV_.ToString() + Literals.끨();
                        SubTit = SubTit + Literals.뀻끜() + Comunes.FuncionesComunes.NNString(MCJ.FECAPE_) + Literals.뀻끖() + Comunes.FuncionesComunes.NNString(MCJ.HORAPE_.ToString()) + Literals.뀻끅();
                    }
                }

                // The three row options share one group. Montaje starts it with its own fragment.
                // Each later option uses Literals.뀻끎() when it is first or Literals.뀻끦() when one
                // came before, and M_Where records that the group has started.
                if(rMontaje) {
                    strWhere = strWhere + Literals.뀻뀰();
                    SubTit = SubTit + Literals.뀻끴();
                    M_Where = true;
                }
		
                if(rItemsConstruccion) {
                    strWhere = strWhere + Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Where, Literals.뀻끦(), Literals.뀻끎())) + Literals.뀻뀸();
                    SubTit = SubTit + Literals.뀻끴();
                    M_Where = true;
                }

                if(rRenglonesConStock) {
                    strWhere = strWhere + Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Where, Literals.뀻끦(), Literals.뀻끎())) + Literals.뀻끩();
                    SubTit = SubTit + Literals.뀻뀫();
                    M_Where = true;
                }
        
                // The group is closed once with Literals.뀻끂(), and only when at least one of the
                // three options opened it.
                if(M_Where) {
                    strWhere = strWhere + Literals.뀻끂();
                }

                // A detailed view applies only together with montaje and only when exactly one of
                // the two detail options is set; both set adds neither fragment.
                if(rCuentaDetallada && rMontaje && !rConstruccionDetallada) {
                    strWhere = strWhere + Literals.뀻끏();
                    SubTit = SubTit + Literals.뀻끤();
                }

                if(rConstruccionDetallada && rMontaje && !rCuentaDetallada) {
                    strWhere = strWhere + Literals.뀻뀃();
                    SubTit = SubTit + Literals.뀻뀄();
                }

                // The user filter changes only the WHERE text and adds nothing to the subtitle.
                if(nUserId != -1) {
                    strWhere = strWhere + Literals.뀻뀕() + nUserId.ToString() + Literals.뀻뀁();
                }

                if(rSinIva)
                    strWhere = strWhere + Literals.뀻꿷();

                // The totals part starts from Literals.끒() and adds each flag's fragment in this
                // fixed order.
                strTotal = strTotal + 
                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_IncluirCompras, Literals.뀻뀡(), Literals.끥())) + 
                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Detallado, Literals.뀻뀠(), Literals.끥())) +
                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_ComprasDescuentan, Literals.뀻뀊(), Literals.끥())) +
                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_ListaPrecios, Literals.뀻뀇(), Literals.끥())) +
                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Paginado, Literals.뀻뀹(), Literals.끥())) +
                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Facturado, Literals.뀻뀅(), Literals.끥()));

                // The final text joins select, WHERE, detail, totals and alias with fixed Literals
                // pieces. Every fragment chosen above must fit this skeleton.
                string strQ = strTipMovFac + Literals.끨() + strWhere + Literals.뀻뀢() + strDetalle + Literals.뀻끲();
                strQ = strQ + strTotal + Literals.뀻뀗();
                strQ = strQ + TotalAlias;

                // Dropping the last character removes the end of the Literals.뀻끅() mark left after
                // the last subtitle entry.
                if(!string.IsNullOrEmpty(SubTit))
                    SubTit = Comunes.FuncionesComunes.Left(SubTit, Comunes.FuncionesComunes.Len(SubTit) - 1);

                return EN.Query(strQ);
            }
            catch(System.Exception Ex) {
                throw new System.Exception(Literals.뀻뀮(), Ex);
            }
        }

        /// <summary>
        /// Convenience overload that discards the title.
        /// </summary>
        public System.Data.DataTable ConsultarDetalleEstadisticasMov(System.Collections.Generic.Dictionary<string, object> cp, string id, string nom, string strWhere, int mes, int año)
        {
            string strTitulo = Literals.끥();
            return ConsultarDetalleEstadisticasMov(cp, id, nom, strWhere, mes, año, ref strTitulo);
        }

        /// <summary>
        /// Passes año as 0. The month then does not reach the WHERE filter, which needs both values
        /// nonzero, but it still appears in the title, whose date part is left out only when both
        /// are zero.
        /// </summary>
        public System.Data.DataTable ConsultarDetalleEstadisticasMov(System.Collections.Generic.Dictionary<string, object> cp, string id, string nom, string strWhere, int mes)
        {
            string strTitulo = Literals.끥();
            return ConsultarDetalleEstadisticasMov(cp, id, nom, strWhere, mes, 0, ref strTitulo);
        }

        /// <summary>
        /// Passes month and year as 0, so no period filter is added and the title has no date part.
        /// </summary>
        public System.Data.DataTable ConsultarDetalleEstadisticasMov(System.Collections.Generic.Dictionary<string, object> cp, string id, string nom, string strWhere)
        {
            string strTitulo = Literals.끥();
            return ConsultarDetalleEstadisticasMov(cp, id, nom, strWhere, 0, 0, ref strTitulo);
        }

        /// <summary>
        /// Builds the detail query for one selected item of a statistics result. It reads the same
        /// flags as ConsultarEstadisticasMov plus origin and mode. It then builds a select list
        /// from fragments joined with psTotVta and a field list from fragments joined with id. It
        /// appends an optional month and year filter to the given strWhere, and fills Titulo from
        /// id and nom. Every failure is rethrown with Literals.뀻끈() and the original as inner
        /// exception.
        /// </summary>
        public System.Data.DataTable ConsultarDetalleEstadisticasMov(System.Collections.Generic.Dictionary<string, object> cp, string id, string nom, string strWhere, int mes, int año, ref string Titulo)
        {
            bool M_Estadistica = false;
            bool M_TipMovFac = false;
            bool M_Remitos = false;
            bool M_PorLote = false;
            bool M_Decompuesto = false;
            bool M_Unidades = false;
            bool M_Paginado = false;
            bool M_Vendedor = false;
            bool M_Tasa = false;
            bool M_IncluirCompras = false;
            bool M_SinIVA = false;
            bool M_Cuentas = false;
            bool M_ComprasDescuentan = false;
            bool M_ImpIntEnV = false;
            bool M_Agrupado = false;
            bool M_ListaPrecios = false;
            bool M_Detallado = false;
            bool M_SoloVendedor = false;
            bool M_Facturado = false;
            bool M_EnRegistro = false;
            string strORIGEN = Literals.끥();
            string strModo = Literals.끥();

            try {
                foreach(string cadena in cp.Keys) {
                    if(cadena == Literals.끫())
                        M_Estadistica = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀵())
                        M_TipMovFac = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀴())
                        M_Remitos = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀋())
                        M_PorLote = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀎())
                        M_Decompuesto = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.꿶())
                        M_Unidades = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.끘())
                        M_Paginado = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀺())
                        M_Vendedor = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀷())
                        M_Tasa = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.끑())
                        M_IncluirCompras = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀖())
                        M_SinIVA = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀔())
                        M_Cuentas = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.끜())
                        M_ComprasDescuentan = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀰())
                        M_ImpIntEnV = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.끴())
                        M_Agrupado = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.끦())
                        M_ListaPrecios = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.끎())
                        M_Detallado = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀸())
                        M_SoloVendedor = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.끩())
                        M_Facturado = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.뀫())
                        M_EnRegistro = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                    else if(cadena == Literals.끔())
                        strORIGEN = cp[cadena] == null ? null : Comunes.FuncionesComunes.NNString(cp[cadena]);
                    else if(cadena == Literals.끢())
                        strModo = cp[cadena] == null ? null : Comunes.FuncionesComunes.NNString(cp[cadena]);
                }
            
                // psTotVta starts at Literals.뀻뀈(). The two mode values Literals.뀻뀍() and
                // Literals.뀻꿻() each replace it; any other mode keeps the starting value.
                string psTotVta = Literals.뀻뀈();
                if(strModo == Literals.뀻뀍()) {
                    psTotVta = Literals.뀻끝();
                }

                if(strModo == Literals.뀻꿻()) {
                    psTotVta = Literals.뀻끳();
                }

                // Each flag adds a fragment followed by psTotVta. Some flags use Literals.뀻뀑() and
                // others Literals.뀻끭(), so the two groups differ only in that leading piece.
                string psSelect = Literals.뀻끟() +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Estadistica, Literals.뀻뀑() + psTotVta, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Unidades, Literals.뀻끭() + psTotVta, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Tasa, Literals.뀻끭() + psTotVta, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_ImpIntEnV, Literals.뀻끭() + psTotVta, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Cuentas, Literals.뀻끭() + psTotVta, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Agrupado, Literals.뀻끭() + psTotVta, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_SoloVendedor, Literals.뀻끭() + psTotVta, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_TipMovFac, Literals.뀻끭() + psTotVta, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Remitos, Literals.뀻끭() + psTotVta, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Vendedor, Literals.뀻끭() + psTotVta, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_SinIVA, Literals.뀻끭() + psTotVta, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_EnRegistro, Literals.뀻끭() + psTotVta, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_IncluirCompras, Literals.뀻뀑() + psTotVta, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Detallado, Literals.뀻뀑() + psTotVta, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_ComprasDescuentan, Literals.뀻끭() + psTotVta, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_ListaPrecios, Literals.뀻뀑() + psTotVta, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Paginado, Literals.뀻뀑() + psTotVta, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Facturado, Literals.뀻뀑() + psTotVta, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_PorLote, Literals.뀻뀑() + psTotVta, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Decompuesto, Literals.뀻뀑() + psTotVta, Literals.끥()));

                // The field list adds one fragment plus id for each active flag. Two of the flags
                // close their piece with Literals.뀶(), so id must fit inside the quoting those
                // fragments open.
                string psCampos = Literals.끨() + Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Estadistica, Literals.뀻뀛() + id, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Unidades, Literals.뀻꿺() + id, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Tasa, Literals.뀻뀳() + id, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_ImpIntEnV, Literals.뀻끇() + id, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Cuentas, Literals.뀻끡() + id, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Agrupado, Literals.뀻뀀() + id, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_SoloVendedor, Literals.뀻끔() + id, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_TipMovFac, Literals.뀻끢() + id, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_IncluirCompras, Literals.뀻뀼() + id, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Detallado, Literals.뀻뀱() + id, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_ComprasDescuentan, Literals.뀻뀬() + id + Literals.뀶(), Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_ListaPrecios, Literals.뀻뀶() + id, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Facturado, Literals.뀻끰() + id, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Remitos, Literals.뀻뀽() + id, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Vendedor, Literals.뀻끬() + id + Literals.뀶(), Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Paginado, Literals.뀻끚() + id, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_SinIVA, Literals.뀻끒() + id, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_EnRegistro, Literals.뀻끪() + id, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_PorLote, Literals.뀻뀐() + id, Literals.끥())) +
                            Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(M_Decompuesto, Literals.뀻끕() + id, Literals.끥()));

                // The period filter applies only for the Literals.뀻끵() origin and only when both
                // month and year are nonzero. For example, month 3 and year 2 add Literals.뀻끗(),
                // 2, Literals.뀻끨() and 3.
                if(strORIGEN == Literals.뀻끵()) {
                    if(mes != 0 && año != 0) {
                        strWhere = strWhere + Literals.뀻끗() + año.ToString() + Literals.뀻끨() + mes.ToString();
                    }
                }
                
                psSelect = psSelect + Literals.뀻끓() + psCampos + Literals.뀻뀓() + strWhere + Literals.뀻끁();
                // The title ends with the month and year unless both are zero.
                Titulo = Literals.뀻뀞() + id + Literals.뀻뀉() + nom + Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(mes == 0 && año == 0, Literals.끥(), Literals.뀻꿾() + mes.ToString() + Literals.뀻뀜() + año.ToString()));
                
                return EN.Query(psSelect);
            }
            catch (System.Exception ex) {
                throw new System.Exception(Literals.뀻끈(), ex);
            }
        }

        /// <summary>
        /// Lists consigned sales. Without the Literals.뀻끧() key, the WHERE text is built from the
        /// dictionary and run with the Literals.끮끌() base query. With that key present, every other
        /// key is ignored and a fixed WHERE with the Literals.끮뀒() base is used. In both cases the
        /// whole dictionary is imported as parameters.
        /// </summary>
        public System.Data.DataTable ConsultarVentasConsignadas(System.Collections.Generic.Dictionary<string, object> cp)
        {
            string strWhere = Literals.끥();
            string strQ;
            if(!cp.ContainsKey(Literals.뀻끧())) {
                foreach(string cadena in cp.Keys) {
                    if(cadena == Literals.뀻끙()) {
                        // The key name itself is appended after the fragment. Since cp is later
                        // imported as parameters, these keys serve as parameter names inside the
                        // SQL text.
                        strWhere = strWhere + Literals.끮뀧() + cadena;
                    }
                    else if(cadena == Literals.뀻뀙()) {
                        strWhere = strWhere + Literals.끮뀾() + cadena;
                    }
                    else if(cadena == Literals.끮꿹()) {
                        // Values are taken one at a time by ExtractValor until the text is used
                        // up. Each has its single quotes doubled so it fits inside a quoted
                        // literal. The last three characters are cut before Literals.끮뀂() closes
                        // the list.
                        string strCond = cp[cadena].ToString();
                        if(!string.IsNullOrEmpty(strCond)) {
                            strWhere += Literals.끮뀨();
                            while(!string.IsNullOrEmpty(strCond)) {
                                strWhere = strWhere + Literals.끮끥() + Comunes.FuncionesComunes.ExtractValor(ref strCond).Replace("'", "''") + Literals.끮뀭();
                            }
                            strWhere = Comunes.FuncionesComunes.Left(strWhere, Comunes.FuncionesComunes.Len(strWhere) - 3) + Literals.끮뀂();
                        }
                    }
                    else if(cadena == Literals.끮뀻()) {
                        strWhere = strWhere + Literals.끮뀌() + cadena;
                    }
                    else if(cadena == Literals.끮끮()) {
                        // The value is split on commas, and blank items are skipped. For example,
                        // "A, ,B" gives two items passed through SQLTexto and joined by
                        // Literals.뀦(). The last separator is removed before the Literals.끮끣() and
                        // Literals.뀻끂() wrapper is added. If every item is blank, only
                        // Literals.끮뀣() is appended.
                        string[] c = cp[cadena].ToString().Split(',');
                        string xc = Literals.끥();
                        foreach(string c1 in c)
                        {
                            if(!string.IsNullOrEmpty(c1.Trim()))
                            {
                                xc = xc + Comunes.FuncionesComunes.SQLTexto(c1) + Literals.뀦();
                            }
                        }
                        if(!string.IsNullOrEmpty(xc)) {
                            xc = Literals.끮끣() + xc.Remove(xc.LastIndexOf(Literals.뀦())) + Literals.뀻끂();
                        }
                        strWhere = strWhere + Literals.끮뀣() + xc;
                    }
                    else if(cadena == Literals.끮뀟()) {
                        // Each extracted value becomes an integer formatted with Literals.끮뀤() and
                        // followed by Literals.끮끄(). The last two characters are cut before
                        // Literals.뀻끂() closes the list.
                        string cadenas = cp[cadena].ToString().Trim();
                        string strxximprimir;
                        if(!string.IsNullOrEmpty(cadenas)) {
                            strxximprimir = Literals.끥();
                            strxximprimir = strxximprimir + Literals.끮끆();
                            while(!string.IsNullOrEmpty(cadenas)) {
                                strxximprimir = strxximprimir + Comunes.FuncionesComunes.NNInt32(Comunes.FuncionesComunes.ExtractValor(ref cadenas)).ToString(Literals.끮뀤()) + Literals.끮끄();
                            }
                            strWhere = strWhere + Comunes.FuncionesComunes.Left(strxximprimir, Comunes.FuncionesComunes.Len(strxximprimir) - 2) + Literals.뀻끂();
                        }
                    }
                    else if(cadena == Literals.끮꿿()) {
                        // Same as the previous list, but the integers use their default ToString
                        // format.
                        string cadenax = cp[cadena].ToString().Trim();
                        if(!string.IsNullOrEmpty(cadenax)) {
                            string strNCTA = Literals.끥();
                            strNCTA = strNCTA + Literals.끮끞();
                            while(!string.IsNullOrEmpty(cadenax)) {
                                strNCTA = strNCTA + Comunes.FuncionesComunes.NNInt32(Comunes.FuncionesComunes.ExtractValor(ref cadenax)).ToString() + Literals.끮끄();
                            }
                            strWhere = strWhere + Comunes.FuncionesComunes.Left(strNCTA, Comunes.FuncionesComunes.Len(strNCTA) - 2) + Literals.뀻끂();
                        }
                    }
                }
                strQ = Literals.끮끌() + strWhere + Literals.끮꿸();
            }
            else {
                strWhere = strWhere + Literals.끮뀲();
                strQ = Literals.끮뀒() + strWhere + Literals.끮꿸();
            }
            
            // Imports every cp entry, including those only used to build text, so the parameters
            // match whichever branch built the query.
            EN.DB.ImportParameters(cp);
            return EN.Query(strQ);
        }
        
        /// <summary>
        /// Lists non-consigned sales. The WHERE text comes from the dictionary much as in
        /// ConsultarVentasConsignadas, but the Literals.뀻끧() key here adds its own filter and an
        /// ordering instead of replacing everything. agrupado chooses between a grouped query and a
        /// detailed one that uses that ordering.
        /// </summary>
        public System.Data.DataTable ConsultarVentasNOConsignadas(System.Collections.Generic.Dictionary<string, object> cp, bool agrupado = false)
        {
            string strWhere = Literals.끥();
            string strOrden = Literals.끥();
            foreach(string cadena in cp.Keys) {
                if(cadena == Literals.뀻끙()) {
                    // These two range filters are skipped when the Literals.뀻끧() key is present,
                    // which gives that key priority over them.
                    if(!cp.ContainsKey(Literals.뀻끧()))
                        strWhere = strWhere + Literals.끮뀧() + cadena;
                }
                else if(cadena == Literals.뀻뀙()) {
                    if(!cp.ContainsKey(Literals.뀻끧()))
                        strWhere = strWhere + Literals.끮뀾() + cadena;
                }
                else if(cadena == Literals.끮꿹()) {
                    string strCond = cp[cadena].ToString();
                    if(!string.IsNullOrEmpty(strCond)) {
                        strWhere += Literals.끮뀨();
                        while(!string.IsNullOrEmpty(strCond)) {
                            // Same quote-doubled list as in ConsultarVentasConsignadas, but each
                            // value is opened with Literals.끮끠() instead of Literals.끮끥().
                            strWhere = strWhere + Literals.끮끠() + Comunes.FuncionesComunes.ExtractValor(ref strCond).Replace("'", "''") + Literals.끮뀭();
                        }
                        strWhere = Comunes.FuncionesComunes.Left(strWhere, Comunes.FuncionesComunes.Len(strWhere) - 3) + Literals.끮뀂();
                    }
                }
                else if(cadena == Literals.끮뀻()) {
                    strWhere = strWhere + Literals.끮뀌() + cadena;
                }
                else if(cadena == Literals.뀻끧()) {
                    // Besides filtering, this key sets strOrden, which only the non-grouped query
                    // uses.
                    strWhere = strWhere + Literals.끮끯() + cadena;
                    strOrden = Literals.끮뀆();
                }
                else if(cadena == Literals.끮꿿()) {
                    strWhere = strWhere + Literals.끮끊() + cadena;
                }
                else if(cadena == Literals.끮꿼()) {
                    // The value is compared as text with Literals.끮끛(). Any other value, including
                    // a missing one, takes the second fragment.
                    if(Comunes.FuncionesComunes.NNString(cp[cadena]) == Literals.끮끛()) {    
                        strWhere = strWhere + Literals.끮뀝();
                    }
                    else {
                        strWhere = strWhere + Literals.끮뀿();
                    }
                }
                else if(cadena == Literals.끮뀪()) {
                    // Days are separated by Literals.뀦() and trimmed. The loop stops at the first
                    // empty extraction, and each day has its quotes doubled before it is wrapped.
                    string xstrDias = Comunes.FuncionesComunes.NNString(cp[cadena]).Trim();
                    string dia = Comunes.FuncionesComunes.ExtractValor(ref xstrDias, Literals.뀦()).Trim();
                    while(!string.IsNullOrEmpty(dia)) {
                        strWhere = strWhere + Literals.끮뀦() + dia.Replace("'", "''") + Literals.뀻끯();
                        dia = Comunes.FuncionesComunes.ExtractValor(ref xstrDias, Literals.뀦()).Trim();
                    }
                }
                else if(cadena == Literals.끮끅()) {
                    string xstrDia = Comunes.FuncionesComunes.NNString(cp[cadena]).Trim();
                    string dia = Comunes.FuncionesComunes.ExtractValor(ref xstrDia, Literals.뀦()).Trim();
                    while(!string.IsNullOrEmpty(dia)) {
                        strWhere = strWhere + Literals.끮뀯() + dia.Replace("'", "''") + Literals.뀻끯();
                        dia = Comunes.FuncionesComunes.ExtractValor(ref xstrDia, Literals.뀦()).Trim();    
                    }
                }
            }
            
            // prFAC stays Literals.끒() when Literals.뀻끧() is present and becomes Literals.끮끋()
            // otherwise. It always precedes the WHERE text.
            string prFAC = Literals.끒();
            if(!cp.ContainsKey(Literals.뀻끧())) {
                prFAC = Literals.끮끋();
            }

            string strQ;
            if(agrupado) {
                strQ = Literals.끮뀘() + prFAC + strWhere + Literals.끮끃();
            }
            else {
                strQ = Literals.끮끐() + strOrden + Literals.끮뀥() + prFAC + strWhere + Literals.끮끉();
            }
            
            EN.DB.ImportParameters(cp);
            return EN.Query(strQ);
        }

        /// <summary>
        /// Lists sales to be settled. Four keys append fragments followed by their own names as
        /// parameter names. The Literals.뀻끧() key is wrapped between Literals.끮뀏() and
        /// Literals.끮끀(). As in the other listings, prFAC changes when that key is missing.
        /// </summary>
        public System.Data.DataTable ConsultarVentasALiquidar(System.Collections.Generic.Dictionary<string, object> cp)
        {
            string strWhere = Literals.끥();
            foreach(string cadena in cp.Keys) {
                if(cadena == Literals.뀻끙())
                    strWhere = strWhere + Literals.끮뀧() + cadena;
                else if(cadena == Literals.뀻뀙())
                    strWhere = strWhere + Literals.끮뀾() + cadena;
                else if(cadena == Literals.끮꿿())
                    strWhere = strWhere + Literals.끮뀚() + cadena;
                else if(cadena == Literals.끮뀻())
                    strWhere = strWhere + Literals.끮뀌() + cadena;
                else if(cadena == Literals.뀻끧())
                    strWhere = strWhere + Literals.끮뀏() + cadena + Literals.끮끀();
            }
            
            string prFAC = Literals.끒();
            if(!cp.ContainsKey(Literals.뀻끧())) {
                prFAC = Literals.끮꿽();
            }

            string strQ = Literals.끮끱() + prFAC + strWhere + Literals.끮꿸();
            
            EN.DB.ImportParameters(cp);
            return EN.Query(strQ);
        }

        /// <summary>
        /// Lists negotiations filtered by contract, parado, date range and confirmation state. A
        /// filter fragment is added only for values that were given. All four parameters are always
        /// bound, so the query text must name only those whose fragment is present.
        /// </summary>
        public System.Data.DataTable ConsultarNegociaciones(System.Collections.Generic.Dictionary<string, object> cp)
        {
            System.Data.DataTable dtDatos = new System.Data.DataTable();
            string strWhere = Literals.끥();
            string pszCont = Literals.끥();

            int nParado = 0;
            string psFecDesde = Literals.끥();
            string psFecHasta = Literals.끥();
            bool psSinConfirmar = false;
            bool psConfirmados = false;

            foreach(string cadena in cp.Keys) {
                if(cadena == Literals.끮끖()) {
                    pszCont = Comunes.FuncionesComunes.NNString(cp[cadena]);
                }
                else if(cadena == Literals.끮뀩()) {
                    nParado = Comunes.FuncionesComunes.NNInt32(cp[cadena]);
                }
                else if(cadena == Literals.끮끍()) {
                    // Only the date part is kept, formatted with Literals.끰(), and the result is
                    // bound as a string, not as a date.
                    System.DateTime dFecha = Comunes.FuncionesComunes.NNDateTime(cp[cadena]);
                    dFecha = dFecha.Date;
                    psFecDesde = dFecha.ToString(Literals.끰());
                }
                else if(cadena == Literals.끮끫()) {
                    System.DateTime dFecha = Comunes.FuncionesComunes.NNDateTime(cp[cadena]);
                    dFecha = dFecha.Date;
                    psFecHasta = dFecha.ToString(Literals.끰());
                }
                else if(cadena == Literals.끮뀵()) {
                    psSinConfirmar = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                }
                else if(cadena == Literals.끮뀴()) {
                    psConfirmados = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
                }
            }

            try {
                var strQ = Literals.끮뀋();

                // The base condition Literals.끮뀎() comes first. Because strWhere is still empty at
                // that point, it stands alone before the optional fragments.
                strWhere = Literals.끮뀎() + strWhere;
                strWhere = strWhere +
                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(!string.IsNullOrEmpty(pszCont), Literals.끮꿶(), Literals.끥())) +
                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(nParado != 0, Literals.끮끘(), Literals.끥())) +
                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(!string.IsNullOrEmpty(psFecDesde), Literals.끮뀺(), Literals.끥())) +
                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(!string.IsNullOrEmpty(psFecHasta), Literals.끮뀷(), Literals.끥())) +
                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(psSinConfirmar && !psConfirmados, Literals.끮끑(), Literals.끥())) + 
                Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(!psSinConfirmar & psConfirmados, Literals.끮뀖(), Literals.끥()));
    
                // Clearing first drops any parameters left by earlier calls on the shared EN.DB,
                // so only these four reach the query.
                EN.DB.ClearAllParameters();
                EN.DB.AddParameter<string>(Literals.끮뀔(), pszCont);
                EN.DB.AddParameter<int>(Literals.끮끜(), nParado);
                EN.DB.AddParameter<string>(Literals.끮뀰(), psFecDesde);
                EN.DB.AddParameter<string>(Literals.끮끴(), psFecHasta);
                dtDatos = EN.Query(strQ + strWhere + Literals.끮끦());
            }
            catch(System.Exception ex) {    
                throw new System.Exception(Literals.끮끎(), ex);
            }

            return dtDatos;
        }
        
        /// <summary>
        /// Returns the two IIBB totals for a date range through ref parameters. Both start at zero
        /// and are set only when the query returns exactly one row; a null table, no rows or
        /// several rows leave them at zero.
        /// </summary>
        public void ConsultarPerIIBB(System.DateTime desde, System.DateTime hasta, ref decimal PerIIBB, ref decimal NetIIBB)
        {
            string strQ = Literals.끮뀸();

            EN.DB.ClearAllParameters();
            EN.DB.AddParameter<System.DateTime>(Literals.끮끩(), desde);
            EN.DB.AddParameter<System.DateTime>(Literals.끮뀫(), hasta);
            
            var dt = EN.Query(strQ);

            PerIIBB = 0;
            NetIIBB = 0;
            if(dt != null) {
                if(dt.Rows.Count == 1) {
                    // Math.Round with two decimals rounds halves to the even digit, so 2.345
                    // becomes 2.34 and 2.355 becomes 2.36.
                    PerIIBB = Math.Round(Comunes.FuncionesComunes.NNDecimal(dt.Rows[0][Literals.끮끂()]), 2);
                    NetIIBB = Math.Round(Comunes.FuncionesComunes.NNDecimal(dt.Rows[0][Literals.끮끏()]), 2);
                }
            }
        }
        
        /// <summary>
        /// Dates are always bound. tipo 0 means no type filter, so both the Literals.끮뀕() fragment
        /// and its parameter are added only for other values. SinLiq appends one more fixed clause.
        /// Unlike ConsultarPerIIBB, this method does not clear earlier parameters.
        /// </summary>
        public System.Data.DataTable ObtenerPercepciones(System.DateTime desde, System.DateTime hasta, int tipo = 0, bool SinLiq = false)
        {
            EN.DB.AddParameter<System.DateTime>(Literals.끮끤(), desde);
            EN.DB.AddParameter<System.DateTime>(Literals.끮뀃(), hasta);
            string strQ = Literals.끮뀄();
            if(tipo != 0) {
                strQ = strQ + Literals.끮뀕();
                EN.DB.AddParameter<int>(Literals.끮뀁(), tipo);
            }
            if(SinLiq)
                strQ = strQ + Literals.끮꿷();

            return EN.Query(strQ);
        }

        /// <summary>
        /// Looks up the id for a CUIT and account type. A null CUIT is replaced by the Literals.끥()
        /// value before quotes are doubled. Any exception yields 0, the same value a query
        /// returning 0 gives.
        /// </summary>
        public int ObtenerIDforCUIT(string pszCuit, int tipoCta)
        {
            try {
                string strQ = Literals.끮뀡() + (pszCuit ?? Literals.끥()).Replace("'", "''") + Literals.끮뀠() + tipoCta.ToString();
                return EN.GetNumber(strQ);
            }
            catch(Exception) {
                return 0;
            }
        }

        public System.Data.DataTable ObtenerMotivos()
        {
            try {
                // The filter compares a column with the constant 1, and ordering is done by the
                // database. The compiled bindings must be imported before the SQL runs, because
                // the constant is sent as a parameter.
                var q = new SqlKata.Query(Literals.끮뀊()).Where(Literals.끮뀇(), 1).OrderBy(Literals.끮뀹());
                SqlKata.SqlResult compiled = compiler.Compile(q);
                var strQ = compiled.Sql;
                EN.DB.ImportParameters(compiled.NamedBindings);
                
                return EN.Query(strQ);
            }
            catch(Exception) {
                // Any failure yields null rather than an exception, so callers must check for
                // null.
                return null;
            }
        }

        /// <summary>
        /// Created lazily with the current EN. SetMotivo, EsConDNI, GenCodigo and GrabarNuevaVisita
        /// all use this one instance.
        /// </summary>
        public global::MOTIVOS_VISITAS Motivo_Visita { 
            get {
                if(mv_ == null)
                    mv_ = new global::MOTIVOS_VISITAS(EN);
    
                return mv_;
            }
        }

        /// <summary>
        /// Resetting Turnos_ keeps turns loaded for another motive from being attached to the next
        /// visit, so GetTurnos must run after SetMotivo, not before. The result of Validar is
        /// ignored, so an unknown number still stays in NUMERO_.
        /// </summary>
        public void SetMotivo(int nro)
        {
            Turnos_ = null;

            Motivo_Visita.NUMERO_ = nro;
            Motivo_Visita.Validar();
        }

        /// <summary>
        /// True when the motive's COMPOR_ text contains the Literals.끮뀅() mark. GrabarNuevaVisita
        /// writes per-turn visits only for such motives.
        /// </summary>
        public bool EsConDNI()
        {
            return Motivo_Visita.COMPOR_.Contains(Literals.끮뀅());
        }

        /// <summary>
        /// Makes the visit code from the motive letters and a number. The number is the query
        /// result over today's records for this motive, by server date, plus one. Any failure is
        /// replaced by the Literals.끮뀍() exception, which GrabarNuevaVisita catches and then rolls
        /// back.
        /// </summary>
        private string GenCodigo()
        {
            try {
                var q = new SqlKata.Query(Literals.끮뀢())
                    .SelectRaw(Literals.끮끲())
                    .Where(Literals.끮뀗(), EN.FechaServer())
                    .Where(Literals.끮뀮(), Motivo_Visita.NUMERO_);

                SqlKata.SqlResult compiled = compiler.Compile(q);
                EN.DB.ImportParameters(compiled.NamedBindings);

                // For example, a result of 4 gives 5, formatted with Literals.끮뀈() and placed
                // after the trimmed LETRAS_.
                int nrov = EN.GetNumber(compiled.Sql) + 1;
                return Motivo_Visita.LETRAS_.Trim() + nrov.ToString(Literals.끮뀈());
            }
            catch(Exception) {
                throw new System.Exception(Literals.끮뀍());
            }
        }

        /// <summary>
        /// Set to the visit id written last by a successful GrabarNuevaVisita. A failed call leaves
        /// the previous value in place.
        /// </summary>
        public int pUltimaVisita {get; set;}
        public int pIDTurno {get; set;}
        public int pNroBox {get; set;}
        /// <summary>
        /// Writes a new visit and its first movement in one transaction. When the motive uses DNI
        /// and GetTurnos found turns, each turn gets its own visit, movement and turn link, all
        /// sharing one code. Otherwise a single visit and movement are written. Errors roll back,
        /// are logged with WriteLog and return false.
        /// </summary>
        public bool GrabarNuevaVisita(EEstados_Visitas nroEstadoInicial  = EEstados_Visitas.INICIAL_POR_TOTEM, int nroZona = 1)
        {
            try {    
                EN.InicioTransaccion();

                var vis = new global::VISITAS(EN);
    
                vis.MOTIVO_ = Motivo_Visita.NUMERO_;
                // The code is generated once before the loop, so every visit written for several
                // turns gets the same code.
                vis.CODIGO_ = GenCodigo();

                var vis_mov = new global::VISITAS_MOV(EN);
                vis_mov.FECHA_ = EN.FechaServer(); 
                vis_mov.HORA_ = EN.HoraServer();
                vis_mov.ESTADO_ = (int)nroEstadoInicial;
                vis_mov.ZONATV_ = nroZona;
                vis_mov.USUARI_ = EN.Usuario.NUMERO_;
                // The first movement always carries box 1, whatever box later state changes use.
                vis_mov.NROBOX_ = 1;

                // Turns only matter for DNI motives. For other motives, loaded turns are ignored
                // and the single-visit branch runs.
                if(EsConDNI() && Turnos_ != null && Turnos_.Rows.Count > 0) // si se confirmaron turnos
                {
                    foreach(System.Data.DataRow item in Turnos_.Rows)
                    {
                        // The same VISITAS and VISITAS_MOV objects are reused in every pass. Only
                        // their ids and the movement's VISITA_ change, so all other fields are
                        // shared by every pair written.
                        vis.NUMINT_ = EN.Gen_ID(Literals.끮끝(), 1);
                        vis.Agregar();
                        vis_mov.VISITA_ = vis.NUMINT_;
                        vis_mov.NUMINT_ = EN.Gen_ID(Literals.끮꿻(), 1);
                        vis_mov.Agregar();

                        var vxt = new global::VISITA_X_TURNOS(EN);
                        // The link row takes the movement's id, as in CambiarEstadoVisita, and the
                        // turn id from the Literals.끮끳() column of the turn row.
                        vxt.VISITA_ = vis_mov.NUMINT_;
                        vxt.TURNO_ = Comunes.FuncionesComunes.NNInt32(item[Literals.끮끳()]);
                        vxt.Agregar();
                    }
                }
                else
                {
                    vis.NUMINT_ = EN.Gen_ID(Literals.끮끝(), 1);
                    vis.Agregar();
                    vis_mov.VISITA_ = vis.NUMINT_;
                    vis_mov.NUMINT_ = EN.Gen_ID(Literals.끮꿻(), 1);
                    vis_mov.Agregar();
                }

                EN.FinTransaccion();
                // Set only after the commit. With several turns, it holds the last visit written.
                pUltimaVisita = vis.NUMINT_;

                return true;
            }
            catch(Exception ex) {
                EN.RollbackTransaccion();
                Comunes.FuncionesComunes.WriteLog(ex, Literals.끮끟());
                return false;
            }
        }

        /// <summary>
        /// Adds a state movement to an existing visit in one transaction. It refuses a state the
        /// visit already has. It can link a turn and, when a room is given, update that turn's
        /// record. It also writes an audit log entry. Any error rolls back, is logged and returns
        /// false.
        /// </summary>
        public bool CambiarEstadoVisita(int idVisita, int nrobox, int nroZona, EEstados_Visitas NuevoEstado = EEstados_Visitas.LLAMADO_POR_SECRETARIA, int idTurno = 0, int nroConsultorio = 0)
        {
            bool bOk = false;
            try {    
                EN.InicioTransaccion();

                // The count runs inside the open transaction, filtered by visit and new state. Any
                // existing movement in that state makes the call fail, so each state can be
                // entered once per visit.
                if(ContarVisitas(0,(int)NuevoEstado,idVisita) > 0)
                    throw new System.Exception(Literals.끮뀑());

                var vis_mov = new global::VISITAS_MOV(EN);
                vis_mov.VISITA_ = idVisita; 
                vis_mov.FECHA_ = EN.FechaServer();
                vis_mov.HORA_ = EN.HoraServer();
                vis_mov.ESTADO_ = (int)NuevoEstado;
                vis_mov.ZONATV_ = nroZona;
                vis_mov.USUARI_ = EN.Usuario.NUMERO_;
                vis_mov.NROBOX_ = nrobox;
                vis_mov.NUMINT_ = EN.Gen_ID(Literals.끮꿻(), 1);
                
                // Agregar returning false is turned into an exception so that the catch rolls back
                // the whole change.
                if(!vis_mov.Agregar()) 
                    throw new System.Exception(Literals.끮끭());

                if(idTurno != 0) {
                    var vxt = new global::VISITA_X_TURNOS(EN);
                    vxt.VISITA_ = vis_mov.NUMINT_;
                    vxt.TURNO_ = idTurno;
                    if(!vxt.Agregar()) 
                        throw new System.Exception(Literals.끮뀛());

                    // The room update targets the turn by its id through the Literals.뀿() column.
                    // It runs through SqlKata's update form, so its bindings are imported before
                    // Execute.
                    if(nroConsultorio > 0) {
                        var qT = new SqlKata.Query(Literals.끮꿺()).Where(Literals.뀿(), idTurno).AsUpdate(new UpdateValue<int>(nroConsultorio));
                        SqlKata.SqlResult compiledT = compiler.Compile(qT);
                        EN.DB.ImportParameters(compiledT.NamedBindings);
                        EN.Execute(compiledT.Sql);
                    }
                }

                // The log text ends with the new state number formatted with Literals.끮뀈(). It is
                // written before the commit, so it is rolled back with everything else on failure.
                EN.GrabarLog(Literals.끮뀳() + ((int)NuevoEstado).ToString(Literals.끮뀈()),Literals.끮끇(), 0, Literals.끥());
                EN.FinTransaccion();
                bOk = true;
            }
            catch(Exception ex) {
                bOk = false;
                EN.RollbackTransaccion();
                Comunes.FuncionesComunes.WriteLog(ex, Literals.끮끡());
            }
            return bOk;
        }

        /// <summary>
        /// Counts visit movement rows through nine left joins. Each argument filters only when
        /// nonzero, so passing 0 disables that filter. With the defaults, for example
        /// ContarVisitas(3) counts movements in state 2, LLAMADO_POR_SECRETARIA, on box 3.
        /// Exceptions are not caught here.
        /// </summary>
        public int ContarVisitas(int nrobox = 0, int nroestado = 2, int idVisita = 0, int nroMedico = 0)
        {
            var q = new SqlKata.Query(Literals.끮뀢())
                    .SelectRaw(Literals.끮끲())
                    .LeftJoin(Literals.끮뀀(), Literals.끮끔(), Literals.끮끢(), Literals.끮뀼())
                    .LeftJoin(Literals.끮뀱(), Literals.끮뀬(), Literals.끮뀶(), Literals.끮뀼())
                    .LeftJoin(Literals.끮끰(), Literals.끮뀽(), Literals.끮끬(), Literals.끮뀼())
                    .LeftJoin(Literals.끮끚(), Literals.끮끬(), Literals.끮끒(), Literals.끮뀼())
                    .LeftJoin(Literals.끮끪(), Literals.끮뀐(), Literals.끮끕(), Literals.끮뀼())
                    .LeftJoin(Literals.끮끵(), Literals.끮끗(), Literals.끮끨(), Literals.끮뀼())
                    .LeftJoin(Literals.끮끓(), Literals.끮끨(), Literals.끮뀓(), Literals.끮뀼())
                    .LeftJoin(Literals.끮끁(), Literals.끮뀞(), Literals.끮뀉(), Literals.끮뀼())
                    .LeftJoin(Literals.끮꿾(), Literals.끮뀜(), Literals.끮끈(), Literals.끮뀼());

            if(nrobox != 0)
                q.Where(Literals.끮끧(), nrobox);
            if(nroestado != 0)
                q.Where(Literals.끮끙(), nroestado);
            if(idVisita != 0)
                q.Where(Literals.끮뀙(), idVisita);
            if(nroMedico != 0)
                q.Where(Literals.끮끨(), nroMedico);

            SqlKata.SqlResult compiled = compiler.Compile(q);
            var strSQL = compiled.Sql;
            EN.DB.ImportParameters(compiled.NamedBindings);
            return EN.GetNumber(strSQL);
        }

        /// <summary>
        /// Loads the turns for a DNI on the server date, keeps them in Turnos_ for
        /// GrabarNuevaVisita, and returns them. Turnos_ is cleared first, so a failure leaves it
        /// null. Any exception, including a null nroDNI at Trim, makes the method return null.
        /// </summary>
        public System.Data.DataTable GetTurnos(string nroDNI)
        {
            try {
                Turnos_ = null;
                // The inner joins drop turns missing any related row. The DNI goes in as raw SQL
                // with quotes doubled between Literals.뀟끄() and Literals.뀶(), while the date and
                // the two constant filters are bound as parameters.
                var q = new SqlKata.Query(Literals.끮뀱()).Select(Literals.뀟꿹(), Literals.뀟뀻(), Literals.뀟끮(), Literals.뀟뀟(), Literals.뀟꿿(), Literals.뀟뀧(), Literals.뀟뀾(), Literals.뀟뀨(), Literals.뀟끥())
                    .Join(Literals.뀟뀭(), Literals.뀟뀂(), Literals.뀟뀌(), Literals.끮뀼(), Literals.뀟끣())
                    .Join(Literals.끮끰(), Literals.끮뀽(), Literals.끮끬(), Literals.끮뀼(), Literals.뀟끣())
                    .Join(Literals.끮끚(), Literals.끮끬(), Literals.끮끒(), Literals.끮뀼(), Literals.뀟끣())
                    .Join(Literals.끮끪(), Literals.끮뀐(), Literals.끮끕(), Literals.끮뀼(), Literals.뀟끣())
                    .Join(Literals.끮끵(), Literals.끮끗(), Literals.끮끨(), Literals.끮뀼(), Literals.뀟끣())
                    .Join(Literals.끮끓(), Literals.끮끨(), Literals.끮뀓(), Literals.끮뀼(), Literals.뀟끣())
                    .Join(Literals.끮끁(), Literals.끮뀞(), Literals.끮뀉(), Literals.끮뀼(), Literals.뀟끣())
                    .Join(Literals.끮꿾(), Literals.끮뀜(), Literals.끮끈(), Literals.끮뀼(), Literals.뀟끣())
                    .Where(Literals.뀟뀣(), EN.FechaServer())
                    .Where(Literals.뀟끆(), 1)
                    .Where(Literals.뀟뀤(), 1)
                    .WhereRaw(Literals.뀟끄() + nroDNI.Trim().Replace("'", "''") + Literals.뀶())
                    .OrderBy(Literals.뀟끞());

                SqlKata.SqlResult compiled = compiler.Compile(q);
                string strSQL = compiled.Sql;
                EN.DB.ImportParameters(compiled.NamedBindings);
                Turnos_ = EN.Query(strSQL);
                return Turnos_;
            }
            catch(Exception) {
                return null;
            }
        }

        /// <summary>
        /// Returns two columns of the room table. No filter is applied and errors propagate.
        /// </summary>
        public System.Data.DataTable ObtenerConsultorios()
        {
            var q = new SqlKata.Query(Literals.끮꿾()).Select(Literals.뀟끌(), Literals.끮끈());

            SqlKata.SqlResult compiled = compiler.Compile(q);
            string strSQL = compiled.Sql;
            EN.DB.ImportParameters(compiled.NamedBindings);
            return EN.Query(strSQL);
        }

        /// <summary>
        /// Flags a movement as shown on the TV screen. An id that Validar does not find is ignored
        /// without error.
        /// </summary>
        public void MarcarVistoEnTV(int numint)
        {
            var vm = new global::VISITAS_MOV(EN);
            vm.NUMINT_ = numint;
            if(vm.Validar())
            {
                vm.SHOWTV_ = true;
                vm.Modificar();
            }
        }

        /// <summary>
        /// Lists visit movements matching the filters in filtros. Each filter is applied only when
        /// its key exists, and flag filters only when their value is true. With ConTurnos, turns
        /// are added through a UNION with a second query. The result is sorted in memory, and any
        /// failure returns null.
        /// </summary>
        public System.Data.DataTable ObtenerVisitas(System.Collections.Generic.Dictionary<string,object> filtros, bool ConTurnos=false)
        {
            try {
                var q = new SqlKata.Query(Literals.끮뀢())
                    .Select(Literals.끮뀙(), Literals.뀟꿸(), Literals.끮뀗(), Literals.뀟뀲(), Literals.뀟뀒())
                    .SelectRaw(Literals.뀟꿼())
                    .SelectRaw(Literals.뀟뀪())
                    .SelectRaw(Literals.뀟끅())
                    .Select(Literals.뀟끠(), Literals.뀟뀟(), Literals.뀟끯(), Literals.끮뀮())
                    .Select(Literals.뀟뀆(), Literals.뀟끊(), Literals.뀟끛())
                    .Select(Literals.뀟뀾(), Literals.뀟뀨(), Literals.뀟끥())
                    .Select(Literals.끮끔())
                    .SelectRaw(Literals.뀟뀝())
                    .LeftJoin(Literals.끮뀀(), Literals.끮끔(), Literals.끮끢(), Literals.끮뀼())
                    .LeftJoin(Literals.끮뀱(), Literals.끮뀬(), Literals.끮뀶(), Literals.끮뀼())
                    .LeftJoin(Literals.끮끰(), Literals.끮뀽(), Literals.끮끬(), Literals.끮뀼())
                    .LeftJoin(Literals.끮끚(), Literals.끮끬(), Literals.끮끒(), Literals.끮뀼())
                    .LeftJoin(Literals.끮끪(), Literals.끮뀐(), Literals.끮끕(), Literals.끮뀼())
                    .LeftJoin(Literals.끮끵(), Literals.끮끗(), Literals.끮끨(), Literals.끮뀼())
                    .LeftJoin(Literals.끮끓(), Literals.끮끨(), Literals.끮뀓(), Literals.끮뀼())
                    .LeftJoin(Literals.끮끁(), Literals.끮뀞(), Literals.끮뀉(), Literals.끮뀼())
                    .LeftJoin(Literals.끮꿾(), Literals.끮뀜(), Literals.끮끈(), Literals.끮뀼());

                // The two date keys compare the movement date with the Literals.뀟뀿() and
                // Literals.뀟뀦() operators, so either end of the range can be given alone.
                if(filtros.ContainsKey(Literals.끮끍()))
                    q.Where(Literals.끮뀗(), Literals.뀟뀿(), filtros[Literals.끮끍()]);
                if(filtros.ContainsKey(Literals.끮끫()))
                    q.Where(Literals.끮뀗(), Literals.뀟뀦(), filtros[Literals.끮끫()]);
                if(filtros.ContainsKey(Literals.뀟뀯()))
                    q.Where(Literals.뀟끋(), filtros[Literals.뀟뀯()]);
                if(filtros.ContainsKey(Literals.뀟뀘()))
                    q.Where(Literals.끮뀮(), filtros[Literals.뀟뀘()]);
                if(filtros.ContainsKey(Literals.뀟끃()))
                    q.Where(Literals.끮끙(), filtros[Literals.뀟끃()]);
                if(filtros.ContainsKey(Literals.뀟끐()))
                    q.Where(Literals.끮뀙(), filtros[Literals.뀟끐()]);
                if(filtros.ContainsKey(Literals.뀟뀥()) && Comunes.FuncionesComunes.NNBoolean(filtros[Literals.뀟뀥()])) {
                    q.WhereRaw(Literals.뀟끉());
                }
                if(filtros.ContainsKey(Literals.뀟뀚()) && Comunes.FuncionesComunes.NNBoolean(filtros[Literals.뀟뀚()])) {
                    q.WhereRaw(Literals.뀟뀏());
                }
                // This flag keeps rows on the box in filtros[Literals.뀟뀄()] or still in state
                // INICIAL_POR_TOTEM. That entry must be present when the flag is true, or the
                // lookup throws and the method returns null.
                if(filtros.ContainsKey(Literals.뀟끀()) && Comunes.FuncionesComunes.NNBoolean(filtros[Literals.뀟끀()])) {
                    q.Where((w)=> w.Where(Literals.끮끧(), Comunes.FuncionesComunes.NNInt32(filtros[Literals.뀟뀄()])).OrWhere(Literals.끮끙(), (int)EEstados_Visitas.INICIAL_POR_TOTEM));
                }
                if(filtros.ContainsKey(Literals.뀟꿽()))
                    q.Where(Literals.끮뀓(), filtros[Literals.뀟꿽()]);

                SqlKata.SqlResult compiled;
                // Both select lists must keep the same number and order of columns, because the
                // UNION combines them by position. A column added to one query must be added to
                // the other.
                if(ConTurnos) { // Agrega las visitas con turnos activos
                    var q2 = new SqlKata.Query(Literals.끮뀱())
                        .Select(Literals.끮뀙(), Literals.뀟꿸(), Literals.뀟뀣(), Literals.뀟끞(), Literals.뀟뀒())
                        .SelectRaw(Literals.뀟꿼())
                        .SelectRaw(Literals.뀟뀪())
                        .SelectRaw(Literals.뀟끅())
                        .Select(Literals.뀟끠(), Literals.뀟뀟(), Literals.뀟끯(), Literals.끮뀮())
                        .Select(Literals.뀟뀆(), Literals.뀟끊(), Literals.뀟끛())
                        .Select(Literals.뀟뀾(), Literals.뀟뀨(), Literals.뀟끥())
                        .Select(Literals.끮끔())
                        .SelectRaw(Literals.뀟뀝())
                        .Join(Literals.끮끰(), Literals.끮뀽(), Literals.끮끬(), Literals.끮뀼(), Literals.뀟끣())
                        .Join(Literals.끮끚(), Literals.끮끬(), Literals.끮끒(), Literals.끮뀼(), Literals.뀟끣())
                        .Join(Literals.끮끪(), Literals.끮뀐(), Literals.끮끕(), Literals.끮뀼(), Literals.뀟끣())
                        .Join(Literals.끮끵(), Literals.끮끗(), Literals.끮끨(), Literals.끮뀼(), Literals.뀟끣())
                        .Join(Literals.끮끓(), Literals.끮끨(), Literals.끮뀓(), Literals.끮뀼(), Literals.뀟끣())
                        .Join(Literals.끮끁(), Literals.끮뀞(), Literals.끮뀉(), Literals.끮뀼(), Literals.뀟끣())
                        .Join(Literals.끮꿾(), Literals.끮뀜(), Literals.끮끈(), Literals.끮뀼(), Literals.뀟끣())
                        .LeftJoin(Literals.끮뀀(), Literals.끮뀶(), Literals.끮뀬(), Literals.끮뀼())
                        .LeftJoin(Literals.끮뀢(), Literals.끮끔(), Literals.끮끢(), Literals.끮뀼())
                        .WhereRaw(Literals.뀟끱());

                    if(filtros.ContainsKey(Literals.끮끍()))
                        q2.Where(Literals.뀟뀣(), Literals.뀟뀿(), filtros[Literals.끮끍()]);
                    if(filtros.ContainsKey(Literals.끮끫()))
                        q2.Where(Literals.뀟뀣(), Literals.뀟뀦(), filtros[Literals.끮끫()]);
                    // In the turns query, these filters also accept rows that match the raw
                    // alternative clause. This lets turns without a matching visit row pass
                    // filters that refer to visit columns.
                    if(filtros.ContainsKey(Literals.뀟뀯()))
                        q2.Where((w)=>w.Where(Literals.뀟끋(), filtros[Literals.뀟뀯()])
                                        .OrWhereRaw(Literals.뀟뀕()));
                    if(filtros.ContainsKey(Literals.뀟뀘()))
                        q2.Where((w)=>w.Where(Literals.끮뀮(), filtros[Literals.뀟뀘()])
                                        .OrWhereRaw(Literals.뀟뀁()));
                    if(filtros.ContainsKey(Literals.뀟끃()))
                        q2.Where((w)=>w.Where(Literals.끮끙(), filtros[Literals.뀟끃()])
                                        .OrWhereRaw(Literals.뀟꿷()));
                    if(filtros.ContainsKey(Literals.뀟끐()))
                        q2.Where((w)=>w.Where(Literals.끮뀙(), filtros[Literals.뀟끐()])
                                        .OrWhereRaw(Literals.뀟뀡()));
                    if(filtros.ContainsKey(Literals.뀟뀥()) && Comunes.FuncionesComunes.NNBoolean(filtros[Literals.뀟뀥()])) {
                        q2.WhereRaw(Literals.뀟끉());
                    }
                    if(filtros.ContainsKey(Literals.뀟뀚()) && Comunes.FuncionesComunes.NNBoolean(filtros[Literals.뀟뀚()])) {
                        q2.WhereRaw(Literals.뀟뀏());
                    }
                    if(filtros.ContainsKey(Literals.뀟끀()) && Comunes.FuncionesComunes.NNBoolean(filtros[Literals.뀟끀()])) {
                        q2.Where((w)=> w.Where(Literals.끮끧(), Comunes.FuncionesComunes.NNInt32(filtros[Literals.뀟뀄()])).OrWhere(Literals.끮끙(), (int)EEstados_Visitas.INICIAL_POR_TOTEM));
                    }
                    if(filtros.ContainsKey(Literals.뀟꿽()))
                        q2.Where(Literals.끮뀓(), filtros[Literals.뀟꿽()]);

                    // Passing false to Union makes SqlKata emit UNION rather than UNION ALL, so
                    // duplicate rows from the two queries are merged.
                    var qUnion = q.Union(q2, false);
                    compiled = compiler.Compile(qUnion);
                }
                else {
                    compiled = compiler.Compile(q);
                }

                string strSQL = compiled.Sql;
                EN.DB.ImportParameters(compiled.NamedBindings);
                
                // Sorting happens in a DataView because the union is not ordered. ToTable returns
                // a copy in the sorted order under the Literals.뀟끖() sort.
                System.Data.DataView dv = EN.Query(strSQL).DefaultView;
                dv.Sort = Literals.뀟끖();
                return dv.ToTable();
            }
            catch(Exception) {
                return null;
            }
        }
        
        /// <summary>
        /// Lists monthly clients. Four keys add fragments followed by their own names as parameter
        /// names. The Literals.뀟뀴() flag decides whether Literals.뀟뀺() is appended; it is added
        /// when the flag is false or absent. SinIVA picks one of two query bodies before the WHERE
        /// text is added.
        /// </summary>
        public System.Data.DataTable ConsultarClientesMensuales(System.Collections.Generic.Dictionary<string, object> cp, bool SinIVA = false)
        {
            string strWhere = Literals.끥();
            bool connombre = false;
            foreach(string cadena in cp.Keys) {
                if(cadena == Literals.뀟뀩())
                    strWhere = strWhere + Literals.뀟뀋() + cadena;
                else if(cadena == Literals.뀟끍())
                    strWhere = strWhere + Literals.뀟뀎() + cadena;
                else if(cadena == Literals.뀟끫())
                    strWhere = strWhere + Literals.뀟꿶() + cadena;
                else if(cadena == Literals.뀟뀵())
                    strWhere = strWhere + Literals.뀟끘() + cadena;
                else if(cadena == Literals.뀟뀴())
                    connombre = Comunes.FuncionesComunes.NNBoolean(cp[cadena]);
            }

            if(!connombre) {
                strWhere = strWhere + Literals.뀟뀺();
            }

            string strQ = Literals.뀟뀷();
            if(!SinIVA) {
                strQ = strQ + Literals.뀟끑();
            }
            else {
                strQ = strQ + Literals.뀟뀖();
            }

            strQ = strQ + Literals.뀟뀔() + strWhere + Literals.뀟끜();

            EN.DB.ImportParameters(cp);
            return EN.Query(strQ);
        }

        /// <summary>
        /// Chooses one of two fixed queries by SinIVA and binds the client under Literals.꿿(), the
        /// same name the client lookup in GetDtos_Clientes uses.
        /// </summary>
        public System.Data.DataTable ConsultarArticulosMensuales(int nCli, bool SinIVA = false)
        {
            string strQ;
            if(!SinIVA) {
                strQ = Literals.뀟뀰();
            }
            else {
                strQ = Literals.뀟끴();
            }

            EN.DB.AddParameter<int>(Literals.꿿(), nCli);
            return EN.Query(strQ);
        }

        /// <summary>
        /// Replaces a client's monthly articles in one transaction. It runs the Literals.뀟끦()
        /// statement for the client, then adds one DETPLANESFAC row per DataTable row. On success
        /// it returns Literals.뀟뀃(). On any failure it rolls back and returns the exception
        /// message, so callers must compare the result with that value.
        /// </summary>
        public string GrabarArticulosMensuales(int cli, System.Data.DataTable dtArt)
        {
            string strOut = Literals.끥();
            try {
                // The transaction here is opened, committed and rolled back on EN.DB, not through
                // EN's own transaction methods used by the visit code, so all three calls must
                // stay on the same object.
                EN.DB.InicioTransaccion();

                EN.DB.AddParameter<int>(Literals.꿿(), cli);
                EN.DB.Execute(Literals.뀟끦());

                // One DETPLANESFAC object is reused. The client, a default FECVEN_ and FACSOL_ 0
                // are set once, and only the per-row fields change inside the loop.
                var dp = new DETPLANESFAC(EN);
                dp.CTACTE_ = cli;
                dp.FECVEN_ = new DateTime();
                dp.FACSOL_ = 0;
        
                foreach(System.Data.DataRow item in dtArt.Rows) {
                    dp.CANTID_ = Comunes.FuncionesComunes.NNDecimal(item[Literals.뀟끎()]);
                    dp.CODART_ = Comunes.FuncionesComunes.NNString(item[Literals.뀟뀸()]);
                    dp.CONCEP_ = Comunes.FuncionesComunes.NNString(item[Literals.뀟끩()]);
                    dp.MONTO_ = Comunes.FuncionesComunes.NNDecimal(item[Literals.뀟뀫()]);
                    dp.PARADO_ = Comunes.FuncionesComunes.NNInt16(item[Literals.뀟끂()]);

                    // Agregar reports its own error in strOut. That text and the row's concept go
                    // into the exception, which is what the caller finally receives.
                    if(!dp.Agregar(false, ref strOut)) {
                        throw new System.Exception(Literals.뀟끏() + dp.CONCEP_ + Literals.뀟끤() + strOut);
                    }
                }
                EN.DB.FinTransaccion();
                return Literals.뀟뀃();
            }
            catch(System.Exception ex) {
                EN.DB.RollbackTransaccion();
                return ex.Message;
            }
        }

    }
}
