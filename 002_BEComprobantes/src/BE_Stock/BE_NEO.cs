/*
 * Compares stock held by the NEO robot with local stock for one configured location, and exchanges
 * order and adjustment files with that robot. Reading HayRobotNEO loads the settings the other
 * methods use; until it succeeds, SQLConnString is empty and Ubicacion is 0. Stock differences
 * become DET_MOV_ARTICULOS lines, which UpdateAllStock posts through BEComproStock. EnviarPedido
 * and EnviarAjuste write a CSV for the robot inside an EN transaction. Proceso_Respuesta_NEO later
 * polls for the robot's reply CSV, which shares the same number-based file name, and writes
 * prepared quantities back under a second environment instance with its own transaction.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Threading.Tasks;
using BE_Comprobantes;
using SylaVel;
using CsvHelper;
using CsvHelper.Configuration;
using Comunes;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using UtilData.Dapper;
using BE_Stock.Arti;


namespace BE_Stock
{
  public class BE_NEO
	{
        /// <summary>
        /// Raised with progress and error text while files are sent and replies are read; the
        /// null-conditional Invoke calls make it optional, and handlers run on the caller's thread
        /// before the method continues.
        /// </summary>
        public delegate void StateChangeEventHandler(String msg);
        public event StateChangeEventHandler StateChange;

		public Entorno EN;
        
        /// <summary>
        /// Built once in the constructor from EN and used only when a reply is processed;
        /// UpdateAllStock builds its own BEStock instead.
        /// </summary>
        private BEStock StockHelper;

        /// <summary>
        /// Location number that every query and the robot-flag check filter on; HayRobotNEO sets it
        /// from NUMER2_, and UbicacionCompra from NUMER1_.
        /// </summary>
        public int Ubicacion = 0;
        public int UbicacionCompra = 0;
        public string ComproAJU;
        /// <summary>
        /// Prefix of every CSV path built here (send and reply); starts from Robot.UnidadBase and
        /// is replaced by the configured text when HayRobotNEO succeeds.
        /// </summary>
        public string UnidadBase = Robot.UnidadBase;
        /// <summary>
        /// Connection string handed to SQLServerHelper by GetStockNEO; stays empty until
        /// HayRobotNEO returns true.
        /// </summary>
        public string SQLConnString = String.Empty;

        public BE_NEO(Entorno valEN)
		{
			EN = valEN;
            StockHelper = new BEStock(EN);
        }
        /// <summary>
        /// Not a plain getter: each read re-runs EN.PH.Setear and overwrites ComproAJU, UnidadBase,
        /// both locations and SQLConnString. It returns true only when the key is found and BOOLE1_
        /// is set; otherwise the fields keep their previous values.
        /// </summary>
        public bool HayRobotNEO
        {
            get
            {
                if (EN.PH.Setear(Robot.KEY_ROBOT_NEO))
                {
                    if (EN.PH.BOOLE1_)
                    {
                        ComproAJU = EN.PH.TEXTO1_;
                        UnidadBase = EN.PH.TEXTO2_;
                        // An empty configured value falls back to the default, so file paths never
                        // lose their prefix.
                        if (UnidadBase == String.Empty)
                            UnidadBase = Robot.UnidadBase;
                        UbicacionCompra = FuncionesComunes.NNInt32(EN.PH.NUMER1_);
                        Ubicacion = FuncionesComunes.NNInt32(EN.PH.NUMER2_);
                        SQLConnString = EN.PH.MEMO1_;
                        return true;
                    }
                    return false;
                }
                return false;
            }
        }
        /// <summary>
        /// Builds the query as base text, an optional code filter, then ordering. With the default
        /// empty ID every row comes back. Single quotes in ID are doubled before splicing, so "A'1"
        /// is sent as "A''1".
        /// </summary>
        public async Task<DataTable> GetStockNEO(string ID="")
        {
            string sql = NEO.SQLGetStockNEO;
            if (ID!= String.Empty)
                sql += NEO.SQLGetStockNEO_ID + ID?.Replace("'", "''") + NEO.SQLGetStockNEO_ID2;

            sql += NEO.SQLGetStockNEO_ORDEN;
            return  await SQLServerHelper.ExecuteSqlCommandAsync(sql, SQLConnString);
         }

        /// <summary>
        /// Reads the stock column from the first row only; no row gives 0, so an article missing
        /// from NEO looks the same as one with zero stock.
        /// </summary>
        public async Task<int> GetStockNEOForID(string ID)
        {
            DataTable dt = await GetStockNEO(ID);
            if (dt.Rows.Count > 0)
            {
                return FuncionesComunes.NNInt32(dt.Rows[0][NEO.SQLGetStockNEO_Campo]);
            }
            return 0;
        }
        /// <summary>
        /// Keeps the rows whose DEP equals Ubicacion, groups them by article code and, for each
        /// group, waits on one NEO stock query. A line with quantity NEO stock minus ordered
        /// quantity is added whenever they differ; e.g. NEO 10 and order 7 gives +3.
        /// </summary>
        public List<DET_MOV_ARTICULOS> GetListaDeAjusteStockDelPedido(DataTable dtReglas)
        {
            List<DET_MOV_ARTICULOS> ListaArticulosAjustar = new List<DET_MOV_ARTICULOS>();
            try
            {

                // Filtrar solo las filas donde la ubicación es la misma que la del depósito
                var filteredRows = dtReglas.AsEnumerable()
                    .Where(row => FuncionesComunes.NNInt32(row[Ped.DEP]) == this.Ubicacion);
                // Agrupar por código de artículo
                var groupedByArticle = filteredRows.GroupBy(row => row.Field<string>(Act.CODIGO));

                if (groupedByArticle.Count() > 0)
                {
                    foreach (var group in groupedByArticle)
                    {


                        int STKNeo = GetStockNEOForID(group.Key).Result;
                        // Tomar la cantidad de la primera fila del grupo
                        int CantidadPedido = FuncionesComunes.NNInt32(group.First()[Act.CANTIDAD]);

                        // Equal values add nothing. Rows after the first in a group have no effect
                        // on the amount.
                        if (STKNeo != CantidadPedido)
                        {
                            ListaArticulosAjustar.Add(new DET_MOV_ARTICULOS(EN)
                            {
                                ARTICU_ = group.Key,
                                CANTID_ = (STKNeo - CantidadPedido)
                            }); ; ; ;
                        }



                    }
                }
            }
            catch (Exception e)
            {
                // Any failure is logged and the lines gathered up to that point are discarded,
                // so an empty list comes back instead of a partial one.
                MyLogger.logger.Error(e, Robot.ConsultarEstadoDeStockEnNeo);
                ListaArticulosAjustar.Clear();
            }
            return ListaArticulosAjustar;
        }

        /// <summary>
        /// Loads the order's detail rows for this location through a filter built from Ped
        /// constants, then emits one line per row with the AJUSTE value negated (AJUSTE 4 gives
        /// CANTID_ -4). A null table or no rows returns an empty list.
        /// </summary>
        public List<DET_MOV_ARTICULOS> GetListaDeAjustePorFaltante(int idPedido)
        {
            List<DET_MOV_ARTICULOS> ListaArticulosAjustar = new List<DET_MOV_ARTICULOS>();
            DETMOVNOCONART detalleFaltantes = new DETMOVNOCONART(EN);
            detalleFaltantes.Consultar(detalleFaltantes.dt, Ped.IDPED + idPedido.ToString() 
                + Ped.AND_DEP + this.Ubicacion.ToString() + Ped.AND_AJUSTE_NOT_NULL);

            if (detalleFaltantes.dt != null && detalleFaltantes.dt.Rows.Count > 0)
            {
                foreach (DataRow dr in detalleFaltantes.dt.Rows)
                {
                    ListaArticulosAjustar.Add(new DET_MOV_ARTICULOS(EN)
                    {
                        ARTICU_ = FuncionesComunes.NNString(dr[Ped.CODIGO]),
                        CANTID_ = (-1) * FuncionesComunes.NNDecimal(dr[Ped.AJUSTE])
                    }); ;
                }
}
            return ListaArticulosAjustar;

        }

        /// <summary>
        /// Reads all NEO stock and the local stock for Ubicacion, then matches by article code.
        /// Matched articles whose quantities differ get NEO minus local (NEO 5, local 8 gives -3)
        /// and increase the count. Local articles left unmatched with non-zero stock get a line
        /// that brings them to zero. All lines are posted in one call. The return value counts only
        /// the matched differences; it is -1 when anything throws.
        /// </summary>
        public async Task<int> UpdateAllStock()
        {
            int Can = 0;
            
            try
            {
                DataTable dtStockNEO = await GetStockNEO();

                BEStock stock = new BEStock(EN);
                var odt = await stock.ConsultarElementosAsync(new Dictionary<string, object> {
                    { NEO.FiltroDeposito, this.Ubicacion }
                }, 0, 100);

                // If odt is not a sequence of Producto, this cast throws and the method returns
                // -1.
                var stockSabio = ((IEnumerable<Comunes.Models.Stock.Producto>)odt)
                    .Select(r => r)
                    .ToList();

                List<DET_MOV_ARTICULOS> ListaArticulosAjustar = new List<DET_MOV_ARTICULOS>();
                // SI EL ARTICULO NO EXISTE EN EL BASIN LO IGNORO
                foreach (DataRow dr in dtStockNEO.Rows)
                {
                    int STKNeo = FuncionesComunes.NNInt32(dr[NEO.SQLGetStockNEO_Campo]);
                    string CODIGO_NEO = FuncionesComunes.NNString(dr[NEO.SQLGetStockNEO_Codigo]);
                    // Linear search; with duplicate codes in the local list, the first match is
                    // used and only that entry is removed below.
                    Comunes.Models.Stock.Producto ArtiSabio = stockSabio.FirstOrDefault(x => x.CODART == CODIGO_NEO);

                    if (ArtiSabio == null)
                    {
                        continue;
                    }
                    // The same stock.Art is reused for every row; an article failing Validar skips
                    // the removal below, so it stays in stockSabio and is zeroed later if its
                    // stock is non-zero.
                    stock.Art.CODIGO_ = ArtiSabio.CODART;
                    if (!stock.Art.Validar())
                    {
                        continue;
                    }
                    int STKSabio = FuncionesComunes.NNInt32(ArtiSabio.STKFIS);
                    if (STKNeo != STKSabio)
                    {
                        Can++;
                        ListaArticulosAjustar.Add(new DET_MOV_ARTICULOS(EN)
                        {
                            ARTICU_ = ArtiSabio.CODART,
                            CANTID_ = (STKNeo - STKSabio)
                        }); ;
                    }

                    // Removing matched entries leaves stockSabio holding only the local articles
                    // that NEO did not report (or that failed validation).
                    stockSabio.Remove(ArtiSabio);
                }

                // Si Queda algun artículo A IGNORAR LO PONGO EN 0
                foreach (var arti in stockSabio.Where(x => x.STKFIS != 0))
                {
                    // For example, STKFIS 6 yields -6. These lines are posted but not added to
                    // Can.
                    ListaArticulosAjustar.Add(new DET_MOV_ARTICULOS(EN)
                    {
                        ARTICU_ = arti.CODART,
                        CANTID_ = -1 * FuncionesComunes.NNInt32(arti.STKFIS)
                    });
                }

                if (ListaArticulosAjustar.Count > 0)
                {
                    BEComproStock comproStock = new BEComproStock(EN);
                    // Nothing is posted when no line was built; the adjustment uses the configured
                    // ComproAJU, both locations and robotAJU.Obs.
                    comproStock.AjustarStkPosicion(this.ComproAJU, Ubicacion, ListaArticulosAjustar, this.UbicacionCompra, robotAJU.Obs);


                }

            }
            catch (Exception e)
            {
                // A -1 result keeps a failure distinct from 0, which means no differences were
                // found.
                Can = -1; // Error
            }
            return Can;
        }

        /// <summary>
        /// Writes one headerless row per item using the configured separator and invariant culture.
        /// CsvHelper's auto-mapping orders columns by Producto's property declaration order.
        /// StreamWriter replaces any existing file at that path.
        /// </summary>
        private void CrearArchivoCSV(string rutaArchivo, List<Producto> productos)
        {
            // Configuración del CSV
            var config = new CsvConfiguration(System.Globalization.CultureInfo.InvariantCulture)
            {
                Delimiter = Robot.SeparadorCampos,
                HasHeaderRecord = false // No tiene encabezados
            };

            using (var writer = new StreamWriter(rutaArchivo))
            using (var csvWriter = new CsvWriter(writer, config))
            {
                // Escribir los registros en el archivo CSV
                csvWriter.WriteRecords(productos);
            }
        }
        /// <summary>
        /// Maps each headerless row to ProductoRespuesta by column position. ToList runs inside the
        /// using blocks because GetRecords is lazy and would fail once the reader is disposed.
        /// </summary>
        private List<ProductoRespuesta> LeerArchivoCSV(string rutaArchivo)
        {
            // Configuración del CSV
            var config = new CsvConfiguration(System.Globalization.CultureInfo.InvariantCulture)
            {
                Delimiter = Robot.SeparadorCampos,
                HasHeaderRecord = false // No tiene encabezados
            };

            using (var reader = new StreamReader(rutaArchivo))
            using (var csvReader = new CsvReader(reader, config))
            {
                // Leer y devolver los registros del archivo CSV
                return csvReader.GetRecords<ProductoRespuesta>().ToList();
            }
        }

        /// <summary>
        /// Throws when the order does not validate. It also throws when rows without an adjustment
        /// exist but the order state differs from EstadoEnPreparacion. With no such rows, or a
        /// location without the ROBOT_ flag, it returns false without sending. Failures inside the
        /// transaction are logged, rolled back and reported through StateChange, and the method
        /// returns false. True means the file was written and the transaction committed.
        /// </summary>
        public bool EnviarPedido(int idPedido, Int16 EstadoEnPreparacion)
        {
            bool Envio = false;
            MOVNOCONTABLES Mov = new MOVNOCONTABLES(EN);
            Mov.NUMINT_ = idPedido;
            if (!Mov.Validar())
                throw new Exception(Robot.PedidoInexistente);

            DETMOVNOCONART DetMoc = new DETMOVNOCONART(EN);
            DetMoc.Consultar(DetMoc.dt, Ped.IDPED + idPedido.ToString() + DET_AJUSTE.AND_DEP + this.Ubicacion.ToString() + Ped.AND_AJUSTE_NULL);

            string Comprobante = String.Empty;
            string Cadena = String.Empty;

            if (DetMoc.dt != null && DetMoc.dt.Rows.Count > 0)
            {
                if (Mov.ESTADO_ != EstadoEnPreparacion)
                    throw new Exception(Robot.PedidoEnPreparacion);

                // This local shadows the field, so the field is reached as this.Ubicacion.
                UBICACIONES_ART Ubicacion = new UBICACIONES_ART(EN);
                Ubicacion.NUMERO_ = this.Ubicacion;

                if (Ubicacion.Validar() && Ubicacion.ROBOT_)
                {
                    try
                    {
                        EN.InicioTransaccion();
                        StateChange?.Invoke(Robot.CreandoCSVParaNEO);

                        // The reply read later by Proceso_Respuesta_NEO uses the same prefix and
                        // number with NEO.NombreArchivoRespuesta.
                        string ArchivoCSV = UnidadBase + idPedido.ToString(BE_Clases.ENT.FORMATO_UNIVERSAL) + NEO.NombreArchivoEnvio;
                        List<Producto> ListaProductos = new List<Producto> { };
                        DateTime FHora = EN.FechaServer();
                        // One server timestamp is shared by every row of the file.
                        string FechaHoraCSV = FHora.ToString(Robot.FechaHoraEnvioArchivo);

                        int cantidadfaltantes = 0;
                        String msg = String.Empty;
                        foreach (DataRow dr in DetMoc.dt.Rows)
                        {
                            DetMoc.SetProperty(dr);
                            string Codigo = DetMoc.CODART_;
                            string Cantidad = DetMoc.PREPAR_.ToString();

                            // Each sent row is moved to state 2 inside the transaction, so a
                            // rollback restores it; replies set the same state.
                            DetMoc.ESTADO_ = 2;
                            DetMoc.Modificar();
                            ListaProductos.Add(new Producto
                            {
                                FechaHora = FechaHoraCSV,
                                NumeroPedido = idPedido.ToString(BE_Clases.ENT.FORMATO_UNIVERSAL),
                                Codigo = Codigo,
                                Cantidad = Cantidad
                            });
                            cantidadfaltantes++;
                            // Accumulates one text entry per line for the GrabarLog call below.
                            msg += Cantidad + Ped.COMA + Codigo + Ped.SEPARADOR + DetMoc.DESCRI_ + Ped.PUNTOYCOMA;
                        }

                        // Second query reuses DetMoc.dt, replacing the rows already sent; these
                        // rows carry AJUSTE_ as their file quantity.
                        DetMoc.Consultar(DetMoc.dt, Ped.IDPED + idPedido.ToString() + Ped.AND_DEP + this.Ubicacion.ToString() + Ped.AND_AJUSTE_NOT_NULL);
                        if (DetMoc.dt != null && DetMoc.dt.Rows.Count > 0)
                        {
                            foreach (DataRow dr in DetMoc.dt.Rows)
                            {
                                DetMoc.SetProperty(dr);
                                string Codigo = DetMoc.CODART_;
                                string Cantidad = DetMoc.AJUSTE_.ToString();

                                ListaProductos.Add(new Producto
                                {
                                    FechaHora = FechaHoraCSV,
                                    NumeroPedido = idPedido.ToString(BE_Clases.ENT.FORMATO_UNIVERSAL),
                                    Codigo = Codigo,
                                    Cantidad = Cantidad
                                });
                                cantidadfaltantes++;
                                msg += Ped.MENOS + Cantidad + Ped.COMA + Codigo + Ped.SEPARADOR + DetMoc.DESCRI_ + Ped.PUNTOYCOMA;
                            }
                        }


                        // The file is written before the log entry and the commit, so a later
                        // failure rolls back the row states while the file stays on disk.
                        CrearArchivoCSV(ArchivoCSV, ListaProductos);
                        StateChange?.Invoke(Robot.CreandoCSVParaNEOOK);
                        MyLogger.logger.Information(Robot.EnvioPedidoANEO, Robot.Produccion, idPedido, ListaProductos);
                        

                        EN.GrabarLog(
                            Robot.TablaLog,
                            Robot.EnvioPedido + Mov.COMPRO_ + Mov.NROCOM_ + Ped.PUNTOYCOMA + msg,
                            idPedido,
                            String.Empty);

                        // Envio becomes true only after a successful commit.
                        EN.FinTransaccion();
                        Envio = true;
                    }
                    catch (Exception e)
                    {
                        EN.GrabarLog(
                            Robot.TablaLog,
                            Robot.ErrorEnvioPedido + Mov.COMPRO_ + Mov.NROCOM_ + Ped.PUNTOYCOMA,
                            idPedido,
                            String.Empty);

                        MyLogger.logger.Error(Robot.FalloEnvioPedido + Comprobante + Ped.PUNTOYCOMA + Cadena + Ped.PUNTOYCOMA, idPedido, e);
                        EN.RollbackTransaccion();
                        StateChange?.Invoke(Robot.ErrorDeConexion + Comprobante + Ped.PUNTOYCOMA + Cadena + Ped.PUNTOYCOMA + e.Message);
                    }
                }
            }
            return Envio;
        }


        /// <summary>
        /// Follows the same flow as EnviarPedido, but reads the adjustment's non-annulled lines for
        /// this location, checks no state and modifies no detail row. The file name uses the same
        /// pattern keyed only by number, so an adjustment and an order with equal numbers share one
        /// path.
        /// </summary>
        public bool EnviarAjuste(int idAjuste)
        {
            bool Envio = false;
            MOV_ARTICULOS Mov = new MOV_ARTICULOS(EN);
            Mov.NROINT_ = idAjuste;
            if (!Mov.Validar())
                throw new Exception(Robot.AjusteInexistente);

            DET_MOV_ARTICULOS DetMoc = new DET_MOV_ARTICULOS(EN);
            DetMoc.Consultar(DetMoc.dt, DET_AJUSTE.IDPED + idAjuste.ToString()
                + DET_AJUSTE.AND_DEP + this.Ubicacion.ToString() + DET_AJUSTE.AND_NO_ANULADO);

            string Comprobante = String.Empty;
            string Cadena = String.Empty;


            if (DetMoc.dt != null && DetMoc.dt.Rows.Count > 0)
            {

                UBICACIONES_ART Ubicacion = new UBICACIONES_ART(EN);
                Ubicacion.NUMERO_ = this.Ubicacion;

                if (Ubicacion.Validar() && Ubicacion.ROBOT_)
                {
                    try
                    {
                        // This transaction is committed on success and rolled back on failure.
                        EN.InicioTransaccion();
                        StateChange?.Invoke(Robot.CreandoCSVParaNEO);

                        string ArchivoCSV = UnidadBase + idAjuste.ToString(BE_Clases.ENT.FORMATO_UNIVERSAL) + NEO.NombreArchivoEnvio;
                        List<Producto> ListaProductos = new List<Producto> { };
                        DateTime FHora = EN.FechaServer();
                        string FechaHoraCSV = FHora.ToString(Robot.FechaHoraEnvioArchivo);

                        int cantidadfaltantes = 0;
                        String msg = String.Empty;
                        foreach (DataRow dr in DetMoc.dt.Rows)
                        {
                            DetMoc.SetProperty(dr);
                            string Codigo = DetMoc.ARTICU_;
                            // The sign is flipped for the robot: CANTID_ -3 is sent as "3", and 2
                            // as "-2".
                            string Cantidad = FuncionesComunes.NNInt32(-1 * DetMoc.CANTID_).ToString();

                            ListaProductos.Add(new Producto
                            {
                                FechaHora = FechaHoraCSV,
                                NumeroPedido = idAjuste.ToString(BE_Clases.ENT.FORMATO_UNIVERSAL),
                                Codigo = Codigo,
                                Cantidad = Cantidad
                            });
                            cantidadfaltantes++;
                            msg += Cantidad + Ped.COMA + Codigo + Robot.Separador2;
                        }


                        CrearArchivoCSV(ArchivoCSV, ListaProductos);
                        StateChange?.Invoke(Robot.CreandoCSVParaNEOOK);
                        MyLogger.logger.Information(Robot.EnvioAjusteANEO, Robot.Produccion, idAjuste, ListaProductos);


                        EN.GrabarLog(
                            Robot.TablaLog,
                            Robot.EnvioAjuste + Mov.COMPRO_ + Mov.NROCOM_ + Ped.PUNTOYCOMA + msg,
                            idAjuste,
                            String.Empty);

                        EN.FinTransaccion();
                        Envio = true;
                    }
                    catch (Exception e)
                    {
                        // Here the rollback runs before the error log entry, the reverse of
                        // EnviarPedido.
                        EN.RollbackTransaccion();
                        EN.GrabarLog(
                            Robot.TablaLog,
                            Robot.ErrorEnvioAjuste + Mov.COMPRO_ + Mov.NROCOM_ + Ped.PUNTOYCOMA,
                            idAjuste,
                            String.Empty);

                        MyLogger.logger.Error(Robot.FalloEnvioAjuste + Comprobante + Ped.PUNTOYCOMA + Cadena + Ped.PUNTOYCOMA, idAjuste, e);
                        StateChange?.Invoke(Robot.ErrorDeConexion + Comprobante + Ped.PUNTOYCOMA + Cadena + Ped.PUNTOYCOMA + e.Message);
                    }
                }
            }
            return Envio;
        }
        /// <summary>
        /// Polls up to 20 times, one second apart, and stops once the file shows the same size on
        /// two consecutive checks. For example, sizes 120 then 120 stop at the second sighting. A
        /// file still growing after the last poll is processed anyway. If the file never appears,
        /// the method returns with no event and no log.
        /// </summary>
        public void Proceso_Respuesta_NEO(int idPedido)
        {
            string ArchivoRespuesta = UnidadBase + idPedido.ToString(BE_Clases.ENT.FORMATO_UNIVERSAL)+ NEO.NombreArchivoRespuesta;
            
            
            // Espero a que el robot cree el archivo de respuesta.
            long lastFileSize = -1;
            for (int i = 0; i < 20; i++)
            {
                if (File.Exists(ArchivoRespuesta))
                {
                    long currentSize = new FileInfo(ArchivoRespuesta).Length;
                    if (lastFileSize == currentSize)
                    {
                        // El archivo termino de crearse
                        break;
                    }
                    lastFileSize = currentSize;
                }
                System.Threading.Thread.Sleep(1000); // Mili segundos
            }

            if (File.Exists(ArchivoRespuesta))
            {
                // A separate environment instance with its own transaction, so these updates
                // commit or roll back independently of EN.
                using (var EN2 = Entorno.GetInstance(false))
                {
                    try
                    {
                        EN2.InicioTransaccion();

                        

                        MOVNOCONTABLES Mov = new MOVNOCONTABLES(EN2);
                        Mov.NUMINT_ = idPedido;
                        if (!Mov.Validar())
                            throw new Exception(Robot.PedidoInexistente);

                        string Msg = Ped.LEYENDO_RESPUESTA_NEO + Mov.COMPRO_ + Ped.GUION + Mov.NROCOM_;
                        StateChange?.Invoke(Msg);

                        List<ProductoRespuesta> ListaProductos = LeerArchivoCSV(ArchivoRespuesta);
                        

                        DETMOVNOCONART DetMoc = new DETMOVNOCONART(EN2);
                        String msg = String.Empty;
                        foreach (ProductoRespuesta pr in ListaProductos)
                        {
                            // Invariant parsing with NumberStyles.Number accepts "12.5" as 12.5
                            // and treats a comma as a group separator, so "12,5" becomes 125. A
                            // malformed value throws and rolls back every line of this reply.
                            decimal CantidadRespuesta = decimal.Parse(pr.Cantidad, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture);
                            // Matches on order, code (quotes doubled), location and a prepared
                            // quantity equal to the reply quantity. Only a single match is
                            // updated; zero or several matches skip the line silently.
                            DetMoc.Consultar(DetMoc.dt, Ped.IDPED + idPedido.ToString() + Ped.AND_CODART + pr.Codigo?.Replace("'", "''") + 
                                Ped.AND_DEP_CODART + this.Ubicacion.ToString() + Ped.AND_PREPAR + CantidadRespuesta.ToString(System.Globalization.CultureInfo.InvariantCulture));
                            if (DetMoc.dt.Rows.Count == 1) // Valido que sea único.
                            {
                                DetMoc.NUMINT_ = FuncionesComunes.NNInt32(DetMoc.dt.Rows[0][Ped.NUMINT]);
                                if (DetMoc.Validar())
                                {
                                    // Prepared quantity is sent minus missing, e.g. Cantidad 10
                                    // and Faltante 3 store 7.
                                    decimal Prep = FuncionesComunes.NNDecimal(pr.Cantidad) - FuncionesComunes.NNDecimal(pr.Faltante);
                                    DetMoc.PREPAR_ = Prep;
                                    DetMoc.ESTADO_ = 2;
                                    DetMoc.Modificar();
                                    msg += DetMoc.PREPAR_.ToString() + Ped.COMA + DetMoc.CODART_ + Ped.SEPARADOR + DetMoc.DESCRI_+ Ped.PUNTOYCOMA;
                                    
                                }
                            }
                        }

                        // Called once after all lines, with Mov and DetMoc passed by reference;
                        // Mov is read afterwards for the log text.
                        StockHelper.VerificaSiPasaAYaPreparado(ref Mov, ref DetMoc);

                        MyLogger.logger.Information(Robot.PedidoPreparado, Robot.Produccion, idPedido);

                        EN2.GrabarLog(
                            Robot.TablaLogRespuesta,
                            Robot.RecibidaRespuestaNEO + Mov.COMPRO_ + Mov.NROCOM_ + Ped.PUNTOYCOMA + msg,
                            idPedido,
                            String.Empty);

                        

                        // The reply file is left in place by this method whether the commit
                        // succeeds or not.
                        EN2.FinTransaccion();
                    }
                    catch (Exception e)
                    {
                        EN2.RollbackTransaccion();
                        MyLogger.logger.Error(Robot.ErrorEnDepartoDe, Robot.Produccion, idPedido, e);
                        StateChange?.Invoke(e.Message);
                    }
                }
            }
        }

        /// <summary>
        /// Column order in the sent file follows this declaration order, so reordering the
        /// properties changes the file layout.
        /// </summary>
        private class Producto
        {
            public string FechaHora { get; set; }
            public string NumeroPedido { get; set; }
            public string Codigo { get; set; }
            public string Cantidad { get; set; }
        }

        /// <summary>
        /// Read by position from the reply file; all fields are strings, and Proceso_Respuesta_NEO
        /// parses Cantidad and Faltante itself.
        /// </summary>
        private class ProductoRespuesta
        {
            public string FechaHora { get; set; }
            public string NumeroPedido { get; set; }
            public string Codigo { get; set; }
            public string Cantidad { get; set; }
            public string Faltante { get; set; }
        }
    }
}
