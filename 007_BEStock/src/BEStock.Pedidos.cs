/*
 * Reads and updates stock-order data: exchange rates, images, the web catalog, remitos, orders,
 * order lines and serials. Most reads build SQL either by joining fragments from SQLPreparadas or
 * as a SqlKata Query compiled by the shared compiler. The named bindings are then imported into
 * the parameters of the shared Context.DB, and the query runs through Context.Query. The web
 * queries are run by Dapper over Context.DB.connection. State changes go through transactions and
 * the entities' Validar and Modificar calls. Error handling differs by method: some wrap and
 * rethrow, others log and return null, false or 0.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Threading.Tasks;
using BE_Queries;
using SylaVel;
using Comunes;
using SqlKata;
using SqlKata.Compilers;
using Dapper;
using Comunes.Models.Stock;

namespace BE_Stock
{
    public partial class BEStock
    {
        // Métodos de la clase

        public decimal DarTasa(int Moneda, int Respec, DateTime? Fecha = null)
        {
            // Looks up the rate from Moneda to Respec at a date; a missing Fecha uses the server
            // date.
            try
            {
                // The parameters are cleared first so values left on the shared Context.DB by an
                // earlier query are not sent with this one.
                Context.DB.ClearAllParameters();
                Context.DB.AddParameter("@MONORI", Moneda);
                Context.DB.AddParameter("@RESPEC", Respec);
                Context.DB.AddParameter("@FECHAR", FuncionesComunes.IIf(!Fecha.HasValue || Fecha == null, Context.DB.FechaServer(), Fecha));
                
                // The direct rate is tried first. If it is 0, the reverse rate is read and
                // inverted; for example, a reverse rate of 4 gives 0.25. A reverse rate of 0 stays
                // 0 to avoid dividing by zero.
                decimal pNRO = Context.DB.GetDecimal(SQLPreparadas.StockDarTasa());
                if (pNRO == 0)
                {
                    pNRO = Context.DB.GetDecimal(SQLPreparadas.StockDarTasa2());
                    if (pNRO != 0) pNRO = 1 / pNRO;
                }
                // When no rate is found and both currencies are 1, the rate is 1.
                if (pNRO == 0 && Moneda == 1 && Respec == 1) pNRO = 1;
                return pNRO;
            }
            catch (Exception)
            {
                // Any exception yields 0, the same value as "no rate found".
                return 0;
            }
        }

        public async Task<byte[]> ConsultarImagenPorIdAsync(int id)
        {
            try
            {
                // The shared parameters are reset before @ID is added, so only this query's
                // parameter is bound.
                Context.DB.ClearAllParameters();

                // Agregar los parámetros requeridos
                Context.DB.AddParameter("@ID", id);

                // Consulta SQL
                string strQuery = SQLPreparadas.ObtenerImagenBase64();

                // The image bytes come straight from GetBytesAsync; any failure is replaced by a
                // generic exception.
                return await Context.DB.GetBytesAsync(strQuery);
            }
            catch (Exception)
            {
                // Capturar cualquier error
                throw new Exception("Error al consultar la imagen");
            }
        }




   
        /// <summary>
        /// The synchronous Context.Query runs on the thread pool. Only the first row is used:
        /// IMAGEN must be a byte array or imageData is null, and a TAMANO of DBNull becomes 0. With
        /// no rows the result is (null, 0).
        /// </summary>
        public async Task<(byte[] imageData, long size)> ConsultarImagenConTamanioAsync(int id)
        {
            try
            {
                Context.DB.ClearAllParameters();
                Context.DB.AddParameter("@ID", id);

                string query = SQLPreparadas.ObtenerImagenConTamano();

                var result = await Task.Run(() =>
                {
                    return Context.Query(query);
                });

                // A null result table makes the comparison false, so it is handled like an empty
                // one.
                if (result?.Rows.Count > 0)
                {
                    var row = result.Rows[0];
                    byte[] imageData = row["IMAGEN"] as byte[];
                    long size = row["TAMANO"] != DBNull.Value ?
                               Convert.ToInt64(row["TAMANO"]) : 0;

                    return (imageData, size);
                }

                return (null, 0);
            }
            catch (Exception ex)
            {
                // The error is logged and then rethrown wrapped, keeping the original as the inner
                // exception.
                MyLogger.logger.Error("Error al consultar imagen por ID", ex);
                throw new Exception("Error al consultar imagen por ID", ex);
            }
        }
    
        
        /// <summary>
        /// Consulta el catálogo web de productos con filtros dinámicos
        /// </summary>
        /// <param name="filtros">Diccionario de filtros dinámicos</param>
        /// <param name="nroPagina">Número de página</param>
        /// <param name="nRegistros">Cantidad de registros por página</param>
        /// <returns>IEnumerable de productos</returns>
        public async Task<IEnumerable<Comunes.Models.Stock.Producto>> ConsultarCatalogoWeb(
    Dictionary<string, object> filtros,
    int nroPagina = 0,
    int nRegistros = 100)
        {
            try
            {

                // PObtenerCatalogoWeb returns SQL text and a parameter object built from the
                // filters and paging. Dapper maps the result columns to Producto properties by
                // name.
                var sqlBuilder = Context.Queries.Articulos;

                var sqlResult = sqlBuilder.PObtenerCatalogoWeb(filtros, nroPagina, nRegistros);


                var productos = await Context.DB.connection.QueryAsync<Comunes.Models.Stock.Producto>(
                sqlResult.Query,
                sqlResult.Parametros);

                return productos;
            }
            catch (Exception ex)
            {

                throw new Exception("Error al consultar catálogo web con filtros: ", ex);
            }
        }



        /// <summary>
        /// Recupera todos los articulos Stock que encuentre en los filtros ingresados.
        /// </summary>
        /// <param name="filtros">Filtros</param>
        /// <param name="nroPagina">Número de página actual</param>
        /// <param name="nRegistros">Cantidad de registros por página</param>
        /// <returns>Articulos encontrados</returns>
        public IEnumerable<Producto> ConsultarArticulosWebFarmaAsync
            (Dictionary<string, object> filtros, int nroPagina = 0, int nRegistros = 100)
        {

            try
            {

                // Only filtros reach ConsultarArticulosWeb, and the returned DataTable is
                // converted to Producto objects.
                DataTable resultado = ConsultarArticulosWeb(filtros);
                return MapDataTableToProductos(resultado);
            }
            catch (Exception ex)
            {
                // Propagar la excepción para que quien llama maneje el error.
                throw new Exception("Error consultando Articulos. ", ex);
            }

        }


        /// <summary>
        /// Convierte las filas de un DataTable en una lista de productos.
        /// </summary>
        /// <param name="dt">Tabla con los articulos</param>
        /// <returns>Lista de productos</returns>
        public static List<Comunes.Models.Stock.Producto> MapDataTableToProductos(DataTable dt)
        {
            // Every listed column must exist in dt, or the indexer throws. NULL numeric columns
            // become 0, and NULL text columns become empty strings through DBNull.ToString.
            var lista = new List<Comunes.Models.Stock.Producto>();

            foreach (DataRow row in dt.Rows)
            {
                var producto = new Comunes.Models.Stock.Producto
                {
                    CODART = row["CODART"]?.ToString(),
                    DESCRI = row["DESCRI"]?.ToString(),
                    STOCKS = row.IsNull("STOCKS") ? 0 : Convert.ToDecimal(row["STOCKS"]),
                    PVP = row.IsNull("PVP") ? 0 : Convert.ToDecimal(row["PVP"]),
                    STRDES = row["STRDES"]?.ToString(),
                    DESCUE = row.IsNull("DESCUE") ? 0 : Convert.ToDecimal(row["DESCUE"]),
                    PREIVA = row.IsNull("PREIVA") ? 0 : Convert.ToDecimal(row["PREIVA"]),
                    IVA = row.IsNull("IVA") ? 0 : Convert.ToDecimal(row["IVA"]),
                    NOMDES = row["NOMDES"]?.ToString(),
                    PRECIO = row.IsNull("PRECIO") ? 0 : Convert.ToDecimal(row["PRECIO"]),
                    MINIMOS = row["MINIMOS"].ToString(),
                };
                lista.Add(producto);
            }
            return lista;
        }

        /// <summary>
        /// Consulta pedidos según filtros
        /// </summary>
        public async Task<IEnumerable<Pedido>> ConsultarPedidosWeb(
    Dictionary<string, object> filtros,
    int nroPagina = 0,
    int nRegistros = 100)
        {
            try
            {

                // Same pattern as the catalog query: QObtenerPedidosWeb builds SQL and parameters,
                // and Dapper maps the rows to Pedido.
                var sqlBuilder = Context.Queries.NoContables;

                var sqlResult = sqlBuilder.QObtenerPedidosWeb(
                    filtros: filtros,
                    nroPagina: nroPagina,
                    nRegistros: nRegistros);

                var Pedidos = await Context.DB.connection.QueryAsync<Pedido>(
                sqlResult.Query,
                sqlResult.Parametros);

                return Pedidos;
            }
            catch (Exception ex)
            {
                // Any failure is rethrown wrapped, with the original as the inner exception.
                throw new Exception("Error al consultar pedidos con filtros", ex);
            }
        }

    
        public DataTable ConsultarRemitosValorizados(Dictionary<string, object> cp)
        {
            // The lookback window defaults to 120 days unless the COM_IMP_DIAS parameter exists,
            // in which case its NUMER1_ is used.
            int nDias = 120;

            if (Context.PH.Setear("COM_IMP_DIAS"))
            {
                nDias = FuncionesComunes.NNInt32(Context.PH.NUMER1_);
            }
            // cp must contain FORDER2, which is moved back by the window. With 120 days, FORDER2
            // becomes the date 120 days earlier. The caller's dictionary is changed, and the new
            // value is what gets bound at the end.
            cp["FORDER2"] = FuncionesComunes.NNDateTime(cp["FORDER2"]).AddDays((-1 * nDias));

            string sFiltro = SQLPreparadas.condicionInicial;
            // Each recognised key appends one condition. Unrecognised keys add no condition but
            // are still imported as parameters below.
            foreach (string s in cp.Keys)
            {
                switch (s)
                {
                    case "ID":
                        // An ID filter is skipped when BUSCARSECUENCIA is also present, because
                        // the sequence search already narrows by NROSER.
                        if (!cp.ContainsKey("BUSCARSECUENCIA")) sFiltro = sFiltro + " AND " + s + " = @" + s;
                        break;
                    case "SUCURSAL":
                        var sucursales = cp[s].ToString();
                        if (!string.IsNullOrEmpty(sucursales))
                        {
                            // Values are pulled off the SUCURSAL string with ExtractValor until it
                            // is empty, each followed by " , ". The last three characters are then
                            // cut and the list is closed, so values a and b give "IN (  a ,  b )
                            // ".
                            sFiltro += " AND SUC_SOL IN ( ";
                            while (!string.IsNullOrEmpty(sucursales))
                            {
                                sFiltro = sFiltro + " " + FuncionesComunes.ExtractValor(ref sucursales) + " , ";
                            }
                            sFiltro = FuncionesComunes.Left(sFiltro, FuncionesComunes.Len(sFiltro) - 3) + " ) ";
                        }
                        break;
                    case "OC":
                        sFiltro = sFiltro + " AND C.REFERE = @" + s;
                        break;
                    case "BUSCARSECUENCIA":
                        sFiltro = sFiltro + " AND S.NROSER = @" + s + "";
                        break;
                    case "FACTURA":
                        // Invoice numbers are split on commas, blanks are skipped and each is
                        // quoted with SQLTexto. The trailing comma is then removed and the list
                        // wrapped in parentheses, so "12, 15" gives a two-item IN list.
                        var facturas = cp[s].ToString().Split(',');
                        var listaFacturas = SQLPreparadas.condicionInicial;
                        foreach (var item in facturas)
                        {
                            if (!string.IsNullOrEmpty(item.Trim()))
                            {
                                listaFacturas = listaFacturas + FuncionesComunes.SQLTexto(item) + ",";
                            }
                        }

                        if (!string.IsNullOrEmpty(listaFacturas))
                        {
                            listaFacturas = " (" + listaFacturas.Remove(listaFacturas.LastIndexOf(",")) + " )";
                        }

                        sFiltro = sFiltro + " AND CASE WHEN COALESCE(A.NROFAC,0) = 0 THEN P.NUMFAC ELSE A.NROFAC END IN " + listaFacturas;
                        break;
                    case "SERIE":
                        // Series are split on ';' and only items that parse as integers are kept.
                        // The trailing " OR " (4 characters) is cut, so "3;x;7" gives "( S.NROSER
                        // = 3 OR S.NROSER = 7 )".
                        var series = cp[s].ToString().Split(';');
                        var condSeries = " AND ( ";
                        foreach (var item in series)
                        {
                            if (int.TryParse(item.Trim(), out int nroSerie))
                            {
                                condSeries = condSeries + " S.NROSER = " + nroSerie + " OR ";
                            }
                        }
                        condSeries = condSeries.Substring(0, condSeries.Length-4) + " ) ";
                        sFiltro = sFiltro + " " + condSeries;
                        break;
                }
            }

            string cJoinPreRemitos = SQLPreparadas.sJoinPreRemitos;

            // A sequence search joins the historic pre-remito source instead of the current one.
            if (cp.ContainsKey("BUSCARSECUENCIA"))
                cJoinPreRemitos = SQLPreparadas.sJoinPreRemitosHistorico;

            var sQuery = SQLPreparadas.sqlInicialRemitosValorizados + cJoinPreRemitos + sFiltro + SQLPreparadas.sOrderRemitosValorizados;

            // Every entry in cp, including the shifted FORDER2, is bound as a parameter named by
            // its key.
            Context.DB.ImportParameters(cp);
            return Context.Query(sQuery);
        }


        /// <summary>
        /// Consulta remitos a liquidar según filtros
        /// </summary>
        /// <param name="cp">Filtros</param>
        /// <returns>Remitos encontrados</returns>
        public DataTable ConsultarRemitosALiquidar(Dictionary<string, object> cp)
        {
            // Same filter building as the valued remitos, but with no date window and a direct
            // NROSER filter.
            string sFiltro = SQLPreparadas.condicionInicial;
            foreach (string s in cp.Keys)
            {
                switch (s)
                {
                    case "ID":
                        sFiltro = sFiltro + " AND " + s + " = @" + s;
                        break;
                    case "NROSER":
                        sFiltro = sFiltro + " AND S." + s + " = @" + s;
                        break;
                    case "OC":
                        sFiltro = sFiltro + " AND C.REFERE = @" + s;
                        break;
                    case "BUSCARSECUENCIA":
                        sFiltro = sFiltro + " AND S.NROSER = @" + s + "";
                        break;
                }
            }

            string cJoinPreRemitos = SQLPreparadas.sJoinPreRemitos;

            if (cp.ContainsKey("BUSCARSECUENCIA"))
                cJoinPreRemitos = SQLPreparadas.sJoinPreRemitosHistorico;

            var sQuery = SQLPreparadas.sqlInicialRemitosALiquidar + cJoinPreRemitos + sFiltro + SQLPreparadas.sOrderRemitosALiquidar;

            Context.DB.ImportParameters(cp);
            return Context.Query(sQuery);
        }

        public DataTable GetReglasXPedido(int idPedido)
        {
            try
            {
                
                Context.DB.AddParameter("@NumInt", idPedido);
                string sQuery = SQLPreparadas.ConsultarReglasPorPedido();

                return Context.Query(sQuery);
            }
            catch (Exception ex)
            {

                return null;
            }
        }


        /// <summary>
        /// Sets ESTADO to 0 on every article row of the selected order in one SqlKata update inside
        /// a transaction. Errors roll back and are rethrown.
        /// </summary>
        public bool LimpiarPrepPedidos(int idPedidoSeleccionado)
        {

            try
            {

                Context.DB.InicioTransaccion();

                var updateQuery = new Query(SQLPreparadas.PedidoTablaArticulos)
                    .Where(SQLPreparadas.PedidoIdFilaArticulos, idPedidoSeleccionado)
                    .AsUpdate(new
                    {
                        ESTADO = 0
                    });


                // Compilar a SQL + parameters
                var result = compiler.Compile(updateQuery);

                // The compiled SQL uses named bindings, which are imported into Context.DB before
                // Execute runs it.
                string sQuery = result.Sql;

                Context.DB.ImportParameters(result.NamedBindings);

                var bRes = Context.DB.Execute(sQuery);
                Context.DB.FinTransaccion();
                return true;
            }
            catch (Exception ex)
            {
                Context.DB.RollbackTransaccion();
                throw ex;
            }
        }

        /// <summary>
        /// EstadosPermitidos is inserted as raw text inside IN ( ), so it must be a comma-separated
        /// id list. When it is empty, all states are returned, ordered by id.
        /// </summary>
        public DataTable ObtenerEstadosNoCon(string EstadosPermitidos = "")
        {

            

            var query = new Query(SQLPreparadas.AgEstadosNoCon);
            query.Select(SQLPreparadas.AgEstadosNoConID, SQLPreparadas.AgEstadosNoConDescripcion);
            if (!string.IsNullOrEmpty(EstadosPermitidos))
            {
                query.WhereRaw(SQLPreparadas.AgEstadosNoConID + " IN (" + EstadosPermitidos + ")");
            }
            query.OrderBy(SQLPreparadas.AgEstadosNoConID);
            var result = compiler.Compile(query);

            string sQuery = result.Sql;

            Context.DB.ImportParameters(result.NamedBindings);

           return Context.Query(sQuery);
        }



        /// <summary>
        /// Builds the order grid query with SqlKata. Each non-null key in filtros adds one
        /// condition, sucu 0 means no branch filter, and the order is by date or by the transport
        /// order. Errors are logged and return null, so callers must check for null.
        /// </summary>
        public DataTable ConsultarPedidos(
     Dictionary<string, object> filtros,
     bool YaFac,
     string FiltroCom, string txtobserv, int modo, int sucu,bool SoloPicking = false,string EstadosPermitidos="", bool OrdenXTrans = false)
        {
            try
            {


                // Observation terms in txtobserv are separated by '+'. Each non-empty term becomes
                // an uppercased "A.INTERNO CONTAINING( ? )" joined with OR, and the trailing " OR
                // " is cut. For example, "abc+de" gives two conditions bound to "ABC" and "DE".
                string FiltroDescrip = SQLPreparadas.condicionInicial;
                var valoresDescrip = new List<object>();
                if (FuncionesComunes.Trim(txtobserv) != SQLPreparadas.condicionInicial)
                {
                    FiltroDescrip = SQLPreparadas.condicionInicial;
                    string[] vFil = txtobserv.Split('+');

                    for (int i = 0; i <= vFil.GetUpperBound(0); i = checked(i + 1))
                    {
                        if (vFil[i] != SQLPreparadas.condicionInicial)
                        {
                            FiltroDescrip = FiltroDescrip + "A.INTERNO CONTAINING( ? ) OR ";
                            valoresDescrip.Add(FuncionesComunes.Ucase(vFil[i]));
                        }
                    }
                    FiltroDescrip = FuncionesComunes.Ucase((" (" + FuncionesComunes.Left(FiltroDescrip, FuncionesComunes.Len(FiltroDescrip) - 4) + " )"));
                }


                string FiltroFAvr = SQLPreparadas.condicionInicial;
                var valoresFAvr = new List<object>();
                // FiltroCom works the same way but is split on ';'. Mid keeps all but the last
                // three characters to drop the trailing "OR".
                if (FuncionesComunes.Trim(FiltroCom) != SQLPreparadas.condicionInicial)  //--FILTRO Por buscador de Obsservacion
                {
                    var split = FiltroCom.Split(';');
                    for (int i = 0; i < split.Length; i++)
                    {
                        if (split[i] != SQLPreparadas.condicionInicial)
                        {
                            FiltroFAvr = FiltroFAvr + "A.INTERNO CONTAINING( ? ) OR ";
                            valoresFAvr.Add(FuncionesComunes.Ucase(split[i]));
                        }
                    }

                    FiltroFAvr = FuncionesComunes.Ucase((" (" + FuncionesComunes.Mid(FiltroFAvr, 1, FuncionesComunes.Len(FiltroFAvr) - 3)) + " )");
                }

                var query = new Query(SQLPreparadas.AgPedidoTabla);
                query
                    .Select(SQLPreparadas.AgPedidoId, SQLPreparadas.AgPedidoFecha, SQLPreparadas.AgPedidoEstadoId)
                    .SelectRaw(SQLPreparadas.AgPedidoUsado)
                    .SelectRaw(SQLPreparadas.AgPedidoSubSolNombre)
                    .Select(SQLPreparadas.AgPedidoEstadoCom, SQLPreparadas.AgPedidoUsuario, SQLPreparadas.AgPedidoUsuarioCom, SQLPreparadas.AgPedidoUsuarioPick, SQLPreparadas.AgPedidoUsuarioTransfer, SQLPreparadas.AgPedidoComprobanteId, SQLPreparadas.AgPedidoNombreTransportista, SQLPreparadas.AgPedidoTransportistaSolNombre, SQLPreparadas.AgPedidoTransportistaSolCodigo)
                    .SelectRaw(SQLPreparadas.AgPedidoEstadoManipulacionDesc)
                    .SelectRaw(SQLPreparadas.AgPedidoEstado10Desc)
                    .SelectRaw(SQLPreparadas.AgPedidoEstadoDesc)
                    .Select(SQLPreparadas.AgPedidoEstadoManip, SQLPreparadas.AgPedidoFechaCom, SQLPreparadas.AgPedidoFechaHoraHectoCom);

                query.Join(SQLPreparadas.AgPedidoUsuariosPickingTabla, SQLPreparadas.AgPedidoEstadoId, SQLPreparadas.AgPedidoUsuariosPickingCodigo, SQLPreparadas.AgLeftJoinKeyword, SQLPreparadas.AgPedidoComprobantes);
                query.Join(SQLPreparadas.AgPedidoTransportistasTabla, SQLPreparadas.AgPedidoFechaCom, SQLPreparadas.AgPedidoTransportistaCodigo, SQLPreparadas.AgLeftJoinKeyword, SQLPreparadas.AgPedidoComprobantes);
                query.Join(SQLPreparadas.AgPedidoArticulosTabla, SQLPreparadas.AgPedidoArticuloCodigoBarras, SQLPreparadas.AgPedidoArticuloStockCodigoBarras, SQLPreparadas.AgLeftJoinKeyword, SQLPreparadas.AgPedidoComprobantes);
                query.Join(SQLPreparadas.AgPedidoSubSolTable, SQLPreparadas.AgPedidoSubSolId, SQLPreparadas.AgPedidoSubSolCodigoAlt, SQLPreparadas.AgLeftJoinKeyword, SQLPreparadas.AgPedidoComprobantes);
                query.Join(SQLPreparadas.AgPedidoComprasTabla, SQLPreparadas.AgPedidoComprasNUmInt, SQLPreparadas.AgPedidoCompNumInt, SQLPreparadas.AgLeftJoinKeyword, SQLPreparadas.AgPedidoComprobantes);
                query.Join(SQLPreparadas.AgPedidoParaModificarMotivosPedidos, SQLPreparadas.AgPedidoMotivoId, SQLPreparadas.AgPedidoCompMotivoId, SQLPreparadas.AgLeftJoinKeyword, SQLPreparadas.AgPedidoComprobantes);
                query.Join(SQLPreparadas.AgPedidoTectoMail, SQLPreparadas.AgPedidoParaModificarMailsInt, SQLPreparadas.AgPedidoParaModificarMailsPermition, SQLPreparadas.AgLeftJoinKeyword, SQLPreparadas.AgPedidoComprobantes);
                query.Join(SQLPreparadas.AgEstadosNoCon, SQLPreparadas.AgPedidoTablaEstado, SQLPreparadas.AgEstadosNoConDescripcion, SQLPreparadas.AgLeftJoinKeyword, SQLPreparadas.AgPedidoComprobantes);
                query.LeftJoin(SQLPreparadas.AgPedidoTectoMail2, SQLPreparadas.AgPedidoId, SQLPreparadas.AgPedidoTectoMail2CodigoBarras, SQLPreparadas.AgLeftJoinKeyword);
                query.LeftJoin(SQLPreparadas.AgPedidoTectoUsuariosMail, SQLPreparadas.AgPedidoParaModificarMailsTipoAccion, SQLPreparadas.AgPedidoParaModificarMailsUsuarioCodigo, SQLPreparadas.AgLeftJoinKeyword);

                query.WhereRaw(SQLPreparadas.AgPedidoWhere);
                // The '?' placeholders in the raw text are bound by SqlKata from valoresFAvr in
                // order. This filter is always added, while FiltroDescrip is added only when its
                // key is present in filtros.
                query.WhereRaw(FiltroFAvr, valoresFAvr.ToArray());

                if (SoloPicking)
                {
                    query.WhereRaw(SQLPreparadas.AgPedidoComprobantesSalidas);
                }

                // With filtros null, only the base condition, the picking restriction and the
                // branch filter apply, and EstadosPermitidos is ignored.
                if (filtros!=null)
                {


                    if (filtros.ContainsKey(SQLPreparadas.AgPedidoOptionalFilter))
                    {
                        query.WhereRaw(SQLPreparadas.AgPedidoTablaOptional + Convert.ToString(filtros[SQLPreparadas.AgPedidoOptionalFilter]) + SQLPreparadas.AgPedidoTablaCerrarParentesis);
                    }


                    if (filtros.ContainsKey(SQLPreparadas.AgPedidoOptionalKeyAlt2))
                    {
                        query.Where(SQLPreparadas.AgPedidoFechaCom, filtros[SQLPreparadas.AgPedidoOptionalKeyAlt2]);
                    }
                    if (filtros.ContainsKey(SQLPreparadas.AgPedidoOptionalKeyAlt))
                    {
                        query.WhereRaw(FiltroDescrip, valoresDescrip.ToArray());
                    }

                    if (filtros.ContainsKey(SQLPreparadas.AgPedidoOptionalKeyAlt2a))
                    {
                        // The state id goes through Convert.ToInt32 before it is concatenated, so
                        // only integer text reaches the raw condition.
                        query.WhereRaw(SQLPreparadas.AgPedidoTablaEstadoId + FuncionesComunes.NNString(Convert.ToInt32(filtros[SQLPreparadas.AgPedidoOptionalKeyAlt2a]).ToString()));
                    }

                    if (filtros.ContainsKey(SQLPreparadas.AgPedidoOptionalKeyAlt0b))
                    {
                        query.Where(SQLPreparadas.AgPedidoParaModificarMailsInt, filtros[SQLPreparadas.AgPedidoOptionalKeyAlt0b]);
                    }

                    // An explicit state in filtros takes precedence; otherwise a non-empty
                    // EstadosPermitidos restricts to that raw id list.
                    if (filtros.ContainsKey(SQLPreparadas.AgPedidoOptional0))
                    {
                        query.Where(SQLPreparadas.AgPedidoTablaEstado, filtros[SQLPreparadas.AgPedidoOptional0]);
                    }
                    else if (EstadosPermitidos!=SQLPreparadas.condicionInicial)
                    {
                        query.WhereRaw(SQLPreparadas.AgPedidoTablaEstado + " IN (" + EstadosPermitidos + ")");
                    }


                    // The two date keys bound the order date using comparison operators taken from
                    // SQLPreparadas, giving a from/to range.
                    if (filtros.ContainsKey(SQLPreparadas.AgPedidoOptional10))
                    {
                        query.Where(SQLPreparadas.AgPedidoFecha, SQLPreparadas.AgPedidoOptional12, filtros[SQLPreparadas.AgPedidoOptional10]);
                    }

                    if (filtros.ContainsKey(SQLPreparadas.AgPedidoOptional14))
                    {
                        query.Where(SQLPreparadas.AgPedidoFecha, SQLPreparadas.AgPedidoOptional16, filtros[SQLPreparadas.AgPedidoOptional14]);
                    }

                    if (filtros.ContainsKey(SQLPreparadas.AgPedidoOptional17))
                    {
                        query.Where(SQLPreparadas.AgPedidoCompFecha, SQLPreparadas.AgPedidoOptional16, filtros[SQLPreparadas.AgPedidoOptional17]);
                    }
                    if (filtros.ContainsKey(SQLPreparadas.AgPedidoOptionalLista1))
                    {
                        query.Where(SQLPreparadas.AgPedidoArticuloStockCodigoBarras, filtros[SQLPreparadas.AgPedidoOptionalLista1]);
                    }

                    if (filtros.ContainsKey(SQLPreparadas.AgPedidoOptionalListaQ))
                    {
                        query.WhereRaw(FuncionesComunes.NNString(filtros[SQLPreparadas.AgPedidoOptionalListaQ]) + SQLPreparadas.AgPedidoTablaOptionalListaC);
                    }
                }

                if (sucu != 0)
                    query.WhereRaw(SQLPreparadas.AgPedidoTablaSucursalSolicitante + sucu.ToString());

                // OrdenXTrans switches to a raw ordering fragment; otherwise orders sort by order
                // date, then by the document date.
                if (OrdenXTrans)
                    query.OrderByRaw("" + SQLPreparadas.sOrderCapaPedido + "");
                else
                    query.OrderBy(SQLPreparadas.AgPedidoFecha, SQLPreparadas.AgPedidoCompFecha);



                // Compilar a SQL + parameters
                var result = compiler.Compile(query);

                string sQuery = result.Sql;

                Context.DB.ImportParameters(result.NamedBindings);

                // Ejecutar consulta + inyectar parámetros
                return Context.Query(sQuery);
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error("Error consultarPedidos Stock " + ex.Message);
                return null;
            }
        }


        /// <summary>
        /// Builds the detail rows of one order. A computed column gives prepared minus ordered
        /// quantity. Stock for depot nDep1 is always selected, while nDep2 and nDep3 add stock
        /// columns only when greater than 0.
        /// </summary>
        public DataTable ConsultarDetallePedidos(int idCabecera, string sArt = "", int nDep1 = 0, int nDep2 = 0, int nDep3 = 0, bool SoloPicking = false)
        {
            try
            {
                var query = new Query(SQLPreparadas.PedidoTablaArticulos);

                query
                    .SelectRaw(SQLPreparadas.AgPedidoTectoMailIntNumint)
                    .Select(SQLPreparadas.AgPedidoTectoMailEstado)
                    .Select(SQLPreparadas.AgPedidoTectoMailDescri)
                    .Select(SQLPreparadas.AgPedidoTectoMailInterno)
                    .SelectRaw(SQLPreparadas.AgPedidoTectoMailCantidad)
                    .SelectRaw(SQLPreparadas.AgPedidoTectoMailCantidadPrep)
                    .SelectRaw(" (" + SQLPreparadas.AgPedidoTectoMailCantidadPrep + " - " + SQLPreparadas.AgPedidoTectoMailCantidad + ")" + SQLPreparadas.AgPedidoTectoMailcaso1)
                    .SelectRaw(SQLPreparadas.AgPedidoTectoMailPrecio)
                    .SelectRaw(SQLPreparadas.AgPedidoTectoMailStock + nDep1.ToString() + SQLPreparadas.AgPedidoTectoMailcaso2)
                    .SelectRaw(SQLPreparadas.AgPedidoTectoMailTotal)
                    .SelectRaw(SQLPreparadas.AgPedidoTectoMailCampo1)
                    .SelectRaw(SQLPreparadas.AgPedidoTectoMailCampo2)
                    .SelectRaw(SQLPreparadas.AgPedidoTectoMailCampo3);

                if (nDep2 > 0)
                {
                    query.SelectRaw(SQLPreparadas.AgPedidoTectoMailStock + nDep2.ToString() + SQLPreparadas.AgPedidoTectoMailcaso3);
                }
                if (nDep3 > 0)
                {
                    query.SelectRaw(SQLPreparadas.AgPedidoTectoMailStock + nDep3.ToString() + SQLPreparadas.AgPedidoTectoMailcaso4);
                }


                query.Select(SQLPreparadas.AgPedidoTectoMailCoddes)
                    .Select(SQLPreparadas.AgPedidoTectoMailDesDes);
                query.SelectRaw(SQLPreparadas.AgPedidoTectoMailCodcom);
                query.SelectRaw(SQLPreparadas.AgPedidoTectoMailNRofac);

                query.Join(SQLPreparadas.AgPedidoTectoMailJoin1Table, SQLPreparadas.AgPedidoTectoMailJoin1Int, SQLPreparadas.AgPedidoTectoInterno, SQLPreparadas.AgLeftJoinKeyword, SQLPreparadas.AgPedidoComprobantes);
                query.Join(SQLPreparadas.AgPedidoTectoMailJoin2Table, SQLPreparadas.AgPedidoTectoMailJoin2ID, SQLPreparadas.AgPedidoTectoMailCodDes, SQLPreparadas.AgLeftJoinKeyword, SQLPreparadas.AgPedidoComprobantes);
                query.Join(SQLPreparadas.AgPedidoTectoMailJoin3Table, SQLPreparadas.AgPedidoTectoMailJoin3CodArs, SQLPreparadas.AgPedidoTectoMailJoin3Interno, SQLPreparadas.AgLeftJoinKeyword, SQLPreparadas.AgPedidoComprobantes);
                query.Join(SQLPreparadas.AgPedidoTectoMailJoin4Table, SQLPreparadas.AgPedidoTectoMailJoin4Key, SQLPreparadas.AgPedidoTectoMailJoin4Value, SQLPreparadas.AgLeftJoinKeyword, SQLPreparadas.AgPedidoComprobantes);
                query.Where(SQLPreparadas.AgPedidoCompNumInt, idCabecera);
                // A specific article filter applies only when sArt differs from
                // SQLPreparadas.condicionInicial.
                if (sArt != SQLPreparadas.condicionInicial)
                {
                    query.Where(SQLPreparadas.AgPedidoTectoInterno, sArt);
                }

                // SoloPicking adds the picking-grid condition and a condition on prepared quantity
                // taken from SQLPreparadas.
                if (SoloPicking)
                {
                    query.WhereRaw(SQLPreparadas.AgPedidoTectoMailGrillaPick);
                    query.WhereRaw(SQLPreparadas.AgPedidoTectoMailCantidadPrep + SQLPreparadas.AgPedidoTectoMailGrillaPickCond);
                }

                query.OrderBy(SQLPreparadas.AgPedidoTectoMailOrderBy);

                // Compilar a SQL + parameters
                var result = compiler.Compile(query);
                string sQuery = result.Sql;
                Context.DB.ImportParameters(result.NamedBindings);

                // The result is also kept in the orderDetails field before being returned; on
                // error that field keeps its previous value and null is returned.
                orderDetails = Context.Query(sQuery);
                return orderDetails;
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error("Error consultarDetallePedidos Stock " + ex.Message);
                return null;
            }
        }

        /// <summary>
        /// Lists the serial numbers recorded for an order's lines by joining the serial table to
        /// the line table.
        /// </summary>
        public DataTable ConsultarConSeriales(int pedidoID)
        {
            try
            {
                DataTable dtSeriales = new DataTable();

                var query = new Query(SQLPreparadas.AgPedidoSerialesTable)
                    .Select(
                     SQLPreparadas.AgPedidoSerialesIDSer,
                     SQLPreparadas.AgPedidoSerialesNombre,
                     SQLPreparadas.AgPedidoSerialesNumSerie,
                     SQLPreparadas.AgPedidoSerialesNoCont
                    );

                    // pedidoID is an int formatted into the condition, so only digits are inserted
                    // into the raw SQL.
                    query.WhereRaw(string.Format(SQLPreparadas.AgPedidoSerialesCondicion, pedidoID));
                    query.Join(SQLPreparadas.AgPedidoTectoMailJoin1Table, SQLPreparadas.AgPedidoTectoMailJoin1Int, SQLPreparadas.AgPedidoSerialesIDSer, SQLPreparadas.AgLeftJoinKeyword, SQLPreparadas.AgPedidoComprobantes);

                // Compilar a SQL + parameters
                var result = compiler.Compile(query);

                string sQuery = result.Sql;

                Context.DB.ImportParameters(result.NamedBindings);

                // Ejecutar consulta + inyectar parámetros
                dtSeriales = Context.Query(sQuery);

                MyLogger.logger.Information("Seriales consultados exitosamente.");
                return dtSeriales;
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error("Error consultarDetallePedidos Stock " + ex.Message);
                return null;
            }
        }

        /// <summary>
        /// Finishes an order when every line is in a state allowed by the CFinalPedido parameter.
        /// Without that parameter the method logs and returns false. If some line is not allowed,
        /// it returns true without changing anything.
        /// </summary>
        public bool CambiarEstadoPedido(int pedidoid)
        {
            try
            {
                if (Context.PH.Setear(SQLPreparadas.CFinalPedido))
                {
                    // The final state is copied to a local before PH.Setear is called again for
                    // CChequearPick, which is followed by reads of PH.BOOLE1_ and PH.MEMO2_.
                    decimal nEstadoFinal = Context.PH.NUMER1_;
                    bool bFinalizar = true;


                    DataTable dt = new DataTable();
                    var query = new Query(SQLPreparadas.AgPedidoTableTotal).SelectRaw(SQLPreparadas.sTotalDetalleCab)
                        .WhereRaw(string.Format(SQLPreparadas.sCondicionTotalDetallePedido, pedidoid));



                    // Compilar a SQL + parameters
                    var result = compiler.Compile(query);

                    string sQuery = result.Sql;

                    Context.DB.ImportParameters(result.NamedBindings);

                    // Ejecutar consulta + inyectar parámetros
                    dt = Context.Query(sQuery);

                    foreach (DataRow drow in dt.Rows)
                    {
                        // Each line state is checked with a text Contains on TEXTO1_; with "4,5"
                        // there, a line in state 5 passes and a line in state 3 blocks finishing.
                        if (!Context.PH.TEXTO1_.Contains(Convert.ToInt32(drow[SQLPreparadas.AgPedidoTableTotalEstado]).ToString()))
                        {
                            bFinalizar = false;
                        }
                    }

                    if (bFinalizar)
                    {
                        MOVNOCONTABLES PED = new MOVNOCONTABLES(Context);
                        PED.NUMINT_ = pedidoid;
                        if (!PED.Validar())
                        {
                            MyLogger.logger.Error("Error al leer la tabla MOVNOCONTABLES con id " + pedidoid + " al querer cambiar el estado");
                            return false;
                        }

                        // Because the && short-circuits, BOOLE1_ is read only when CChequearPick
                        // exists; if it does not exist, the order gets the normal final state.
                        bool bControlarPick = (Context.PH.Setear(SQLPreparadas.CChequearPick) && Context.PH.BOOLE1_);
                        // No line with a PREPAR value above zero counts as nothing pending in
                        // picking.
                        bool bNOPendPicking = !dt.AsEnumerable().Any(row => row.Field<decimal>(SQLPreparadas.AgPedidoTableTotalPrepar) > decimal.Zero);

                        // When picking control is on and nothing is pending, the state comes from
                        // MEMO2_; otherwise the final state from CFinalPedido is used.
                        if (bControlarPick && bNOPendPicking)
                        {
                            PED.ESTADO_ = FuncionesComunes.NNInt16(Context.PH.MEMO2_);
                        }
                        else
                        {
                            PED.ESTADO_ = FuncionesComunes.NNInt16(nEstadoFinal);
                        }

                        if (!PED.Modificar())
                        {
                            MyLogger.logger.Error("Error al MODIFICAR la tabla MOVNOCONTABLES con id " + pedidoid + " al querer cambiar el estado");
                            return false;
                        }
                    }
                }
                else
                {
                    MyLogger.logger.Error("No existe Parametro para CAMBZZ_ESTADOFINAL");
                    return false;
                }
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error("Error al modificar Estado de pedido con ID " + pedidoid + " " + ex.Message);
                return false;
            }

            return true;

        }

        /// <summary>
        /// Updates one order line's state and user, optionally its prepared quantity, and records
        /// serials for it, all in one transaction on Context. Every failure rolls back and returns
        /// false.
        /// </summary>
        public bool CambiarEstadoLineasTomadas(int numLinea, short estado, short usuario, int cantidadPreparada = 0, List<int> nrosSer = null)
        {
            try
            {

                Context.InicioTransaccion();

                DETMOVNOCONART PED = new DETMOVNOCONART(Context);

                PED.NUMINT_ = numLinea;
                if (!PED.Validar())
                {
                    MyLogger.logger.Error("Error al leer linea en DETMOVNOCONART con numInt de linea" );
                    Context.RollbackTransaccion();
                    return false;
                }
                // The prepared quantity is overwritten for state 4 or a non-zero quantity; in
                // state 4 with the default 0 this resets PREPAR_ to 0. In other cases the stored
                // value is kept.
                if (estado == 4 || cantidadPreparada != 0)
                {
                    PED.PREPAR_ = cantidadPreparada;
                }

                PED.ESTADO_ = estado;
                PED.USUARI_ = usuario;
               
                if (!PED.Modificar())
                {
                    MyLogger.logger.Error("Error al MODIFICAR la tabla DETMOVNOCONART con el cambio de estado" );
                    Context.RollbackTransaccion();
                    return false;
                }

                // 🔹 Validación final: insertar seriales solo si vienen en la lista
                if (nrosSer != null && nrosSer.Count > 0)
                {
                    // One MOVSERIALESNOCON object, linked to the line with quantity 1, is reused
                    // while NROSER_ changes for each serial.
                    MOVSERIALESNOCON PrBUSERIAL = new MOVSERIALESNOCON(Context)
                    {
                        NOCONT_ = numLinea,
                        CANTID_ = 1
                    };

                    foreach (int serial in nrosSer)
                    {
                        PrBUSERIAL.NROSER_ = serial;

                        // A serial is added only when Validar is false for it, so serials already
                        // recorded for the line are skipped rather than duplicated.
                        if (!PrBUSERIAL.Validar())
                        {
                            if (!PrBUSERIAL.Agregar())
                            {
                                MyLogger.logger.Error("Error al MODIFICAR la tabla DETMOVNOCONART con el cambio de estado");
                                Context.RollbackTransaccion();
                                return false;
                            }
                        }
                    }
                }



                Context.FinTransaccion();
                return true;
            }
            catch (Exception ex)
            {
                Context.RollbackTransaccion();
                MyLogger.logger.Error("Error al modificar Estado : " + ex.Message);
            }

            // Reached only after an exception, which has been rolled back and logged.
            return false;

        }
    }
}
