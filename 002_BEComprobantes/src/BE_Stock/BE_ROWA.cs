/*
 * Connects the business layer to a ROWA storage robot through the CareFusion storage-system
 * library and keeps local stock records in step with it. Settings come from the "ROWA" parameter
 * record each time HayRobotROWA is read. The constructor reads that record once and builds the
 * robot client only when the robot is enabled. Conectar must succeed before the robot's pack-input
 * requests reach StorageSystem_PackInputRequested, which accepts or rejects scanned packs and
 * books the accepted ones. EnviarPedido and EnviarAjuste send output orders, and Output_Finished
 * writes an order's result back to its lines in a fresh environment and transaction.
 */
using CareFusion.Lib.StorageSystem;
using CareFusion.Lib.StorageSystem.Consts;
using CareFusion.Lib.StorageSystem.Input;
using CareFusion.Lib.StorageSystem.Output;
using CareFusion.Lib.StorageSystem.State;
using Comunes;
using Comunes.Models.Stock;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Threading.Tasks;

namespace BE_Stock
{
    /// <summary>
    /// Dispose also disposes the environment passed to the constructor, not just the robot client.
    /// </summary>
    public class BE_ROWA:IDisposable
    {
        public SylaVel.Entorno EN;
        public string IP = "127.0.0.1";
        public int Puerto = 0;
        public int Ubicacion= 0;
        public int UbicacionCompra = 0;
        public int MaxPort = 0;
        /// <summary>
        /// Last output port handed out by PuertoSalida; it starts at 0, so the first read yields 2
        /// in both rotation modes.
        /// </summary>
        private int Salida_ = 0;
        public string ComproAJU;
        public bool SinIngreso;
        public string Estado;
        private RowaStorageSystem StorageSystem;
        private BEStock StockHelper;

        public delegate void StateChangeEventHandler(string msg);
        /// <summary>
        /// Raised with robot state names, progress texts and error messages; every raise site uses
        /// ?.Invoke, so having no subscriber is fine.
        /// </summary>
        public event StateChangeEventHandler StateChange;

        public BE_ROWA(SylaVel.Entorno valEN)
        {
            EN = valEN;
            StockHelper = new BEStock(EN);
            // Reading HayRobotROWA also loads IP, port, locations and the other settings, so
            // StorageSystem stays null when the robot is disabled or the parameter record cannot
            // be set.
            if (HayRobotROWA)
            {
                StorageSystem = new RowaStorageSystem(100, 15000);
                StorageSystem.StateChanged += new StateChangedEventHandler(StorageSystem_StateChanged);
            }
        }

        /// <summary>
        /// Re-reads the "ROWA" parameter record on every access and overwrites the connection and
        /// location fields as a side effect. When the record cannot be set or BOOLE1_ is false, the
        /// fields keep their previous values and false is returned.
        /// </summary>
        public bool HayRobotROWA
        {
            get
            {
                if (EN.PH.Setear("ROWA"))
                {
                    if (EN.PH.BOOLE1_)
                    {
                        IP = EN.PH.TEXTO1_;
                        ComproAJU = EN.PH.TEXTO2_;
                        Puerto = FuncionesComunes.NNInt32(EN.PH.NUMER1_);
                        Ubicacion = FuncionesComunes.NNInt32(EN.PH.NUMER2_);
                        UbicacionCompra = FuncionesComunes.NNInt32(EN.PH.MEMO2_);
                        SinIngreso = FuncionesComunes.NNBoolean(EN.PH.BOOLE2_);
                        MaxPort = FuncionesComunes.NNInt32(EN.PH.CONFIG_);
                        return true;
                    }
                }
                return false;
            }
        }

        #region events
        private void StorageSystem_StateChanged(IStorageSystem sender, ComponentState state)
        {
            StateChange?.Invoke(state.ToString());
        }

        private void StorageSystem_PackInputRequested(IStorageSystem sender, IInputRequest request)
        {
            // With SinIngreso set, the request is neither answered nor finished here.
            if (SinIngreso) return;

            List<DET_MOV_ARTICULOS> ListaAjuste = new List<DET_MOV_ARTICULOS>();
            // Works in its own environment instance rather than EN, and disposes it when the
            // handler exits.
            using (SylaVel.Entorno en = SylaVel.Entorno.GetInstance(false))
            {
                try
                {
                    // If the lock for this request id cannot be inserted, the method returns
                    // without touching the packs or finishing the request.
                    if (!en.TryInsertLockRequest(request.Id))
                    {
                        return;
                    }
                    ARTICULOS Art = new ARTICULOS(en);
                    foreach (IInputPack p in request.Packs)
                    {
                        en.DB.AddParameter("@CODABR", p.ScanCode);
                        // Resolves the scanned code either as the article's barcode or as any code
                        // listed for that article in REMOTO_ART_VIEW; Validar then decides whether
                        // a matching article exists.
                        Art.CODIGO_ = en.DB.GetString("SELECT ARTICU_ FROM ARTICULOS WHERE CODBAR_ = @CODABR OR @CODABR IN (SELECT CODIGO_ FROM REMOTO_ART_VIEW WHERE ARTICU_ = ARTICULOS.CODIGO_)");
                        if (!Art.Validar())
                        {
                            p.SetHandling(InputHandling.Rejected);
                            MyLogger.logger.Error("Codigo desconocido leído " + p.ScanCode, "Ingreso ROWA");
                        }
                        else
                        {
                            en.DB.AddParameter("@CODIGO", Art.CODIGO_);
                            en.DB.AddParameter("@UBICA", Ubicacion);
                            // A known article is still rejected unless it has a row in
                            // ARTICULOS_UBICA for the robot location Ubicacion.
                            int cuantos = en.DB.GetNumber("SELECT COUNT(*) FROM ARTICULOS_UBICA WHERE CODIGO_ = @CODIGO And UBICA_ = @UBICA");
                            if (cuantos == 0)
                            {
                                p.SetHandling(InputHandling.Rejected);
                                MyLogger.logger.Error("El artículo " + Art.CODIGO_ + " no está asignado para que lo maneje el ROWA", "Ingreso ROWA");
                            }
                            else
                            {
                                // Identifies the pack to the robot by the remote code REMCAR_ when
                                // it is set, otherwise by the local article code.
                                p.SetArticleInformation((string.IsNullOrEmpty(Art.REMCAR_) ? Art.CODIGO_ : Art.REMCAR_), Art.DESCRI_);
                                // Accepted packs are summed per article. For example, three packs
                                // of one article and one pack of another give two lines, with
                                // quantities 3 and 1.
                                DET_MOV_ARTICULOS Det = ListaAjuste.FirstOrDefault(x => x.ARTICU_ == Art.CODIGO_);
                                if (Det != null)
                                {
                                    Det.CANTID_ += 1;
                                }
                                else
                                {
                                    ListaAjuste.Add(new DET_MOV_ARTICULOS(en) { ARTICU_ = Art.CODIGO_, CANTID_ = 1 });
                                }
                                p.SetHandling(InputHandling.Allowed);
                            }
                        }
                    }
                    // Stock is booked only when a purchase location is configured and at least one
                    // pack was accepted. The note uses Art, which holds the article of the last
                    // pack processed.
                    if ((UbicacionCompra > 0) && (ListaAjuste.Count > 0))
                    {
                        BE_Comprobantes.BEComproStock be = new BE_Comprobantes.BEComproStock(en);
                        be.AjustarStkPosicion(ComproAJU, Ubicacion, ListaAjuste, UbicacionCompra, "Ajuste por ingreso a la máquina por código de barras en pedido " + request.Id + " y codigo " + request.ArticleId + " " + Art.CODIGO_ + " " + Art.DESCRI_);
                    }
                    // Reached only when no exception occurred; on failure the error is logged and
                    // the request is left unfinished.
                    request.Finish();
                }
                catch (Exception ex)
                {
                    MyLogger.logger.Error("Falló ingreso por robot", "Ingreso ROWA", ex);
                }
            }
        }
        #endregion

        #region acciones
        /// <summary>
        /// Relies on StorageSystem, which exists only when the robot was enabled at construction.
        /// Returns the connection state after the attempt; exceptions are logged, reported through
        /// StateChange and turned into false.
        /// </summary>
        public bool Conectar()
        {
            try
            {
                if (!StorageSystem.Connected)
                {
                    // Convert.ToUInt16 throws OverflowException for ports outside 0–65535, which
                    // ends in the catch below.
                    StorageSystem.Connect(IP, Convert.ToUInt16(Puerto));
                    // Removing the handler before adding it keeps a single subscription of the
                    // input handler across reconnects.
                    StorageSystem.PackInputRequested -= new PackInputRequestEventHandler(StorageSystem_PackInputRequested);
                    StorageSystem.PackInputRequested += new PackInputRequestEventHandler(StorageSystem_PackInputRequested);
                }
                return StorageSystem.Connected;
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error("Error al conectar por Ethernet al robot", ex);
                StateChange?.Invoke(ex.Message);
                return false;
            }
        }

        public void GetInfo()
        {
            // The delivery info is fetched and then discarded.
            var stockDeliveryInfo = StorageSystem.GetStockDeliveryInfo("CABECERA");
        }

        /// <summary>
        /// Reconciles the robot's full stock with the local stock at Ubicacion and books one
        /// adjustment that makes local stock equal the robot's. Returns the number of adjustment
        /// lines.
        /// </summary>
        public async Task<int> UpdateAllStock()
        {
            List<CareFusion.Lib.StorageSystem.Stock.IArticle> stockList = StorageSystem.GetStock(true, true);
            BEStock stock = new BEStock(EN);
            Dictionary<string, object> filtros = new Dictionary<string, object>()
            {
                {"UBICACION", Ubicacion }
            };
            // Loads local products of the robot location with the arguments 0 and 100; only
            // products returned by this call take part in the comparison.
            IEnumerable<Producto> stockSabio1 = await stock.ConsultarElementosAsync(filtros,0, 100);
            List<Producto> stockSabio = stockSabio1.ToList();
            List<DET_MOV_ARTICULOS> ListaAjustar = new List<DET_MOV_ARTICULOS>();
            int Can = 0;
            foreach (var arti in stockList)
            {
                // The robot quantity is the article's total. It is taken once and used for
                // whichever scan-code group matches.
                int stkRowa = FuncionesComunes.NNInt32(((CareFusion.Lib.StorageSystem.Wwks2.Types.Article)arti).Quantity);
                var result = arti.Packs.GroupBy(x => x.ScanCode);
                foreach (var g in result)
                {
                    // Matches a scan code against either barcode field; groups without a local
                    // product are skipped.
                    var ArtiSabio = stockSabio.FirstOrDefault(x => x.CODBAR == g.Key || x.CODABR == g.Key);
                    if (ArtiSabio == null) continue;
                    stock.Art.CODIGO_ = ArtiSabio.CODART;
                    if (stock.Art.Validar())
                    {
                        // Stores the robot's article id as REMCAR_, which the input handler and
                        // the output orders send back to the robot.
                        if (stock.Art.REMCAR_ != arti.Id)
                        {
                            stock.Art.REMCAR_ = arti.Id;
                            stock.Art.Modificar();
                            StateChange?.Invoke("Actualizando remoto del articulo " + stock.Art.CODIGO_ + " " );
                        }
                        int stkSabio = FuncionesComunes.NNInt32(ArtiSabio.STKFIS);
                        // For example, robot 5 and local 3 give a line of +2; equal quantities
                        // give no line.
                        if (stkRowa != stkSabio)
                        {
                            Can += 1;
                            ListaAjustar.Add(new DET_MOV_ARTICULOS(EN) { ARTICU_ = ArtiSabio.CODART, CANTID_ = stkRowa - stkSabio });
                        }
                        // Removing the matched product keeps it out of the zeroing loop below. The
                        // break stops after the first valid match for each robot article.
                        stockSabio.Remove(ArtiSabio);
                        break;
                    }
                }
            }
            // Local products the robot did not report and whose stock is nonzero are zeroed; for
            // example, local 4 gives a line of -4.
            foreach (Producto arti in stockSabio.Where(x => x.STKFIS != 0))
            {
                Can += 1;
                ListaAjustar.Add(new DET_MOV_ARTICULOS(EN) { ARTICU_ = arti.CODART, CANTID_ = -1 * FuncionesComunes.NNInt32(arti.STKFIS) });
            }
            if (ListaAjustar.Count > 0)
            { 
                BE_Comprobantes.BEComproStock comproStock = new BE_Comprobantes.BEComproStock(EN);
                comproStock.AjustarStkPosicion(ComproAJU, Ubicacion, ListaAjustar, UbicacionCompra,"Ajuste realizado por actualización completa");
            }
            return Can;
        }

        /// <summary>
        /// Asks the robot for the stock of one article id and returns its quantity, or 0 when the
        /// robot returns no articles.
        /// </summary>
        public int GetStockForID(string ID)
        {
            var stockList = StorageSystem.GetStock(true, true, ID, null);
            if (stockList.Count > 0)
            {
                var art = stockList.FirstOrDefault(x => x.Id == ID);
                return FuncionesComunes.NNInt32(((CareFusion.Lib.StorageSystem.Wwks2.Types.Article) art).Quantity);
            }
            return 0;
        }

        /// <summary>
        /// Each read advances the rotation, so read it once per order. With MaxPort 0 it alternates
        /// 2, 3, 2, 3. With MaxPort 4 it yields 2, 3, 4, 2; a value below 2 or above MaxPort
        /// restarts at 2.
        /// </summary>
        public int PuertoSalida
        {
            get
            {
                if (MaxPort == 0)
                {
                    Salida_ = (Salida_ != 2 ? 2 : 3);
                }
                else
                {
                    Salida_ = Salida_ + 1;
                    if (Salida_ > MaxPort || Salida_ < 2) Salida_ = 2;
                }
                return Salida_;
            }
        }
        #endregion

        #region métodos
        /// <summary>
        /// For each COMPRO_ group of rows at this location, compares the robot stock with the
        /// quantity in the group's first row and returns one line per difference.
        /// </summary>
        public List<DET_MOV_ARTICULOS> GetListaDeAjusteStockDelPedido(DataTable dtReglas)
        {
            List<DET_MOV_ARTICULOS> res = new List<DET_MOV_ARTICULOS>();
            try
            {
                var groupedReglas = dtReglas.AsEnumerable()
                    .Where(row => FuncionesComunes.NNInt32(row["UBICACION"]) == Ubicacion)  // Filtrar por posición
                    .GroupBy(row => row.Field<string>("COMPRO_"));  // Agrupar por ID
                // Connects only when there is something to check; errors are logged and the lines
                // built so far are discarded, so an empty list is returned.
                if (groupedReglas.Count() > 0 && Conectar())
                {
                    foreach (var group in groupedReglas)
                    {
                        // Convertir el ID en un ArticleId o ScanCode
                        string scanOrProductId = FuncionesComunes.NNString(group.First()["CODART_"]);
                        // A CODART_ of "*" means the group key itself is used as the robot article
                        // id.
                        int stockRowa = GetStockForID(scanOrProductId == "*" ? group.Key : scanOrProductId);
                        int stockNecesario = FuncionesComunes.NNInt32(group.First()["CANTID_"]);
                        // Si hay una diferencia, realizar el ajuste de stock
                        if (stockRowa != stockNecesario)
                        {
                            res.Add(new DET_MOV_ARTICULOS(EN)
                            { ARTICU_ = group.Key, CANTID_ = stockRowa - stockNecesario });
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "Falló Diferencias");
                res.Clear();
            }
            return res;
        }

        /// <summary>
        /// Builds one negative line per order line at this location that has a reserve and a
        /// pending PARAAJUSTE_, without contacting the robot; for example, PARAAJUSTE_ 2 becomes
        /// -2.
        /// </summary>
        public List<DET_MOV_ARTICULOS> GetListaDeAjustePorFaltante(int idPedido)
        {
            List<DET_MOV_ARTICULOS> res = new List<DET_MOV_ARTICULOS>();
            DETMOVNOCONART detNoConAlm = new DETMOVNOCONART(EN);
            detNoConAlm.Consultar(detNoConAlm.dt, "MOV_NOCONTABLES_NUMINT_ = " + idPedido.ToString() + " AND UBICACION_ = " + Ubicacion.ToString() + " AND RESERVA_ > 0 AND PARAAJUSTE_ > 0");
            if (detNoConAlm.dt != null && detNoConAlm.dt.Rows.Count > 0)
            {
                foreach (DataRow rowDetNC in detNoConAlm.dt.Rows)
                {
                    res.Add(new DET_MOV_ARTICULOS(EN) { ARTICU_ = FuncionesComunes.NNString(rowDetNC["CODART_"]), CANTID_ = -1 * FuncionesComunes.NNDecimal(rowDetNC["PARAAJUSTE_"]) });
                }
            }
            return res;
        }

        /// <summary>
        /// Sends the prepared lines of an order at this location to the robot as one output
        /// process. Throws when the order does not exist, or when it has lines to send but its
        /// state differs from EstadoEnPreparacion. Returns true without sending when there are no
        /// lines or the location is not a robot location, and false when sending fails.
        /// </summary>
        public bool EnviarPedido(int idPedido, Int16 EstadoEnPreparacion)
        {
            bool res = true;
            String Detalle = "";
            MOVNOCONTABLES mov = new MOVNOCONTABLES(EN);
            mov.NUMINT_ = idPedido;
            if (!mov.Validar()) throw new Exception("No se pudo encontrar el pedido");
            DETMOVNOCONART detNoConAlm = new DETMOVNOCONART(EN);
            detNoConAlm.Consultar(detNoConAlm.dt, "MOV_NOCONTABLES_NUMINT_ = " + idPedido.ToString() + " AND UBICACION_ = " + Ubicacion.ToString() + " AND RESERVA_ > 0 AND PREPAR_ > 0");
            ARTICULOS art = new ARTICULOS(EN);
            if (detNoConAlm.dt != null && detNoConAlm.dt.Rows.Count > 0)
            {
                if (mov.ESTADO_ != EstadoEnPreparacion) throw new Exception("El estado del pedido no corresponde");
                // Reading PuertoSalida here advances the port rotation even if nothing is sent
                // afterwards. Output_Finished parses this order number back to find the order.
                IOutputProcess outProc = StorageSystem.CreateOutputProcess(mov.COMPRO_ + "-" + idPedido.ToString(), PuertoSalida);
                UBICACIONES_ART ubi = new UBICACIONES_ART(EN);
                ubi.NUMERO_ = Ubicacion;
                if ((ubi.Validar()) && ubi.ROBOT_)
                {
                    try
                    {
                        // Line updates, the log entry and the Start call share one transaction,
                        // which is rolled back on any exception.
                        EN.InicioTransaccion();
                        int j = 0;
                        foreach (DataRow rowDetNC in detNoConAlm.dt.Rows)
                        {
                            detNoConAlm.SetProperty(rowDetNC);
                            art.CODIGO_ = detNoConAlm.CODART_;
                            art.Validar();
                            // checked makes a negative or too large quantity throw
                            // OverflowException, which rolls back the transaction and returns
                            // false.
                            if (art.REMCAR_ != "")
                                outProc.AddCriteria(art.REMCAR_, checked((uint)FuncionesComunes.NNInt64(detNoConAlm.PREPAR_)));
                            else
                                outProc.AddCriteria(art.CODIGO_, checked((uint)FuncionesComunes.NNInt64(detNoConAlm.PREPAR_)));
                            // j tracks the index of the criterion just added, so the label lands
                            // on the right criterion only if AddCriteria appends in order.
                            // Output_Finished reads the line number in the label back as
                            // TemplateId.
                            outProc.Criteria[j].AddLabel(detNoConAlm.NUMINT_.ToString(), detNoConAlm.NUMINT_.ToString());
                            // State 1 marks the line as sent; Output_Finished later sets it to 2.
                            detNoConAlm.ESTADO_ = 1;
                            detNoConAlm.Modificar();
                            j++;
                            Detalle = Detalle + detNoConAlm.PREPAR_.ToString() + " de " + art.CODIGO_ + " " + art.DESCRI_ + Environment.NewLine;
                        }
                        string Ajuste = "";
                        // Adds lines with a pending adjustment as extra criteria, using AJUSTE_ as
                        // the quantity and labelled "AJUSTE"; these lines keep their state.
                        detNoConAlm.Consultar(detNoConAlm.dt, "MOV_NOCONTABLES_NUMINT_ = " + idPedido.ToString() + " AND UBICACION_ = " + Ubicacion.ToString() + " AND RESERVA_ > 0 AND PARAAJUSTE_ > 0");
                        if (detNoConAlm.dt != null && detNoConAlm.dt.Rows.Count > 0)
                        {
                            foreach (DataRow rowDetNC in detNoConAlm.dt.Rows)
                            {
                                detNoConAlm.SetProperty(rowDetNC);
                                art.CODIGO_ = detNoConAlm.CODART_;
                                art.Validar();
                                if (art.REMCAR_ != "")
                                    outProc.AddCriteria(art.REMCAR_, checked((uint)FuncionesComunes.NNInt64(detNoConAlm.AJUSTE_)));
                                else
                                    outProc.AddCriteria(art.CODIGO_, checked((uint)FuncionesComunes.NNInt64(detNoConAlm.AJUSTE_)));
                                outProc.Criteria[j].AddLabel("AJUSTE", "AJUSTE");
                                j++;
                                Ajuste = Ajuste + " AJUSTE " + detNoConAlm.AJUSTE_.ToString() + " de " + art.CODIGO_ + " " + art.DESCRI_ + Environment.NewLine;
                            }
                        }
                        // The handler is attached before Start, so the order's completion is
                        // handled by Output_Finished.
                        outProc.Finished += new EventHandler(Output_Finished);
                        outProc.Start();
                        EN.GrabarLog("SALIDA ROWA", "Orden enviada al ROWA " + mov.COMPRO_ + mov.NROCOM_ + Environment.NewLine + Detalle + Ajuste, idPedido);
                        EN.FinTransaccion();
                        MyLogger.logger.Information("Pedido enviado {idPedido}", idPedido, "Robot");
                    }
                    catch (Exception ex1)
                    {
                        MyLogger.logger.Error("Pedido {idPedido} Error al enviar", idPedido, "Robot", ex1);
                        res = false;
                        EN.RollbackTransaccion();
                    }
                }
            }
            return res;
        }

        /// <summary>
        /// Sends the negative lines of a stock movement at this location as an output order, with
        /// quantity -CANTID_ (-3 sends 3), most negative first because of the ORDER BY. Unlike
        /// EnviarPedido, it uses no transaction, no Finished handler and no line update. Throws
        /// when the movement does not exist.
        /// </summary>
        public bool EnviarAjuste(int idAjuste)
        {
            bool res = true;
            String Detalle = "";
            MOV_ARTICULOS mov = new MOV_ARTICULOS(EN);
            mov.NROINT_ = idAjuste;
            if (!mov.Validar()) throw new Exception("No se pudo encontrar el ajuste");
            DET_MOV_ARTICULOS detNoConAlm = new DET_MOV_ARTICULOS(EN);
            detNoConAlm.Consultar(detNoConAlm.dt, "MOVIMIEN_NROINT_ = " + idAjuste.ToString() + " AND UBICACION_ = " + Ubicacion.ToString() + " AND CANTID_ < 0 ORDER BY CANTID_");
            ARTICULOS art = new ARTICULOS(EN);
            if (detNoConAlm.dt != null && detNoConAlm.dt.Rows.Count > 0)
            {
                IOutputProcess outProc = StorageSystem.CreateOutputProcess(mov.COMPRO_ + "-" + idAjuste.ToString(), PuertoSalida);
                UBICACIONES_ART ubi = new UBICACIONES_ART(EN);
                ubi.NUMERO_ = Ubicacion;
                if ((ubi.Validar()) && ubi.ROBOT_)
                {
                    try
                    {
                        int j = 0;
                        foreach (DataRow rowDetNC in detNoConAlm.dt.Rows)
                        {
                            detNoConAlm.SetProperty(rowDetNC);
                            art.CODIGO_ = detNoConAlm.ARTICU_;
                            art.Validar();
                            if (art.REMCAR_ != "")
                                outProc.AddCriteria(art.REMCAR_, checked((uint)FuncionesComunes.NNInt64(-1 * detNoConAlm.CANTID_)));
                            else
                                outProc.AddCriteria(art.CODIGO_, checked((uint)FuncionesComunes.NNInt64(-1 * detNoConAlm.CANTID_)));

                            // Labels carry the movement line's NUMERO_.
                            outProc.Criteria[j].AddLabel(detNoConAlm.NUMERO_.ToString(), detNoConAlm.NUMERO_.ToString());
                            j++;
                            Detalle = Detalle + detNoConAlm.CANTID_.ToString() + " de " + art.CODIGO_ + " " + art.DESCRI_ + Environment.NewLine;
                        }
                        outProc.Start();
                        EN.GrabarLog("SALIDA ROWA", "Orden enviada al ROWA " + mov.COMPRO_ + mov.NROCOM_ + Environment.NewLine + Detalle, idAjuste);
                        MyLogger.logger.Information("Ajuste enviado {idAjuste}", idAjuste, "Robot");
                    }
                    catch (Exception ex1)
                    {
                        MyLogger.logger.Error("Ajuste {idAjuste} Error al enviar", idAjuste, "Robot", ex1);
                        res = false;
                    }
                }
            }
            return res;
        }
        #endregion

        #region Output
        /// <summary>
        /// Handles completion of an order sent by EnviarPedido in a separate environment and
        /// transaction, reporting progress through StateChange.
        /// </summary>
        private void Output_Finished(object sender, EventArgs e)
        {
            IOutputProcess outProc = sender as IOutputProcess;
            using (SylaVel.Entorno en = SylaVel.Entorno.GetInstance(false))
            {
                try
                {
                    en.InicioTransaccion();
                    MOVNOCONTABLES mov = new MOVNOCONTABLES(en);
                    // Takes the internal order number from the fifth character onward of the order
                    // number built in EnviarPedido. For example, "ABC-57" yields 57, so this
                    // relies on a four-character prefix including the dash.
                    mov.NUMINT_ = FuncionesComunes.NNInt32(outProc.OrderNumber.Substring(4));
                    // An unknown order leaves the method without logging or committing.
                    if (!mov.Validar()) return;
                    string Ret = "* PEDIDO " + mov.COMPRO_ + "-" + mov.NROCOM_ + " " + outProc.State.ToString();
                    StateChange?.Invoke(Ret);
                    DETMOVNOCONART detNoConAlm = new DETMOVNOCONART(en);
                    // On Ready, every prepared line of the order at this location is marked state
                    // 2.
                    if (outProc.State.ToString() == "Ready")
                    {
                        detNoConAlm.Consultar(detNoConAlm.dt,"MOV_NOCONTABLES_NUMINT_ = " + mov.NUMINT_.ToString() + " AND UBICACION_ = " + Ubicacion.ToString() + " AND RESERVA_ > 0 AND PREPAR_ > 0");
                        if (detNoConAlm.dt != null && detNoConAlm.dt.Rows.Count > 0)
                        {
                            foreach (DataRow rowDetNC in detNoConAlm.dt.Rows)
                            {
                                detNoConAlm.SetProperty(rowDetNC);
                                detNoConAlm.ESTADO_ = 2;
                                detNoConAlm.Modificar();
                            }
                        }
                    }
                    else if (outProc.State.ToString() == "Partially")
                    {
                        // On Partially, the delivered count for each criterion is the number of
                        // output packs with its article id, and PREPAR_ is capped by it; PREPAR_ 5
                        // with 3 packs becomes 3. Other states only log.
                        foreach (ICriteria cri in outProc.Criteria)
                        {
                            uint RestanSacar = cri.Quantity;
                            // The first label's template id is the line number set in
                            // EnviarPedido.
                            int idMovDet = FuncionesComunes.NNInt32(cri.Labels[0].TemplateId);
                            int Entregados = outProc.Packs.Where(p => p.ArticleId == cri.ArticleId).Count();
                            string texto2 = "* Artículo " + cri.ArticleId + " Cantidad " + RestanSacar.ToString() + " Cantidad sacada " + Entregados.ToString();
                            StateChange?.Invoke(texto2);
                            Ret = Ret + Environment.NewLine + texto2;
                            detNoConAlm.NUMINT_ = idMovDet;
                            if ((idMovDet > 0) && detNoConAlm.Validar())
                            {
                                detNoConAlm.PREPAR_ = (Entregados > detNoConAlm.PREPAR_ ? detNoConAlm.PREPAR_ : Entregados);
                                detNoConAlm.ESTADO_ = 2;
                                detNoConAlm.Modificar();
                            }
                        }
                    }

                    // Receives the order and the line object as last used, which holds the last
                    // line read or modified.
                    new BEStock(en).VerificaSiPasaAYaPreparado(ref mov, ref detNoConAlm);
                    en.GrabarLog("SALIDA ROWA", Ret, mov.NUMINT_);
                    en.FinTransaccion();
                    MyLogger.logger.Information("Salida ROWA", "Robot", Ret);
                }
                catch (Exception ex)
                {
                    // Any failure rolls back all line updates of this completion.
                    en.RollbackTransaccion();
                    MyLogger.logger.Error("Salida ROWA", "Robot", outProc.OrderNumber, ex);
                    StateChange?.Invoke(ex.Message);
                }
            }
        }
        #endregion

        #region Dispose
        private bool disposedValue;
        /// <summary>
        /// disposedValue turns repeated calls into no-ops. Disposes EN first, then disconnects and
        /// disposes the robot client when it was created.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    EN.Dispose();
                    if (StorageSystem != null)
                    {
                        if (StorageSystem.Connected)
                        {
                            StorageSystem.Disconnect();
                        }
                        StorageSystem.Dispose();
                    }
                }
                disposedValue = true;
            }
        }
        public void Dispose()
        {
            // No cambie este código. Coloque el código de limpieza en el método "Dispose(bool disposing)".
            Dispose(disposing: true);
        }
        #endregion
    }
}
