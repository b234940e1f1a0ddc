/*
 * Handles stock vouchers: a cached DataTable of detail rows, filled by DtDetalles or by the AddArt
 * methods, is checked by ValidarGrabacion and then written by Grabar as one MOV_ARTICULOS header
 * plus one DET_MOV_ARTICULOS row per detail. Grabar skips its InicioTransaccion, FinTransaccion
 * and RollbackTransaccion calls when NoAtomico is set. When a counterpart code, a counterpart
 * number and a destination deposit are all present, Grabar also saves a second BEComproStock for
 * the destination, and that voucher shares the same detail table. The objects behind StockHelper,
 * Articulo, Serial, MovSeriales and ContraCom are created on first use and then reused, so their
 * fields carry over from one row or call to the next. LeerArchivo turns CSV or XLSX files into
 * separate tables of text columns, and the remaining methods change states and PREPAR_ amounts of
 * the orders in MOVNOCONTABLES and DETMOVNOCON or post adjustment vouchers through a new
 * BEComproStock.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using BE_Contabilidad;
using SylaVel;
using BE_Stock;
using BE_Tesoreria;
using BE_Ventas;
using Comunes;
using OfficeOpenXml;

namespace BE_Comprobantes
{
    /// <summary>
    /// Com, Tal, Codigo, Letra, NoAtomico, PtoVta, Numero and the flags ConNrosSerie,
    /// NoDuplicarArticulos and VerUbicacionXLinea are used here as members inherited from
    /// BEComprobantes.
    /// </summary>
    public class BEComproStock : BEComprobantes
    {
        /// <summary>
        /// SetearDatos sets this to the id it loaded when it keeps the stored voucher code. It
        /// stays 0 when a new code is passed or when the header is not found.
        /// </summary>
        public int modificandoId = 0;
        /// <summary>
        /// MovArticulos, Deposi and Usuario have no lazy getter, so they are created here. Articulo
        /// and Serial are also assigned here through their setters, so their lazy getters only
        /// matter after a caller sets them to null. DetMovArt stays null until Grabar creates one
        /// per detail row.
        /// </summary>
        public BEComproStock(Entorno EN) : base(EN)
        {
            MovArticulos = new MOV_ARTICULOS(EN);
            Deposi = new DEPOSITOS(EN);
            Usuario = new USUARIOS(EN);
            Articulo = new ARTICULOS(EN);
            Serial = new SERIALES(EN);
        }

        private BEStock stockHelper_;
        /// <summary>
        /// Built on first access and then kept, so the DetPed table read by GrabarEstadoControlado,
        /// GuardaManual and the position methods always comes from this single BEStock instance.
        /// </summary>
        public BEStock StockHelper
        {
            get
            {
                if (stockHelper_ == null)
                {
                    stockHelper_ = new BEStock(EN);
                }
                return stockHelper_;
            }
        }

        public MOV_ARTICULOS MovArticulos { get; set; }
        public DEPOSITOS Deposi { get; set; }
        public USUARIOS Usuario { get; set; }

        private ARTICULOS articulo_;
        /// <summary>
        /// One ARTICULOS object is reused. SetArticulo and ValidarGrabacion overwrite CODIGO_ and
        /// call Validar for every row, so after a loop it describes the last row checked.
        /// AddArtFromAPI reads UNIDAD_ from it right after SetArticulo.
        /// </summary>
        public ARTICULOS Articulo
        {
            get
            {
                if (articulo_ == null)
                {
                    articulo_ = new ARTICULOS(EN);
                }
                return articulo_;
            }
            set => articulo_ = value;
        }
        private SERIALES serial_;
        /// <summary>
        /// Shared serial object. SetArticulo copies its current NUMINT_ and SERIAL_ into each row,
        /// and ValidarGrabacion overwrites NUMINT_ from every row's NROSER_. Whatever a caller
        /// loads here before SetArticulo therefore decides the row's serial and whether its
        /// quantity is forced to 1.
        /// </summary>
        public SERIALES Serial
        {
            get
            {
                if (serial_ == null)
                {
                    serial_ = new SERIALES(EN);
                }
                return serial_;
            }
            set => serial_ = value;
        }
        public DET_MOV_ARTICULOS DetMovArt { get; set; }
        
        private MOVSERIALESART movSer_;
        /// <summary>
        /// Reused for every serial insert in Grabar. NROSER_ and MOVART_ are reassigned before each
        /// Agregar, so values from the previous row do not carry into the next.
        /// </summary>
        public MOVSERIALESART MovSeriales
        {
            get
            {
                if (movSer_ == null)
                {
                    movSer_ = new MOVSERIALESART(EN);
                }
                return movSer_;
            }
            set
            {
                movSer_ = value;
            }
        }

        private BEComproStock contraCom_;
        /// <summary>
        /// Grabar replaces this with a fresh instance for the destination voucher. An instance made
        /// by this getter or set by a caller is only used for the Com.Validar check that runs
        /// before that replacement.
        /// </summary>
        public BEComproStock ContraCom
        {
            get
            {
                if (contraCom_ == null)
                {
                    contraCom_ = new BEComproStock(EN);
                }
                return contraCom_;
            }
            set
            {
                contraCom_ = value;
            }
        }

        private string nroContraComp_;
        /// <summary>
        /// Returns an empty string instead of null. An empty value is one of the conditions that
        /// keeps Grabar off the transfer path.
        /// </summary>
        public string NroContraCom
        {
            get
            {
                if (nroContraComp_ == null)
                {
                    nroContraComp_ = "";
                }
                return nroContraComp_;
            }
            set
            {
                nroContraComp_ = value;
            }
        }

        /// <summary>
        /// Cache behind DtDetalles. The AddArt methods, SetArticulo, ValidarGrabacion and Grabar
        /// all change this same table in place, and during a transfer ContraCom is handed this same
        /// instance.
        /// </summary>
        private DataTable dtDetalles_;

        /// <summary>
        /// When non-zero, Grabar writes it into UBICAR_ of every detail row before saving the
        /// counterpart. When it is zero and VerUbicacionXLinea is on, Grabar fills it with the
        /// smallest UBICACIONES_ART number of the destination deposit, and the value stays set for
        /// later calls on this object.
        /// </summary>
        public int UbicacionDestino { get; set; }

        /// <summary>
        /// Destination deposit for a transfer. A value of 0 turns the transfer path in Grabar off
        /// even when a counterpart code and number exist.
        /// </summary>
        public int NroDepDest { get; set; }

        /// <summary>
        /// Has three behaviours. A non-null dtDetalle replaces the cache and is returned as is. A
        /// non-zero nAsi always reloads the rows from ITEMSORDENES. Otherwise the cache is
        /// returned, and it is loaded first only while still null. For example, DtDetalles() on a
        /// new object runs the inventory query once and later calls return that same table, while
        /// DtDetalles(15) reloads the rows whose NROORD_ is 15 on every call.
        /// </summary>
        public DataTable DtDetalles(int nAsi = 0, DataTable dtDetalle = null)
        {
            if (dtDetalle != null)
            {
                dtDetalles_ = dtDetalle;
                return dtDetalles_;
            }
            if (dtDetalles_ == null || nAsi != 0)
            {
                string SQL;
                if (nAsi != 0)
                {
                    SQL = "SELECT NUMERO_ ,ARTICU_ ,DESCRI_ ,CANTID_ ,CTRCOM_ ,NROSER_ ,CONSER_ ,SERIAL_ ,UBICAR_" +
                        " FROM ITEMSORDENES WHERE NROORD_ = " + nAsi.ToString() + FuncionesComunes.NNString(nAsi == 0 ? " AND 0 = 1" : "");
                }
                else //traigo de los inventarios
                {
                    // Only reached with nAsi equal to 0, so the WHERE clause ends as NROINT_ = 0
                    // AND 0 = 1 and no rows come back. The result is an empty table with this
                    // column layout. STKART is the summed Libres of the article's UBICACIONES_ART
                    // rows with ESDEPO_ and ROBOT_ both 0, or 0 when there are none.
                    SQL = "SELECT MOV_ARTICULOS.NROINT_ as IDMOVART,ARTICULOS.DESCRI_ AS ART_DESCRI_,ARTICU_ ,DET_MOV_ARTICULOS.DESCRI_ ,CANTID_ ,CTRCOM_,UBICAR_, SERIALES.NROSER_, SERIALES.CONSER_, SERIALES.SERIAL_ "
                    + ", Coalesce((Select Sum(Sl.Libres) From UBICACIONES_ART Sl " +
                            " Where Sl.ARTICU_ = MOV_ARTICULOS.ARTICU_ AND Sl.ESDEPO_ = 0 and Sl.ROBOT_ = 0), 0) as STKART " +
                    " FROM DET_MOV_ARTICULOS " +
                    " inner join ARTICULOS On DET_MOV_ARTICULOS.ARTICU_ = ARTICULOS.CODIGO_ " +
                    " inner join SERIALES On DET_MOV_ARTICULOS.NROSER_ = SERIALES.NUMERO_ " +
                    " Inner Join Mov_ARTICULOS On DET_MOV_ARTICULOS.NROINT_ = Mov_ARTICULOS.NROINT_ "
                    + "WHERE MOV_ARTICULOS.NROINT_ = " + nAsi.ToString() + Comunes.FuncionesComunes.NNString(nAsi == 0 ? " AND 0 = 1" : "");
                }
                // The query result replaces the cache, so rows added to the previous table can no
                // longer be reached through DtDetalles after a reload with a non-zero nAsi.
                dtDetalles_ = EN.Query(SQL);
            }
            return dtDetalles_;
        }

        /// <summary>
        /// Builds one column per public instance property of T, named after the property and added
        /// with Columns.Add(name), which gives string columns. Each item becomes one row holding
        /// the property values in the same order. An empty sequence gives the columns with no rows.
        /// When GroupBy calls this, T is IGrouping&lt;string, DataRow&gt;, whose only public
        /// property is Key.
        /// </summary>
        public DataTable ToDataTable<T>(IEnumerable<T> items)
        {
            var tb = new DataTable(typeof(T).Name);

            // Get all the properties
            var props = typeof(T).GetProperties(System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.Instance);
            foreach (var prop in props)
            {
                tb.Columns.Add(prop.Name);
            }

            foreach (var item in items)
            {
                var values = new object[props.Length];
                for (var i = 0; i < props.Length; i++)
                {
                    values[i] = props[i].GetValue(item, null);
                }

                tb.Rows.Add(values);
            }

            return tb;
        }

        /// <summary>
        /// Groups the rows by the text in fieldName and returns one row per distinct value in a
        /// single Key column. For values A, B, A the result has two rows, A and B, in order of
        /// first appearance. Field&lt;string&gt; casts each value, so the column must hold strings;
        /// DBNull becomes a null key.
        /// </summary>
        public DataTable GroupBy(string fieldName, DataTable table)
        {
            var query = table.Select().GroupBy(x => x.Field<string>(fieldName));
            return ToDataTable(query);
        }


        /// <summary>
        /// The format is matched against exact display texts. Any other text falls through, and an
        /// empty DataTable is returned without error. Failures from the readers are wrapped again
        /// in the same message, with the reader's exception as the inner exception.
        /// </summary>
        public DataTable LeerArchivo(string FileName, string formato)
        {
            DataTable dtFinal = new DataTable();
            try
            {
                if (formato == "CSV (Separado por comas)")
                {
                    dtFinal = LeerArch(FileName, ',');
                }
                else if (formato == "XLSX (Excel)")
                {
                    dtFinal = LeerArchivoXLSX(FileName);
                }
                else if (formato == "CSV (Separado por punto y coma)")
                {
                    dtFinal = LeerArch(FileName, ';');
                }

            }
            catch (Exception ex)
            {
                throw new Exception("Error al leer el archivo, no se pudo determinar el formato indicado.", ex);
            }
            return dtFinal;
        }

        /// <summary>
        /// Lee un archivo XLSX (formato Excel).
        /// </summary>
        private DataTable LeerArchivoXLSX(string FileName)
        {
            // Only the first worksheet is read. The cells of row 1 give the column names, and each
            // later row up to Dimension.End.Row becomes one DataRow. Every value is the cell's
            // displayed Text, so numbers arrive as formatted strings. Any failure, including a
            // duplicate header text rejected by Columns.Add, is rethrown wrapped in a general
            // message.
            DataTable dtFinal = new DataTable();
            try
            {
                using (ExcelPackage package = new ExcelPackage())
                {
                    // The file stream is closed right after Load, and the workbook stays loaded in
                    // the package for the reading below.
                    using (var stream = File.OpenRead(FileName))
                    {
                        package.Load(stream);
                    }

                    // First throws when the workbook has no sheets, and the catch rewraps that
                    // failure.
                    ExcelWorksheet worksheet = package.Workbook.Worksheets.First();

                    // Add DataColumn to DataTable
                    foreach (var firstRowCell in worksheet.Cells[1, 1, 1, worksheet.Dimension.End.Column])
                    {
                        dtFinal.Columns.Add(firstRowCell.Text);
                    }

                    // Add DataRow to DataTable
                    for (int rowNumber = 2; rowNumber <= worksheet.Dimension.End.Row; rowNumber++)
                    {
                        var worksheetRow = worksheet.Cells[rowNumber, 1, rowNumber, worksheet.Dimension.End.Column];
                        DataRow datarow = dtFinal.NewRow();
                        foreach (var cell in worksheetRow)
                        {
                            // Sheet columns are numbered from 1 and DataRow indexes from 0, so a
                            // cell in column C (3) is stored at index 2.
                            datarow[cell.Start.Column - 1] = cell.Text;
                        }
                        dtFinal.Rows.Add(datarow);
                    }
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Error al leer el archivo, no se pudo determinar el formato indicado.", ex);
            }
            return dtFinal;
        }

        /// <summary>
        /// Plain text split. The first line supplies the column names, and each following line is
        /// split on the same delimiter without any quote handling, so a quoted value that contains
        /// the delimiter is cut into two fields. A file with no lines gives a table without
        /// columns.
        /// </summary>
        private DataTable LeerArch(string FileName, char delimitador)
        {
            DataTable dtArchivoLeido = new DataTable();
            try
            {
                string[] allLines = File.ReadAllLines(FileName);
                if (allLines.Length != 0)
                {
                    string firstLine = allLines[0];
                    string[] columnNames = firstLine.Split(delimitador);
                    foreach (string columnName in columnNames)
                    {
                        dtArchivoLeido.Columns.Add(new DataColumn(columnName));
                    }
                    for (int i = 1; i < allLines.Length; i++)
                    {
                        string[] dataPoints = allLines[i].Split(delimitador);
                        DataRow row = dtArchivoLeido.NewRow();
                        int j = 0;
                        foreach (string columnName in columnNames)
                        {
                            // Fields are matched to columns by position. A line with fewer fields
                            // than the header makes dataPoints[j++] throw, and the whole read
                            // fails through the catch. This includes a blank line when there is
                            // more than one column. Extra fields beyond the header count are
                            // ignored.
                            row[columnName] = dataPoints[j++];
                        }

                        dtArchivoLeido.Rows.Add(row);
                    }
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Error al leer el archivo, no se pudo determinar el formato indicado.", ex);
            }
            return dtArchivoLeido;
        }

        /// <summary>
        /// Loads the header for nInt through MovArticulos.Validar. When it is found, a non-empty
        /// newCod becomes Codigo; otherwise Codigo takes the stored COMPRO_ and modificandoId
        /// records nInt. MovArticulos.NROINT_ keeps nInt in every case, so a later Grabar on the
        /// non-transfer path reuses that id instead of requesting a new one.
        /// </summary>
        public void SetearDatos(int nInt, string newCod = "")
        {
            try
            {
                string Error = "";
                MovArticulos.NROINT_ = nInt;
               
                if (MovArticulos.Validar())
                {
                    if (!string.IsNullOrEmpty(newCod) && newCod != "")
                    {
                        Codigo = newCod;
                    }
                    else
                    {
                        Codigo = MovArticulos.COMPRO_;
                        modificandoId = nInt;
                    }
                }
            }
            catch (Exception ex)
            {
                throw new Exception("BEComproStock.SetearDatos: Error al cargar los datos del comprobante de stock. ", ex);
            }
        }

        /// <summary>
        /// Returns Com.LETRA_ without surrounding spaces, or A when it is blank. For example, a
        /// value of " B " gives B.
        /// </summary>
        public string GetLetra()
        {
            if (string.IsNullOrEmpty(Com.LETRA_.Trim()))
            {
                return "A";
            }
            else
            {
                return Com.LETRA_.Trim();
            }
        }

        /// <summary>
        /// Graba un comprobante de stock
        /// </summary>
        /// <param name="strErr">[out] Mensaje de error</param>
        /// <returns>Devuelve el ID si se grabo, de lo contrario 0</returns>
        public int Grabar(ref string strErr)
        {
            // Both shorter overloads call the full one with EsAjusteACero false, so STKFIS_ is
            // looked up from stock rather than copied from the row.
            return Grabar(ref strErr, false);
        }
        public int Grabar()
        {
            // The error text from the full overload is discarded here; a 0 result is the only sign
            // of failure.
            string err = "";
            return Grabar(ref err, false);
        }

        //Guarda un comprobante en la DB
        public int Grabar(ref string strErr, bool EsAjusteACero)
        {
            // Returns the header's NROINT_ on success and 0 otherwise. The steps run in this
            // order: cancellation check, ValidarGrabacion, transaction start, optional talonario
            // setup, id assignment, header insert, next number, detail and serial inserts,
            // NROSDESPACHOS moves for outgoing transfers, the counterpart voucher, the GraboTran
            // and GrabarLog calls, and commit. A validation failure returns 0 before any
            // transaction call, and strErr then holds the validator's message.
            int nIntArt = 0;
            try
            {
                // Checked before anything is written. A pending cancellation throws into the catch
                // below, so the caller gets 0 with Operacion Cancelada in strErr.
                if (EN.Worker != null && EN.Worker.CancellationPending)
                {
                    throw new Exception("Operacion Cancelada");
                }
                if (EN.Worker != null)
                {
                    EN.Worker.ReportProgress(0, "Guardando comprobante " + Com.CODIGO_ +"...");
                }
                if (ValidarGrabacion(ref strErr))
                {
                    // With NoAtomico set, this method neither starts, commits nor rolls back, and
                    // the caller owns the unit of work. The counterpart voucher copies this flag
                    // before its own Grabar runs.
                    if (!NoAtomico) EN.DB.InicioTransaccion();
                    //Reservo el numero de comprobante, solo si no es una modificacion
                    if(Com.TIPNUM_ == 2)
                    {
                        // Runs only when Com.TIPNUM_ is 2, Tal.BOCA_ and Tal.NUMERO_ are 0, Letra
                        // is empty and NROCOM_ has a value. The talonario is looked up with
                        // COMPRO_, the last character of NROCOM_, and its first four characters
                        // read as a number, so 000100000123A gives A and 1. The found row's
                        // NUMERO_ names the GEN_ID_ sequence passed to Gen_ID, and a result of 0
                        // or less throws.
                        if (Tal.BOCA_ == 0 && string.IsNullOrEmpty(Letra) && (Tal.NUMERO_ == 0 && MovArticulos.NROCOM_ != ""))
                        {
                            string parametroTalonario = null;
                            long tallid = 0;
                            var ConsultarTalonarios = new TALONARIOS(EN);
                            ConsultarTalonarios.dt = base.ConsultarTalonarios(MovArticulos.COMPRO_, FuncionesComunes.Right(MovArticulos.NROCOM_, 1), FuncionesComunes.NNInt32(FuncionesComunes.Left(MovArticulos.NROCOM_, 4)));
                            if (!(ConsultarTalonarios.dt.Rows.Count > 0))
                            {
                                throw new Exception("Error al obtener la configuración por defecto del talonario. Contacte con servicio técnico.");
                            }
                            else
                            {
                                parametroTalonario = "GEN_ID_" + FuncionesComunes.NNString(ConsultarTalonarios.dt.Rows[0]["NUMERO_"]);
                                tallid = EN.DB.Gen_ID(parametroTalonario, 1);
                                if(tallid <= 0)
                                {
                                    throw new Exception("Error al inicializar el ultimo numero como comprobante para el procedimiento sp_talonario " + parametroTalonario);
                                }
                            }
                        }
                    }
                    // A transfer needs all three: a CONTRA_ code on the voucher type, a
                    // counterpart number, and a destination deposit. For example, CONTRA_ set,
                    // NroContraCom filled and NroDepDest 3 is a transfer, while the same values
                    // with NroDepDest 0 give an ordinary voucher. The second flag adds that
                    // SIGSTK_ is minus, which is when NROSDESPACHOS records are moved for each
                    // row.
                    bool isTransfDepo = Com.CONTRA_ != "" && !string.IsNullOrEmpty(NroContraCom) && NroDepDest != 0;
                    bool isTransfDepoAndStockMenos = isTransfDepo && Com.SIGSTK_ == "-";
                    if (isTransfDepo)
                    {
                        if (!ContraCom.Com.Validar()) { throw new Exception(string.Concat("El comprobante de transferencia ", ContraCom.Com.CODIGO_, " es invalido.")); }
                        //Invierto los NROINT_ para que las referencias esten correctas al comprobante
                        MovArticulos.NROINT_ = EN.DB.Gen_ID("SEC_STOCK_ID", 2) - 1;
                        MovArticulos.NROCON_ = MovArticulos.NROINT_ + 1;

                        MovArticulos.INTDEP_ = MovArticulos.NROINT_;
                        MovArticulos.NRODEP_ = EN.Usuario.DEPOSI_;
                    }
                    else
                    {
                        // Outside a transfer, an existing NROINT_ is kept, and a new one is
                        // requested only when it is 0. NROCON_ defaults to the voucher's own id.
                        // The counterpart voucher also takes this path, because its NroContraCom
                        // is empty, so the NROINT_ and NROCON_ assigned to it are kept.
                        MovArticulos.NROINT_ = FuncionesComunes.NNInt32(MovArticulos.NROINT_ == 0 ? EN.DB.Gen_ID("SEC_STOCK_ID", 1) : MovArticulos.NROINT_);
                        MovArticulos.NROCON_ = FuncionesComunes.NNInt32(MovArticulos.NROCON_ == 0 ? MovArticulos.NROINT_ : MovArticulos.NROCON_);
                        MovArticulos.NRODEP_ = EN.Usuario.DEPOSI_;
                        MovArticulos.INTDEP_ = MovArticulos.NROINT_;
                    }
                    // COMPRO_ and RESPON_ are filled only when missing, from Codigo and
                    // EN.Usuario.NUMERO_. Callers that set them explicitly, like the counterpart
                    // setup, keep their values.
                    if (string.IsNullOrEmpty(MovArticulos.COMPRO_))
                    {
                        MovArticulos.COMPRO_ = Codigo;
                    }
                    if (MovArticulos.RESPON_ == 0)
                    {
                        MovArticulos.RESPON_ = EN.Usuario.NUMERO_;
                    }
                    MovArticulos.FECMOD_ = EN.FechaServer(); MovArticulos.HORMOD_ = EN.HoraServer();
                    // A failed header insert throws, so nothing after it runs and the catch
                    // reaches the rollback when this call owns the transaction.
                    if (!MovArticulos.Agregar(false, ref strErr))
                    {
                        throw new Exception("Error al ejecutar el insert de MOV_ARTICULOS ->" + strErr);
                    }

                    //Obtengo el siguiente comprobante
                    GetProximoNro(1, 0, false);

                    // The no-argument DtDetalles call returns the cached table, so these are the
                    // rows ValidarGrabacion just checked, possibly with default locations filled
                    // in. The article code comes from CODIGO_ when the table has that column,
                    // which tables built through NuevaFilaDeDetalle always have, and from CODART_
                    // otherwise.
                    foreach (DataRow row in DtDetalles().Rows)
                    {
                        //Agrego los detalles del presupuesto (ITEM)
                        DetMovArt = new DET_MOV_ARTICULOS(EN)
                        {
                            NROINT_ = MovArticulos.NROINT_,
                            ARTICU_ = DtDetalles().Columns.Contains("CODIGO_") ? FuncionesComunes.NNString(row["CODIGO_"]) : FuncionesComunes.NNString(row["CODART_"]),
                            CANTID_ = FuncionesComunes.NNDecimal(row["CANTID_"]),
                            CTRCOM_ = FuncionesComunes.NNInt32(row["CTRCOM_"]),
                            UBICAR_ = FuncionesComunes.NNInt32(row["UBICAR_"])
                        };
                        // For a zero adjustment, STKFIS_ records the row's own quantity. Otherwise
                        // it records the physical stock StockHelper reports for the article in
                        // MovArticulos.DEPOSI_ at the time of the insert.
                        if (EsAjusteACero)
                        {
                            DetMovArt.STKFIS_ = DetMovArt.CANTID_;
                        }
                        else
                        {
                            DetMovArt.STKFIS_ = StockHelper.ObtenerStockFisico(DetMovArt.ARTICU_, (int)MovArticulos.DEPOSI_);
                        }
                        if (!DetMovArt.Agregar(false, ref strErr))
                        {
                            throw new Exception("Error al ejecutar el insert de DET_MOV_ARTICULOS ->" + strErr);
                        }
                        // The new detail id is written back into the row's NUMERO_, so after
                        // saving, the rows carry their DET_MOV_ARTICULOS ids. In a transfer, the
                        // counterpart's save later overwrites them with its own ids, because both
                        // vouchers share this table.
                        row["NUMERO_"] = DetMovArt.NUMERO_;
                        if (ConNrosSerie)
                        {
                            // Serial links are written only when ConNrosSerie is on and the row
                            // has CONSER_ set with a non-zero NROSER_. After the link, the
                            // serial's overall stock must stay between 0 and 1. A value below 0 is
                            // accepted only on a transfer with SIGSTK_ plus, and a value above 1
                            // only on a transfer with SIGSTK_ minus. For example, an ordinary
                            // voucher that leaves the serial at 2 throws, while an outgoing
                            // transfer at 2 passes.
                            if (FuncionesComunes.NNBoolean(row["CONSER_"])
                            && FuncionesComunes.NNInt32(row["NROSER_"]) != 0)
                            {
                                //Agrego los NRO SERIE (MOV_SERIALESART)
                                MovSeriales.NROSER_ = FuncionesComunes.NNInt32(row["NROSER_"]);
                                MovSeriales.MOVART_ = DetMovArt.NUMERO_;
                                if (!MovSeriales.Agregar(false, ref strErr))
                                {
                                    throw new Exception("Error al ejecutar el insert de MOVSERIALESART ->" + MovSeriales.NROSER_);
                                }
                                decimal STKGENERAL = (decimal)StockHelper.ObtenerStockFisPorIDSerial(MovSeriales.NROSER_);
                                if ((STKGENERAL < 0 && !(isTransfDepo && Com.SIGSTK_ == "+"))
                                    ||
                                    (STKGENERAL > 1 && (!isTransfDepo || Com.SIGSTK_ != "-")))
                                {
                                    throw new Exception("El stock general del serial es invalido -> " + FuncionesComunes.NNString(STKGENERAL));
                                }
                            }
                        }
                        // On an outgoing transfer, each row's quantity is converted to an integer
                        // by NNInt32 and moved from the origin deposit's NROSDESPACHOS records to
                        // the destination through MoverDespacho, before the next row is saved.
                        if (isTransfDepoAndStockMenos)
                        {
                            if (!MoverDespacho(DetMovArt.ARTICU_, FuncionesComunes.NNInt32(DetMovArt.CANTID_), MovArticulos.DEPOSI_, NroDepDest, ref strErr))
                            {
                                throw new Exception("Error mover despacho " + strErr);
                            }
                        }
                    }
                    // The counterpart is always a new object whose Codigo is Com.CONTRA_. Its id
                    // is this voucher's plus one. It copies RESPON_, FECHA_, OBSERV_, NRODEP_,
                    // NoAtomico and Letra, and its DEPOSI_ is the destination.
                    if (isTransfDepo)
                    {
                        //Obtengo el siguiente comprobante para la transferencia
                        ContraCom = new BEComproStock(EN) { Codigo = Com.CONTRA_ };
                        ContraCom.MovArticulos.NROINT_ = MovArticulos.NROINT_ + 1;
                        ContraCom.MovArticulos.COMPRO_ = ContraCom.Codigo;
                        ContraCom.MovArticulos.NROCOM_ = NroContraCom;
                        ContraCom.MovArticulos.NROCON_ = ContraCom.MovArticulos.NROINT_;
                        //Datos para poder determinar que el comporbante lo genera un stock a otro deposito
                        ContraCom.MovArticulos.INTDEP_ = 0;
                        ContraCom.MovArticulos.DEPOSI_ = FuncionesComunes.NNInt16(NroDepDest);
                        //Mismo responsable
                        ContraCom.MovArticulos.RESPON_ = MovArticulos.RESPON_;
                        //Misma fecha
                        ContraCom.MovArticulos.FECHA_ = MovArticulos.FECHA_;
                        ContraCom.MovArticulos.OBSERV_ = MovArticulos.OBSERV_;
                        ContraCom.MovArticulos.NRODEP_ = MovArticulos.NRODEP_;
                        ContraCom.NoAtomico = NoAtomico;
                        ContraCom.Letra = Letra;
                        // The counterpart receives the same DataTable instance, not a copy. The
                        // UBICAR_ changes below, made through this object's DtDetalles, are
                        // therefore the ones the counterpart saves.
                        ContraCom.DtDetalles(0, dtDetalles_);
                        // An explicit UbicacionDestino takes precedence. Otherwise, with
                        // VerUbicacionXLinea on, the smallest location number of the destination
                        // deposit is used; this matters because the counterpart's ValidarGrabacion
                        // then checks each row's location against its own DEPOSI_, which is the
                        // destination. With neither, rows keep their origin locations.
                        if (UbicacionDestino != 0)
                        {
                            foreach (DataRow row in DtDetalles().Rows)
                            {
                                row["UBICAR_"] = UbicacionDestino;
                            }
                        }
                        else
                        {
                            if (VerUbicacionXLinea)
                            {
                                UbicacionDestino = EN.DB.GetNumber("SELECT MIN(NUMERO_) FROM UBICACIONES_ART WHERE DEPOSI_ = " + NroDepDest.ToString());
                                foreach (DataRow row in DtDetalles().Rows)
                                {
                                    row["UBICAR_"] = UbicacionDestino;
                                }
                            }
                        }
                        // The counterpart runs the full Grabar with EsAjusteACero false, including
                        // its own validation. A 0 result throws here, so this voucher's save fails
                        // as well, and strErr ends with the counterpart's message after a prefix.
                        if (ContraCom.Grabar(ref strErr) == 0)
                        {
                            throw new Exception("Error al ejecutar el insert de ContraCom ->" + strErr);
                        }
                    }
                    nIntArt = MovArticulos.NROINT_;
                    // Joins code, LABEL_, the displayed number and OBSERV_ with <=> separators and
                    // ends with one more separator.
                    string Detalles = Com.CODIGO_ + "<=>" + Com.LABEL_ + "<=>" + NroComMostrar + "<=>" + MovArticulos.OBSERV_ + "<=>".ToString();
                    EN.GraboTran(Com.TABLA_, "MOVIMIENTOS DE STOCK", MovArticulos.NRODEP_, MovArticulos.NROINT_, Com.CODIGO_, 2,
                        Detalles, PtoVta);
                    string texto = "Nro Interno: " + MovArticulos.COMPRO_ + " Nro " + nIntArt.ToString() + " Depo: " + MovArticulos.DEPOSI_.ToString() +
                        " Obs: " + MovArticulos.OBSERV_ + " Mov Rapido:" + NroContraCom;
                    nIntArt = MovArticulos.NROINT_;
                    EN.GrabarLog(EN.UseCase, texto, MovArticulos.NROINT_);
                    // Commit comes only after GraboTran and GrabarLog, so an exception from either
                    // still reaches the rollback when this call owns the transaction.
                    if (!NoAtomico)
                        EN.DB.FinTransaccion();
                    return nIntArt;
                }
                else
                {
                    Comunes.MyLogger.logger.Error("Error al validar grabacion.");
                    return 0;
                }
            }
            catch (Exception ex)
            {
                // Every failure returns 0 with the exception message in strErr, replacing any
                // earlier text. It also writes a file log and a GrabarLog entry using the NROINT_
                // reached so far.
                if (!NoAtomico)
                    EN.DB.RollbackTransaccion();
                Comunes.FuncionesComunes.WriteLog(ex, "Error al guardar el Nro de Comprobante " + MovArticulos.COMPRO_ + " - " + nIntArt.ToString());
                strErr = ex.Message;
                string detallesError = "Error al guardar el Nro de Comprobante " + ex.Message + "<=>" + MovArticulos.COMPRO_ + "<=>" + Com.LABEL_ + "<=>" + NroComMostrar + "<=>" + MovArticulos.OBSERV_ + "<=>";
                EN.GrabarLog(EN.UseCase, detallesError, MovArticulos.NROINT_);
                return 0;
            }
        }

        /// <summary>
        /// Deletes the voucher whose NROINT_ is id, or the one already loaded when id is 0. Unlike
        /// Grabar, it calls InicioTransaccion regardless of NoAtomico. The order matters: serial
        /// ids are read first, details are deleted, serial stock is rechecked, GraboTran runs, and
        /// the header goes last. Any exception rolls back and returns false without a message.
        /// </summary>
        public bool Eliminar(int id = 0)
        {
            try
            {
                EN.DB.InicioTransaccion();

                if (id != 0)
                {
                    MovArticulos.NROINT_ = id;
                }

                MovArticulos.Validar();
                // Read before the DELETE below, because afterwards no detail rows remain to name
                // the serials that need rechecking.
                DataTable dtSeriales = EN.Query("select NROSER_ from DET_MOV_ARTICULOS where NROINT_ = " + Comunes.FuncionesComunes.SQLNumero(MovArticulos.NROINT_) + "");
                //Elimino los detalles
                if (!EN.DB.Execute("DELETE FROM DET_MOV_ARTICULOS " +
                        "WHERE DET_MOV_ARTICULOS.NROINT_ = " + Comunes.FuncionesComunes.SQLNumero(MovArticulos.NROINT_) + "")) {
                    throw new Exception("Error al eliminar los detalles del comprobante");
                }

                if (dtSeriales != null && dtSeriales.Rows.Count > 0)
                {
                    foreach(DataRow dr in dtSeriales.Rows)
                    {
                        EN.DB.ClearAllParameters();
                        EN.DB.AddParameter("ID_SERIAL", dr["NROSER_"], null);
                        // Each serial's stock is computed after its detail rows are gone and must
                        // still lie within 0 to 1. A result of -1 or 2 throws and rolls the whole
                        // delete back.
                        decimal stkserial = (decimal)EN.GetNumber("SELECT func_Serial_StkFis(@ID_SERIAL) ");
                        if(stkserial < 0 || stkserial > 1)
                        {
                            throw new Exception("El stock general del serial es invalido -> " + FuncionesComunes.NNString(stkserial));
                        }
                    }
                }

                // GraboTran gets 1 or 2 depending on whether the voucher type's PRESUP_ is 0. It
                // also gets a number parsed from the first four characters of NROCOM_, so
                // 000200000010A gives 2.
                COMPROBANTES COM = new COMPROBANTES(EN) { CODIGO_ = MovArticulos.COMPRO_ };
                COM.Validar();
                EN.GraboTran(COM.TABLA_, "MOVIMIENTO DE STOCK", MovArticulos.NRODEP_, MovArticulos.NROINT_, MovArticulos.COMPRO_, FuncionesComunes.NNInt32(COM.PRESUP_ == 0 ? 1 : 2),
                    "Codigo " + MovArticulos.COMPRO_ + " - " + MovArticulos.NROCOM_ + " - " + FuncionesComunes.NNString(MovArticulos.OBSERV_).Trim(' '), FuncionesComunes.NNInt32(Comunes.FuncionesComunes.Val(Comunes.FuncionesComunes.Left(MovArticulos.NROCOM_, 4))));
                //Elimino el encabezado
                if (!MovArticulos.Eliminar())
                {
                    throw new Exception("Error al eliminar el Encabezado");
                }

                EN.DB.FinTransaccion();
                return true;
            }
            catch (Exception)
            {
                EN.DB.RollbackTransaccion();
                return false;
            }
        }

        /// <summary>
        /// Looks the article up by CODIGO_, or by CODART_ when the table lacks CODIGO_. It copies
        /// DESCRI_, the default UBICAC_, CONSER_ as 1 or 0, and the current Serial object's id and
        /// text into the row. An unknown article leaves the row untouched and still returns true;
        /// false comes only from an exception, such as a missing column.
        /// </summary>
        public bool SetArticulo(DataRow row)
        {
            try
            {
                Articulo.CODIGO_ = DtDetalles().Columns.Contains("CODIGO_") ? FuncionesComunes.NNString(row["CODIGO_"]) : FuncionesComunes.NNString(row["CODART_"]);
                if (Articulo.Validar())
                {
                    row["DESCRI_"] = Articulo.DESCRI_;
                    row["UBICAR_"] = Articulo.UBICAC_;
                    row["NROSER_"] = Serial.NUMINT_;
                    row["CONSER_"] = FuncionesComunes.NNInt16(Articulo.CONSER_ ? 1 : 0);
                    row["SERIAL_"] = Serial.SERIAL_;
                    //Si viene de una precarga que tiene el serial, entonces fuerzo la cantidad en 1
                    if (Serial.NUMINT_ != 0)
                    {
                        row["CANTID_"] = 1;
                    }
                }
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Sums CANTID_ over rows whose CODIGO_ is not empty. For rows X 2, blank 5 and Y 1.5, the
        /// total is 3.5. It reads CODIGO_ directly, so it needs a table that has that column, as
        /// tables built by NuevaFilaDeDetalle do.
        /// </summary>
        public decimal CanTot
        {
            get
            {
                decimal cantidTot = 0;
                foreach (DataRow dr in DtDetalles().Rows)
                {
                    if (FuncionesComunes.NNString(dr["CODIGO_"]) != "")
                    {
                        cantidTot += FuncionesComunes.NNDecimal(dr["CANTID_"]);
                    }
                }
                return cantidTot;
            }
        }

        /// <summary>
        /// Returns an empty string when every row's location belongs to MovArticulos.DEPOSI_, and
        /// otherwise a message for the first mismatch, which ends the loop. One UBICACIONES_ART
        /// object is reloaded per row. An exception returns its message, which ValidarGrabacion
        /// also treats as a failure because the text is not empty.
        /// </summary>
        public string EstadoDepositosUbicaciones()
        {
            string ret = "";
            try
            {
                UBICACIONES_ART ubi = new UBICACIONES_ART(EN);
                foreach(DataRow dr in DtDetalles().Rows)
                {
                    ubi.NUMERO_ = FuncionesComunes.NNInt32(dr["UBICAR_"]);
                    ubi.Validar();
                    if (ubi.DEPOSI_ != MovArticulos.DEPOSI_)
                    {
                        ret = "La ubicación " + FuncionesComunes.NNString(dr["CODIGO_"]) + " pertenece a otro deposito (" + ubi.DEPOSI_.ToString() + ") que el de este comprobante (" + MovArticulos.DEPOSI_.ToString();
                        break;
                    }
                }
            }
            catch(Exception ex)
            {
                ret = ex.Message;
                Comunes.MyLogger.logger.Error("Error EstadoDepositosUbicaciones " + ex.Message);
            }
            return ret;
        }

        /// <summary>
        /// Realiza el ingreso de un articulo al stgock
        /// </summary>
        public bool AddArtFromAPI(string serial, int? quantity, decimal? weight, string productId, int posicion = 0, bool esPosicionamientoStock = false)
        {
            try
            {
                // The row comes from NuevaFilaDeDetalle, so CODIGO_ exists, and SetArticulo fills
                // it from productId. Afterwards the caller's serial text replaces the one
                // SetArticulo copied. The quantity is then set again, so the forced 1 for a
                // preloaded serial is replaced by weight or quantity.
                DataRow row = NuevaFilaDeDetalle();
                row["CODIGO_"] = productId;
                bool ret = false;
                if (SetArticulo(row))
                {
                    row["SERIAL_"] = serial;
                    // Weight is stored when the article's UNIDAD_ equals MuestraColumnaEnUnidad,
                    // and the count is stored for any other unit. For example, a matching unit
                    // with weight 2.5 and quantity 3 stores 2.5.
                    if (Articulo.UNIDAD_ == MuestraColumnaEnUnidad)
                    {
                        row["CANTID_"] = weight;
                    }
                    else
                    {
                        row["CANTID_"] = quantity;
                    }
                    if (esPosicionamientoStock)
                    {
                        // Only with esPosicionamientoStock does posicion replace the article's
                        // default location.
                        row["UBICAR_"] = posicion;
                    }
                    // SetArticulo also returns true for an unknown article, so such rows are added
                    // too. ValidarGrabacion rejects them at save time.
                    DtDetalles().Rows.Add(row);
                    ret = true;
                }
                else
                {
                    Comunes.MyLogger.logger.Error("Ocurrio un error al agregar el articulo");
                }
                return ret;
            }
            catch (Exception ex)
            {
                Comunes.MyLogger.logger.Error("BEComproStock :: AddArtFromAPI " + ex.Message);
                return false;
            }
        }

        /// <summary>
        /// Adds a row the caller built, after SetArticulo fills it. Rows.Add only accepts a row
        /// created by this same table, so the row has to come from DtDetalles().NewRow(). Any
        /// exception is swallowed and reported as false.
        /// </summary>
        public bool AddArt(DataRow row)
        {
            bool agregoOk = false;
            try
            {
                if (SetArticulo(row))
                {
                    DtDetalles().Rows.Add(row);
                    agregoOk = true;
                }
            }
            catch (Exception) { }
            return agregoOk;
        }

        /// <summary>
        /// A new detail row for AddArt and AddArtFromAPI, which fill CODIGO_ and NUMERO_: neither
        /// layout that DtDetalles loads has those columns, so they are added first.
        /// </summary>
        private DataRow NuevaFilaDeDetalle()
        {
            DataTable dt = DtDetalles();
            if (!dt.Columns.Contains("CODIGO_")) dt.Columns.Add("CODIGO_", typeof(string));
            if (!dt.Columns.Contains("NUMERO_")) dt.Columns.Add("NUMERO_", typeof(int));
            // NewRow only returns a detached row with the table's current columns; the callers
            // fill it and then add it with Rows.Add.
            return dt.NewRow();
        }

        /// <summary>
        /// Fills every column directly without SetArticulo, so no description, default location or
        /// serial is looked up. AjustarStkPosicion passes an empty description, which also makes
        /// ValidarGrabacion skip its zero-quantity check for that row.
        /// </summary>
        public void AddArt(string articu, string descri, decimal cantid, int numero, int ctrcom, int nroser, int conser, string serial, int ubicar)
        {
            DataRow row = NuevaFilaDeDetalle();
            row["CODIGO_"] = articu;
            row["DESCRI_"] = descri;
            row["CANTID_"] = cantid;
            row["NUMERO_"] = numero;
            row["CTRCOM_"] = ctrcom;
            row["NROSER_"] = nroser;
            row["CONSER_"] = conser;
            row["SERIAL_"] = serial;
            row["UBICAR_"] = ubicar;
            DtDetalles().Rows.Add(row);
        }

        /// <summary>
        /// Returns true when the voucher type is valid, there is at least one row, and every row
        /// passes the article, quantity, location and serial checks. The duplicate check and the
        /// location-deposit check follow when their flags are on. Each failure sets strErr, logs it
        /// and returns false at once, and exceptions are reported the same way.
        /// </summary>
        private bool ValidarGrabacion(ref string strErr)
        {
            strErr = "";
            try
            {
                if (!Com.Validar())
                {
                    strErr = "Comprobante inválido.";
                    Comunes.MyLogger.logger.Error(strErr);
                    return false;
                }
                if (DtDetalles() == null || DtDetalles().Rows.Count == 0)
                {
                    strErr = "No se puede guardar el comprobante porque no tiene articulos.";
                    Comunes.MyLogger.logger.Error(strErr);
                    return false;
                }
                //Valido los articulos
                foreach (DataRow row in DtDetalles().Rows)
                {
                    Articulo.CODIGO_ = DtDetalles().Columns.Contains("CODIGO_") ? FuncionesComunes.NNString(row["CODIGO_"]) : FuncionesComunes.NNString(row["CODART_"]);
                    if (!Articulo.Validar())
                    {
                        strErr = "El articulo " + Articulo.CODIGO_ + " es inválido / No existe.";
                        Comunes.MyLogger.logger.Error(strErr);
                        return false;
                    }
                    // A zero quantity is rejected only for rows that have both a code and a
                    // description, so rows added with an empty description pass with 0.
                    if (Articulo.CODIGO_ != "" && FuncionesComunes.NNString(row["DESCRI_"]) != "")
                    {
                        if (FuncionesComunes.NNDecimal(row["CANTID_"]) == 0)
                        {
                            strErr = "La cantidad no puede ser 0 en un comprobante. " + Articulo.CODIGO_;
                            Comunes.MyLogger.logger.Error(strErr);
                            return false;
                        }
                    }
                    // A missing location is replaced in the row itself by the article's default
                    // UBICAC_, so Grabar saves that default.
                    if (FuncionesComunes.NNInt32(row["UBICAR_"]) == 0)
                    {
                        row["UBICAR_"] = Articulo.UBICAC_;
                    }
                    // Serial is updated for every row, even rows without serial control, so after
                    // the loop it holds the last row's NROSER_.
                    Serial.NUMINT_ = FuncionesComunes.NNInt32(row["NROSER_"]);
                    if (ConNrosSerie && Articulo.CONSER_)
                    {
                        if (Serial.NUMINT_ != 0)
                        {
                            if (!Serial.Validar())
                            {
                                strErr = "El nro de serie [" + Articulo.CODIGO_ + "] SERIAL_ es inválido.";
                                Comunes.MyLogger.logger.Error(strErr);
                                return false;
                            }
                            //Obtengo el stock del despacho donde se hace este comorobante
                            Deposi.NUMERO_ = MovArticulos.DEPOSI_;
                            Deposi.Validar();
                            
                            Serial.dt = StockHelper.ConsultarStockSerialArticulo(Articulo.CODIGO_, Serial.SERIAL_, Serial.PROVEE_, (int)MovArticulos.DEPOSI_);
                            if (Serial.dt == null || Serial.dt.Rows.Count == 0)
                            {
                                strErr = "El nro de serie  es inválido / No existe en el deposito " + Deposi.NOMBRE_ + ".";
                                Comunes.MyLogger.logger.Error(strErr);
                                return false;
                            }

                            // The quantity of the current detail row is used. For example stock
                            // 0 plus quantity 1 gives 1, which is inside [0,1].
                            decimal STKGENERAL = FuncionesComunes.NNDecimal(Serial.dt.Rows[0]["STOCK_"]) + FuncionesComunes.NNDecimal(row["CANTID_"]);
                            if(Com.SIGSTK_ == "+" && !FuncionesComunes.ValEntre(FuncionesComunes.NNDouble(STKGENERAL), 0, 1))
                            {
                                strErr = "El stock general del serial " + Articulo.CODIGO_ + " con stock " + STKGENERAL.ToString() + " -> no puede ser ingresado o dado de baja en el deposito " + Deposi.NOMBRE_ + ".";
                                Comunes.MyLogger.logger.Error(strErr);
                                return false;
                            }

                            // The same row quantity is subtracted for outgoing vouchers, for
                            // example stock 1 minus 1 gives 0, which passes. Incoming vouchers are
                            // checked against the sum above and outgoing ones against this
                            // difference.
                            STKGENERAL = FuncionesComunes.NNDecimal(Serial.dt.Rows[0]["STOCK_"]) - FuncionesComunes.NNDecimal(row["CANTID_"]);
                            if(Com.SIGSTK_ == "-" && !FuncionesComunes.ValEntre(FuncionesComunes.NNDouble(STKGENERAL), 0, 1))
                            {
                                strErr = "El stock general del serial " + Articulo.CODIGO_ + " con stock " + STKGENERAL.ToString() + " -> no puede ser ingresado o dado de baja en el deposito " + Deposi.NOMBRE_ + ".";
                                Comunes.MyLogger.logger.Error(strErr);
                                return false;
                            }
                        }
                    }
                }
                // HayDuplicados checks the code column the rows actually use and returns the
                // repeated code, or an empty value when there is none. Passing the table back to
                // DtDetalles stores the same instance in the cache.
                if (NoDuplicarArticulos)
                {
                    //Busco articulos duplicados
                    string ret = HayDuplicados(DtDetalles(), DtDetalles().Columns.Contains("CODIGO_") ? "CODIGO_" : "CODART_");
                    DtDetalles(0, DtDetalles()); //Refresco
                    if (!string.IsNullOrEmpty(ret))
                    {
                        strErr = "El articulo " + ret.Trim() + " está repetido en la lista.";
                        Comunes.MyLogger.logger.Error(strErr);
                        return false;
                    }
                }
                // With VerUbicacionXLinea on, EstadoDepositosUbicaciones must report no row whose
                // location belongs to a deposit other than MovArticulos.DEPOSI_.
                if (VerUbicacionXLinea)
                {
                    string estad = EstadoDepositosUbicaciones();
                    if(estad != "")
                    {
                        strErr = estad;
                        Comunes.MyLogger.logger.Error(strErr);
                        return false;
                    }
                }
            }
            catch (Exception ex)
            {
                strErr = ex.Message;
                Comunes.MyLogger.logger.Error("Error al validar grabacion: " + strErr);
                return false;
            }
            return true;
        }

        #region Metodos Preparacion

        /// <summary>
        /// Pasa la cantidad indicada de los despachos del deposito de origen al deposito de destino.
        /// </summary>
        private bool MoverDespacho(string codArt, int cantid, int depOrigen, int depDestino, ref string strErr)
        {
            // Takes cantid units from the origin's NROSDESPACHOS records for this article with
            // positive CANTID_, smallest first, and creates one destination record for each amount
            // taken. For 7 units and records of 3 and 10, the first drops to 0 and 3 move, then
            // the second drops to 6 and 4 move, and the loop stops. If the records hold less than
            // cantid, the rest is not moved and the method still returns true.
            DataTable dt = new DataTable();
            try
            {
                string SQL = "SELECT NROINT_ FROM NROSDESPACHOS WHERE ARTICU_ = @ARTICU_ and DEPOSI_ = @DEPOSI_ and CANTID_ > 0 order by CANTID_ asc";
                EN.DB.ClearAllParameters();
                EN.DB.AddParameter("ARTICU_", codArt);
                EN.DB.AddParameter("DEPOSI_", depOrigen);
                NROSDESPACHOS nroDes = new NROSDESPACHOS(EN);
                string err = "";
                nroDes.Consultar(dt, SQL, false, ref err, false, "NROINT_");
                int cantidadRestar = cantid;
                if (dt.Rows.Count > 0)
                {
                    foreach (DataRow dr in dt.Rows)
                    {
                        //Voy restando en cada despacho
                        nroDes = new NROSDESPACHOS(EN) { NUMINT_ = FuncionesComunes.NNInt32(dr["NROINT_"]) };
                        // Validar reloads the record by NUMINT_, so the subtraction works on its
                        // stored CANTID_. A record that fails to load is skipped without changing
                        // the remaining amount.
                        if (nroDes.Validar())
                        {
                            int CANTID_DEL_DESPACHO;
                            if (nroDes.CANTID_ >= cantidadRestar)
                            {
                                nroDes.CANTID_ -= cantidadRestar;
                                CANTID_DEL_DESPACHO = cantidadRestar;
                                cantidadRestar = 0;
                            }
                            else
                            {
                                cantidadRestar -= nroDes.CANTID_;
                                CANTID_DEL_DESPACHO = nroDes.CANTID_;
                                nroDes.CANTID_ = 0;
                            }
                            if (!nroDes.Modificar("", ref strErr))
                            {
                                strErr = "Error al restar stock del NroSDespacho " + strErr;
                                return false;
                            }
                            // Each destination record gets only the amount taken from the source
                            // record just changed, so every loop step adds exactly one destination
                            // record.
                            nroDes = new NROSDESPACHOS(EN) { CODART_ = codArt, DEPOSI_ = FuncionesComunes.NNInt16(depDestino), CANTID_ = CANTID_DEL_DESPACHO };
                            if (!nroDes.Agregar(false, ref strErr))
                            {
                                strErr = "Error al ajustar NROSDESPACHOS DESDE GrabarRobot";
                            }
                        }
                        if (cantidadRestar == 0)
                        {
                            break;
                        }
                    }
                }
            }
            catch(Exception)
            {
                // Any exception becomes false with a fixed message, and the original exception
                // text is not kept.
                strErr = "Error al intentar recalcular la ubicación del stock del despacho.";
                return false;
            }
            return true;
        }

        /// <summary>
        /// Revalida que todos los articulos del comprobante de Despacho pasen a ROBOT = 0 y ESTADO_ = 2, actualiza el estado y por ultimo loggea el movimiento.
        /// </summary>
        public void GrabarEstadoControlado(int id, short estado)
        {
            // Walks StockHelper.DetPed, reloads each detail, and compares its PREPAR_ with the sum
            // of PREPAR_ over the detmovnocon rows whose COPIANUM_ is its NUMINT_. A row not yet
            // at ESTADO_ 2 is set to 2 when the amounts match and its location has ROBOT_ false.
            // The header gets estado and a log entry only if every row ends matched and at 2. An
            // empty DetPed leaves the flag true, so the header is updated.
            DETMOVNOCONART det = new DETMOVNOCONART(EN);
            UBICACIONES_ART ubic = new UBICACIONES_ART(EN);
            bool hayCambiados = true;
            foreach (DataRow dr in StockHelper.DetPed.Rows)//Estos detalles son los que corresponden al comprobante de despacho
            {
                det.SetProperty(dr);
                det.Validar();
                decimal CANTIDAD_TOTAL = EN.GetDecimal("select sum(PREPAR_) from detmovnocon where COPIANUM_ = " + det.NUMINT_.ToString());
                bool cantidadCorrecta = det.PREPAR_ == CANTIDAD_TOTAL;
                if (det.ESTADO_ != 2 && cantidadCorrecta)
                {
                    ubic.NUMERO_ = det.UBICAR_;
                    ubic.Validar();
                    if (ubic.ROBOT_ == false)
                    {
                        det.ESTADO_ = 2;
                        det.Modificar();
                    }
                }
                // One unmatched amount, or one row still not at ESTADO_ 2 such as a row at a
                // ROBOT_ location, leaves the flag false for the rest of the loop.
                hayCambiados = hayCambiados && cantidadCorrecta && det.ESTADO_ == 2;
            }

            if (hayCambiados)
            {
                MOVNOCONTABLES movNo = new MOVNOCONTABLES(EN);
                movNo.NUMINT_ = id;
                if (movNo.Validar())
                {
                    movNo.ESTADO_ = estado;
                    movNo.Modificar();
                }
                EN.GrabarLog("PREPARACION EN ROBOT", "Envia a ROBOT el comprobante " + movNo.COMPRO_ + " " + movNo.NROCOM_, id);
            }
        }

        /// <summary>
        /// Cambia el estado del pedido y opcionalmente borra la preparacion realizada.
        /// </summary>
        public void CambiaEstado(int idPedido, short NuevoEstado, bool BorraPreparacion = false)
        {
            // Loads the order and the name of its current state for the log, then saves the new
            // state. Optionally it clears PREPAR_, AJUSTE_, TRANID_ and ESTADO_ on all its
            // DETMOVNOCON rows and updates FECMOD_. It then loads the new state's name and logs
            // both names. Each failed step throws, and the catch logs and rethrows the same
            // exception.
            try
            {
                MOVNOCONTABLES movNo = new MOVNOCONTABLES(EN);
                movNo.NUMINT_ = idPedido;
                if (!movNo.Validar()) throw new Exception("Error al consultar el pedido");
                ESTADOSNOCON estadoNoCon = new ESTADOSNOCON(EN);
                estadoNoCon.NUMERO_ = movNo.ESTADO_;
                if (!estadoNoCon.Validar()) throw new Exception("Error al consultar el estado");
                string estadoAnterior = estadoNoCon.NOMBRE_;
                movNo.ESTADO_ = NuevoEstado;
                if (!movNo.Modificar()) throw new Exception("Error al intentar cambiar el estado");
                if (BorraPreparacion)
                {
                    // The @NROINT_ parameter is added once, and both statements below refer to it.
                    EN.DB.AddParameter("NROINT_", idPedido);
                    EN.DB.Execute("UPDATE DETMOVNOCON SET PREPAR_ = 0, AJUSTE_ = 0, TRANID_ = 0, ESTADO_ = 0 WHERE COPIANUM_ = @NROINT_");
                    EN.DB.Execute("UPDATE MOVNOCONTABLES SET FECMOD_ = CURRENT_TIMESTAMP WHERE NUMINT_ = @NROINT_");
                }
                estadoNoCon.NUMERO_ = NuevoEstado;
                if (!estadoNoCon.Validar()) throw new Exception("Error al consultar el estado");
                EN.GrabarLog("PREPARACION EN ROBOT", "Cambio de estado del comprobante " + movNo.COMPRO_ + " " + movNo.NROCOM_ + " de " + estadoAnterior + " a " + estadoNoCon.NOMBRE_ + " " + (BorraPreparacion ? "(Borra preparacion)" : ""), idPedido);
            }
            catch (Exception ex)
            {
                Comunes.MyLogger.logger.Error("Error CambiaEstado del pedido " + idPedido.ToString() + " a " + NuevoEstado.ToString() + " -> " + ex.Message);
                throw;
            }
        }

        /// <summary>
        /// Recupera el pedido desde el historico y le asigna el nuevo estado.
        /// </summary>
        public void RecuperaHistorico(int idPedido, short NuevoEstado)
        {
            // Same sequence as PasaAHistorico, but sets HISTOR_ to 0. Nothing is caught here, so
            // exceptions reach the caller. The state names loaded before and after are used only
            // in the log text.
            MOVNOCONTABLES movNo = new MOVNOCONTABLES(EN);
            movNo.NUMINT_ = idPedido;
            if (!movNo.Validar()) throw new Exception("Error al consultar el pedido");
            ESTADOSNOCON estadoNoCon = new ESTADOSNOCON(EN);
            estadoNoCon.NUMERO_ = movNo.ESTADO_;
            if (!estadoNoCon.Validar()) throw new Exception("Error al consultar el estado");
            string estadoAnterior = estadoNoCon.NOMBRE_;
            movNo.ESTADO_ = NuevoEstado;
            if (!movNo.Modificar()) throw new Exception("Error al intentar cambiar el estado");
            EN.DB.AddParameter("NROINT_", idPedido);
            EN.DB.Execute("UPDATE MOVNOCONTABLES SET HISTOR_ = 0 WHERE NUMINT_ = @NROINT_");
            EN.DB.Execute("UPDATE MOVNOCONTABLES SET FECMOD_ = CURRENT_TIMESTAMP WHERE NUMINT_ = @NROINT_");
            estadoNoCon.NUMERO_ = NuevoEstado;
            if (!estadoNoCon.Validar()) throw new Exception("Error al consultar el estado");
            EN.GrabarLog("PREPARACION EN ROBOT", "Cambio de estado del comprobante " + movNo.COMPRO_ + " " + movNo.NROCOM_ + " de " + estadoAnterior + " a " + estadoNoCon.NOMBRE_ + " ", idPedido);
        }

        /// <summary>
        /// Pasa el pedido al historico y le asigna el nuevo estado.
        /// </summary>
        public void PasaAHistorico(int idPedido, short NuevoEstado)
        {
            // Saves the new state, then sets HISTOR_ to 1 and FECMOD_ to CURRENT_TIMESTAMP. It
            // throws when the order or either state cannot be loaded, or when the header cannot be
            // saved.
            MOVNOCONTABLES movNo = new MOVNOCONTABLES(EN);
            movNo.NUMINT_ = idPedido;
            if (!movNo.Validar()) throw new Exception("Error al consultar el pedido");
            ESTADOSNOCON estadoNoCon = new ESTADOSNOCON(EN);
            estadoNoCon.NUMERO_ = movNo.ESTADO_;
            if (!estadoNoCon.Validar()) throw new Exception("Error al consultar el estado");
            string estadoAnterior = estadoNoCon.NOMBRE_;
            movNo.ESTADO_ = NuevoEstado;
            if (!movNo.Modificar()) throw new Exception("Error al intentar cambiar el estado");
            EN.DB.AddParameter("NROINT_", idPedido);
            EN.DB.Execute("UPDATE MOVNOCONTABLES SET HISTOR_ = 1 WHERE NUMINT_ = @NROINT_");
            EN.DB.Execute("UPDATE MOVNOCONTABLES SET FECMOD_ = CURRENT_TIMESTAMP WHERE NUMINT_ = @NROINT_");
            estadoNoCon.NUMERO_ = NuevoEstado;
            if (!estadoNoCon.Validar()) throw new Exception("Error al consultar el estado");
            EN.GrabarLog("PREPARACION EN ROBOT", "Cambio de estado del comprobante " + movNo.COMPRO_ + " " + movNo.NROCOM_ + " de " + estadoAnterior + " a " + estadoNoCon.NOMBRE_ + " ", idPedido);
        }

        /// <summary>
        /// FECHA_ takes the whole DateTime and HORA_ only its time of day, so a value at 14:30
        /// stores 14:30 in HORA_. A failed load or save throws.
        /// </summary>
        public void ModificarHora(int idPedido, DateTime NuevaHora)
        {
            MOVNOCONTABLES movNo = new MOVNOCONTABLES(EN);
            movNo.NUMINT_ = idPedido;
            if (!movNo.Validar()) throw new Exception("Error al consultar el pedido");
            movNo.FECHA_ = NuevaHora;
            movNo.HORA_ = NuevaHora.TimeOfDay;
            if (!movNo.Modificar()) throw new Exception("Error al intentar cambiar el estado");
        }

        /// <summary>
        /// Guarda la preparacion cargada manualmente en los detalles del pedido.
        /// </summary>
        public bool GuardaManual()
        {
            // For each DetPed row, copies the row into one reused DETMOVNOCONART, takes PREPAR_
            // from the row, and saves it. StockHelper then links lots in FIFO order for that
            // amount. The first failing save, or any exception, stops the loop and returns false.
            try
            {
                DETMOVNOCONART det = new DETMOVNOCONART(EN);
                foreach (DataRow dr in StockHelper.DetPed.Rows)
                {
                    det.SetProperty(dr);
                    det.PREPAR_ = FuncionesComunes.NNDecimal(dr["PREPAR_"]);
                    if (!det.Modificar()) throw new Exception("Error al guardar la preparacion de " + det.DESCRI_ + "");
                    StockHelper.AsociarLotesFIFO(det.NUMINT_, det.PREPAR_);
                }
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Generamos los datos del ajuste previo a preparar en ROBOT
        /// </summary>
        public string GetListaDeAjustePrevioAPreparar(int idPedido, int UbicacionRobot)
        {
            // Works only in memory: Det and the rules table are never saved, and only TOMADO_ of
            // the in-memory rules changes as amounts are assigned. The returned text lists, one
            // per line, the articles that have no rule row at all, followed by an empty line. On
            // error, the exception message is returned instead.
            try
            {
                string ajustes = "";
                DataTable dtReglas = StockHelper.GetReglasXPedido(idPedido);
                DETMOVNOCONART Det = new DETMOVNOCONART(EN);
                // Rows are grouped by CODART_, but each row is still handled on its own. The
                // grouping only changes the processing order, so rows of one article run back to
                // back, each seeing the TOMADO_ the previous one added.
                var grupoDetalles = StockHelper.DetPed.AsEnumerable().GroupBy(row => row.Field<string>("CODART_"));
                
                foreach (var detalleGrupo in grupoDetalles)
                {
                    foreach (DataRow drDetalle in detalleGrupo.ToList())
                    {
                        Det.SetProperty(drDetalle);
                        Det.PREPAR_ = 0;
                        Det.ESTADO_ = 0;

                        // An article with no rule row is listed in the result and skipped.
                        if (!dtReglas.AsEnumerable().Any(r => FuncionesComunes.NNString(r["CODART_"]) == Det.CODART_))
                        {
                            ajustes += "Articulo " + Det.CODART_ + " - " + Det.DESCRI_ + "\r\n";
                            continue;
                        }
                        /*
                        Si un articulo tiene una cantidad exacta en el stock saco todo de esa posición.
                        */
                        DataRow drPos = dtReglas.AsEnumerable()
                            .OrderBy(r => FuncionesComunes.NNInt32(r["CANTMI_"]))
                            .FirstOrDefault(r => FuncionesComunes.NNString(r["CODART_"]) == Det.CODART_
                                && FuncionesComunes.NNDecimal(r["CANTMI_"]) <= Det.CANTID_
                                && FuncionesComunes.NNDecimal(r["CANTMA_"]) >= Det.CANTID_);
                        
                        // The chosen rule is the one with the lowest CANTMI_ among those where
                        // CANTMI_ to CANTMA_ contains CANTID_. If its available amount, LIBRE_
                        // minus TOMADO_, covers the row, nothing is reserved and the row is
                        // skipped. For CANTID_ 5 and a rule of 1 to 10 with LIBRE_ 8 and TOMADO_
                        // 2, the 6 available covers 5.
                        if (drPos != null && FuncionesComunes.NNDecimal(drPos["LIBRE_"]) - FuncionesComunes.NNDecimal(drPos["TOMADO_"]) >= Det.CANTID_)
                        {
                            continue;
                        }

                        //obtenemos las posiciones con mayor stock de posición priorizando al usuario
                        List<DataRow> drPosEnStock = dtReglas.AsEnumerable().Where(r => FuncionesComunes.NNString(r["CODART_"]) == Det.CODART_ && FuncionesComunes.NNDecimal(r["LIBRE_"]) - FuncionesComunes.NNDecimal(r["TOMADO_"]) > 0).OrderByDescending(r=> FuncionesComunes.NNInt16(r["USUARIO_"])).ThenByDescending(r => FuncionesComunes.NNDecimal(r["LIBRE_"]) - FuncionesComunes.NNDecimal(r["TOMADO_"])).ToList();

                        //si no hay posiciones sigo con el siguiente articulo
                        if (drPosEnStock == null || drPosEnStock.Count == 0)
                        {
                            continue;
                        }
                        
                        // Candidates are this article's positions with stock available, ordered by
                        // USUARIO_ first and then by the largest available amount, so reservation
                        // starts at the first entry.
                        DataRow dr = drPosEnStock[0];
                        decimal posStockDisponible = (FuncionesComunes.NNDecimal(dr["LIBRE_"]) - FuncionesComunes.NNDecimal(dr["TOMADO_"]));
                        decimal cantRestPrepar = Det.CANTID_ - Det.PREPAR_;

                        // When the first position cannot cover the rest, all of it is taken and
                        // the second position adds what is still missing. For CANTID_ 10 with 6
                        // available in the first and 5 in the second, PREPAR_ becomes 6 and then
                        // 10, and TOMADO_ grows by 6 and 4.
                        if (cantRestPrepar > posStockDisponible)
                        {
                            Det.PREPAR_ = posStockDisponible;
                            dr["TOMADO_"] = FuncionesComunes.NNDecimal(dr["TOMADO_"]) + Det.PREPAR_;
                            if (drPosEnStock.Count > 1)
                            {
                                //usa la segunda posicion en stock
                                DataRow dr2 = drPosEnStock[1];
                                posStockDisponible = (FuncionesComunes.NNDecimal(dr2["LIBRE_"]) - FuncionesComunes.NNDecimal(dr2["TOMADO_"]));
                                cantRestPrepar = Det.CANTID_ - Det.PREPAR_;
                                if (cantRestPrepar <= posStockDisponible)
                                {
                                    Det.PREPAR_ += cantRestPrepar;
                                    dr2["TOMADO_"] = FuncionesComunes.NNDecimal(dr2["TOMADO_"]) + cantRestPrepar;
                                }
                                else
                                {
                                    Det.PREPAR_ = posStockDisponible;
                                    dr2["TOMADO_"] = FuncionesComunes.NNDecimal(dr2["TOMADO_"]) + Det.PREPAR_;
                                }
                            }
                        }
                    }
                }
                return ajustes + "\r\n";
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error("Error GetListaDeAjustePrevioAPreparar", ex);
                EN.RollbackTransaccion();
                return ex.Message;
            }
        }

        /// <summary>
        /// Regla para cambiar estado y AJUSTAR articulos a aptos para ROBOT
        /// </summary>
        public string ActualizarPosicionesAPreparar(int idPedido, short NuevoEstado, short nDep, bool ConPicAlternativo = false)
        {
            // Reassigns positions for a whole order inside one transaction. It clears reservations
            // on ROBOT_ locations, reloads the rules, and stores the new state and DEPOSI_ on the
            // header. It then walks StockHelper.DetPed, resetting each detail and reserving stock
            // by exact fit, by an alternative position, or over up to two positions. Details that
            // cannot be placed get the article's default position. Any exception rolls back and
            // returns its message instead of throwing.
            try
            {
                string ajustes = "";
                EN.InicioTransaccion();

                EN.DB.AddParameter("NROINT_", idPedido);
                string detalleErrorStockReservado = "";

                DataTable dt = null;
                try
                {
                    // The per-article totals are queried only to confirm that the order has detail
                    // rows. An empty result aborts with Comprobante no encontrado.
                    dt = EN.Query("SELECT Det.CODART_, SUM(Det.CANTID_ - Det.PREPAR_) AS TOTAL_PREPARAR, SUM(Det.PREPAR_) AS TOTAL_TOMADO FROM DETMOVNOCON Det WHERE Det.COPIANUM_ = @NROINT_ GROUP BY Det.CODART_ ");
                }
                catch (Exception ex)
                {
                    EN.RollbackTransaccion();
                    string errorLower = ex.Message.ToLower();
                    // Connection-type failures, recognized by words in the error text, become one
                    // server-not-responding message. Other errors keep their original exception.
                    if (errorLower.Contains("no conecta") || errorLower.Contains("sql logon") || errorLower.Contains("sqlconnection") || errorLower.Contains("timeout"))
                    {
                        throw new Exception("El servidor no responde");
                    }
                    else
                    {
                        throw;
                    }
                }
                if (dt == null || dt.Rows.Count == 0)
                {
                    EN.RollbackTransaccion();
                    throw new Exception("Comprobante no encontrado");
                }
                // Resets TOMADO_ on every ROBOT_ location with a positive value, not only the
                // locations of this order, so the rules loaded next start with no reservation on
                // those locations.
                bool reset = EN.DB.Execute("UPDATE UBICACIONES_ART SET TOMADO_ = 0 WHERE TOMADO_ > 0 AND ROBOT_ = 1", false, ref detalleErrorStockReservado);
                if (!reset)
                {
                    EN.RollbackTransaccion();
                    string errorLower = detalleErrorStockReservado.ToLower();
                    if (errorLower.Contains("no conecta") || errorLower.Contains("sql logon") || errorLower.Contains("sqlconnection") || errorLower.Contains("timeout"))
                    {
                        throw new Exception("El servidor no responde");
                    }
                    else
                    {
                        throw new Exception("Error al resetear el stock reservado " + detalleErrorStockReservado);
                    }
                }
                // Loaded after the reset. Each assignment below adds to TOMADO_ in this table, so
                // later details see less available stock at the same position.
                DataTable dtReglas = StockHelper.GetReglasXPedido(idPedido);
                MOVNOCONTABLES movNo = new MOVNOCONTABLES(EN);
                movNo.NUMINT_ = idPedido;
                if (!movNo.Validar()) throw new Exception("Error al consultar el pedido");
                movNo.ESTADO_ = NuevoEstado;
                movNo.DEPOSI_ = nDep;
                if (!movNo.Modificar()) throw new Exception("Error al intentar cambiar el estado");
                DETMOVNOCONART Det = new DETMOVNOCONART(EN);
                UBICACIONES_ART ubi = new UBICACIONES_ART(EN);

                var grupoDetalles = StockHelper.DetPed.AsEnumerable().GroupBy(row => row.Field<string>("CODART_"));

                // Counts details sent to a default position and details still short of their
                // CANTID_ after reservation, for the closing summary.
                int cantAujustes = 0;
                foreach (var detalleGrupo in grupoDetalles)
                {
                    foreach (DataRow drDetalle in detalleGrupo.ToList())
                    {
                        // Every detail starts again from zero PREPAR_, ESTADO_, TRANID_ and
                        // AJUSTE_, so earlier reservations on the order are discarded and
                        // recomputed.
                        Det.SetProperty(drDetalle);
                        Det.PREPAR_ = 0;
                        Det.ESTADO_ = 0;
                        Det.TRANID_ = 0;
                        Det.AJUSTE_ = 0.0M;

                        // An article with no rule in deposit nDep goes to its default position in
                        // that deposit and is saved at once. This does not happen when the row has
                        // ESSEAR_ set or ConPicAlternativo is true.
                        if (!dtReglas.AsEnumerable().Any(r => FuncionesComunes.NNString(r["CODART_"]) == Det.CODART_ && FuncionesComunes.NNInt16(r["DEPOSI_"]) == nDep)
                            && !(FuncionesComunes.NNBoolean(drDetalle["ESSEAR_"]) | ConPicAlternativo))
                        {
                            ajustes += "Articulo " + Det.CODART_ + " - " + Det.DESCRI_ + "\r\n";
                            cantAujustes++;
                            int posPorDefecto = StockHelper.ObtenerPosicionXDefecto(Det.CODART_, true, nDep);
                            Det.UBICAR_ = posPorDefecto;
                            if (!Det.Modificar()) throw new Exception("Error al modificar det de " + Det.DESCRI_ + " ");
                            continue;
                        }

                        //Si un articulo tiene una cantidad exacta en el stock saco todo de esa posicion.
                        DataRow drPos = dtReglas.AsEnumerable().OrderBy(r => FuncionesComunes.NNInt32(r["CANTMI_"]))
                            .ThenBy(r => FuncionesComunes.NNInt32(r["NUMERO_"]))
                            .FirstOrDefault(r => FuncionesComunes.NNString(r["CODART_"]) == Det.CODART_ 
                                && FuncionesComunes.NNInt16(r["DEPOSI_"]) == nDep 
                                && FuncionesComunes.NNDecimal(r["LIBRE_"]) - FuncionesComunes.NNDecimal(r["TOMADO_"]) >= Det.CANTID_ 
                                && FuncionesComunes.NNDecimal(r["CANTMI_"]) <= Det.CANTID_ && FuncionesComunes.NNDecimal(r["CANTMA_"]) >= Det.CANTID_);
                        // The exact-fit rule is the one with the lowest CANTMI_, then the lowest
                        // NUMERO_, among this article's rules in nDep whose range contains CANTID_
                        // and whose available amount covers it. The whole quantity is reserved
                        // there. For CANTID_ 4 and a rule of 1 to 6 with LIBRE_ 10 and TOMADO_ 7,
                        // only 3 is available, so that rule is not chosen.
                        if (drPos != null && FuncionesComunes.NNDecimal(drPos["LIBRE_"]) - FuncionesComunes.NNDecimal(drPos["TOMADO_"]) >= Det.CANTID_)
                        {
                            Det.UBICAR_ = FuncionesComunes.NNInt32(drPos["NUMERO_"]);
                            Det.PREPAR_ += Det.CANTID_;
                            drPos["TOMADO_"] = FuncionesComunes.NNDecimal(drPos["TOMADO_"]) + Det.PREPAR_;
                        }
                        else
                        {
                            if (FuncionesComunes.NNBoolean(drDetalle["ESSEAR_"]) | ConPicAlternativo)
                            {
                                // StockHelper supplies an alternative position with stock. A first
                                // item of 0 means none was found, and the detail keeps its current
                                // UBICAR_ with PREPAR_ 0. Otherwise PREPAR_ is capped at CANTID_,
                                // so needing 4 from a position offering 10 gives 4.
                                var tupla = StockHelper.PosicionAlternativaConStock(Det.CODART_, nDep, Det.CANTID_);
                                if (tupla.Item1 != 0)
                                {
                                    ajustes += "Articulo (Alternativo) " + Det.CODART_ + " - " + Det.DESCRI_ + "\r\n";
                                    Det.UBICAR_ = tupla.Item1;
                                    Det.PREPAR_ = tupla.Item2 > Det.CANTID_ ? Det.CANTID_ : tupla.Item2;
                                }
                            }
                            else
                            {
                                // Same ordering as in GetListaDeAjustePrevioAPreparar, limited to
                                // deposit nDep: USUARIO_ first, then the largest available amount.
                                var posEnStock = dtReglas.AsEnumerable().Where(r => FuncionesComunes.NNString(r["CODART_"]) == Det.CODART_ && FuncionesComunes.NNInt16(r["DEPOSI_"]) == nDep 
                                && FuncionesComunes.NNDecimal(r["LIBRE_"]) - FuncionesComunes.NNDecimal(r["TOMADO_"]) > 0)
                                .OrderByDescending(r => FuncionesComunes.NNInt16(r["USUARIO_"])).ThenByDescending(r => FuncionesComunes.NNDecimal(r["LIBRE_"]) - FuncionesComunes.NNDecimal(r["TOMADO_"])).ToList();

                                //si no hay posiciones con lo que necesito seteo la ubicación del art
                                if (posEnStock == null || posEnStock.Count == 0)
                                {
                                    ajustes += "Sin stock del articulo " + Det.CODART_ + " - " + Det.DESCRI_ + "\r\n";
                                    cantAujustes++;
                                    int posPorDefecto = StockHelper.ObtenerPosicionXDefecto(Det.CODART_, true, nDep);
                                    Det.UBICAR_ = posPorDefecto;
                                    if (!Det.Modificar()) throw new Exception("Error al modificar det de " + Det.DESCRI_ + " ");
                                    continue;
                                }
                                // The first position becomes the detail's UBICAR_ whether it
                                // covers the quantity fully or only in part.
                                DataRow dr = posEnStock[0];
                                decimal posStockDisponible = FuncionesComunes.NNDecimal(dr["LIBRE_"]) - FuncionesComunes.NNDecimal(dr["TOMADO_"]);
                                decimal cantRestPrepar = Det.CANTID_ - Det.PREPAR_;

                                Det.UBICAR_ = FuncionesComunes.NNInt32(dr["NUMERO_"]);
                                // Full cover reserves the rest at the first position. Partial
                                // cover takes everything available there; if a second position
                                // exists, the part it can add goes into AJUSTE_, with that
                                // position in TRANID_. For CANTID_ 10 with 6 and 3 available,
                                // PREPAR_ becomes 6 and then 9, AJUSTE_ becomes 3, and the row
                                // still counts as an adjustment because 10 is more than 9.
                                if (cantRestPrepar <= posStockDisponible)
                                {
                                    Det.PREPAR_ = cantRestPrepar;
                                    dr["TOMADO_"] = FuncionesComunes.NNDecimal(dr["TOMADO_"]) + Det.PREPAR_;
                                }
                                else
                                {
                                    Det.PREPAR_ = posStockDisponible;
                                    dr["TOMADO_"] = FuncionesComunes.NNDecimal(dr["TOMADO_"]) + Det.PREPAR_;
                                    if (posEnStock.Count > 1)
                                    {
                                        DataRow dr2 = posEnStock[1];
                                        posStockDisponible = FuncionesComunes.NNDecimal(dr2["LIBRE_"]) - FuncionesComunes.NNDecimal(dr2["TOMADO_"]);
                                        cantRestPrepar = Det.CANTID_ - Det.PREPAR_;
                                        ajustes += string.Format("Articulo ({0}) ", posStockDisponible) + Det.CODART_ + " - " + Det.DESCRI_ + " Urg ** " + FuncionesComunes.NNString(dr2["NOMBRE_"]) + "\r\n";
                                        Det.TRANID_ = FuncionesComunes.NNInt32(dr2["NUMERO_"]); //ID de otra UBIC_ART, no la principal, porque la idea es indicar que ahi se necesitan X unidades para poder confirmar el aseco
                                        if (cantRestPrepar <= posStockDisponible)
                                        {
                                            Det.AJUSTE_ = cantRestPrepar;
                                            Det.PREPAR_ += cantRestPrepar;
                                        }
                                        else
                                        {
                                            Det.AJUSTE_ = posStockDisponible;
                                            Det.PREPAR_ += posStockDisponible;
                                        }
                                    }
                                }
                            }
                        }
                        // ESTADO_ 2 is set only when the final location has ROBOT_ false and
                        // MANUAL_ true; other details stay at 0.
                        ubi.NUMERO_ = Det.UBICAR_;
                        ubi.Validar();
                        if (ubi.ROBOT_ == false && ubi.MANUAL_)
                        {
                            Det.ESTADO_ = 2;
                        }
                        if (!Det.Modificar()) throw new Exception("Error al modificar det " + Det.DESCRI_ + " ");
                        //Despues de ser modificado, vamos e identificamos en su posicion los lotes
                        StockHelper.AsociarLotesFIFO(Det.NUMINT_, Det.PREPAR_);
                        // A detail reserved for less than its CANTID_ counts as one adjustment in
                        // the summary, alongside those sent to a default position.
                        if(Det.CANTID_ > Det.PREPAR_) { cantAujustes++; }
                    }
                }
                // The header and the last detail object are passed by reference, so the log below
                // uses whatever movNo holds after this call.
                StockHelper.VerificaSiPasaAYaPreparado(ref movNo, ref Det);
                if (cantAujustes > 0)
                {
                    ajustes = ajustes + "\r\nSe han realizado " + cantAujustes.ToString() + " cambios de posiciones";
                }
                EN.GrabarLog("CAMBIO DE ESTADO EN COMPRO", "Se cambia el estado del " + movNo.COMPRO_ + movNo.NROCOM_ + "\r\n" + ajustes, idPedido);
                // The commit comes only after the log entry. On failure, the catch rolls back and
                // returns the message as the method's text result.
                EN.FinTransaccion();                
                return ajustes + "\r\n";
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error("Error ActualizarPosicionesAPreparar", ex);
                EN.RollbackTransaccion();
                return ex.Message;
            }
        }

        /// <summary>
        /// Moves the order to deposit nDep: the header's DEPOSI_ changes if it differs, and each
        /// detail whose location belongs to another deposit gets the article's default position
        /// there. If any detail has PREUNI_ 0, the order is reloaded through BEComproNoCon, its
        /// rows are recalculated and saved, and each row still at PRECIO_ 0 adds a line to the
        /// result. Any exception returns one fixed error text.
        /// </summary>
        public string ValidarDepYPrecioPedido(int idPedido, short nDep)
        {
            string ajustesMensajes = "";
            try
            {
                /*
                * Como se planteo a partir de ahora el comprobante de despacho 
                * (su encabezado y su detalle) son los que van a controlar el despacho
                * No el deposio q tenga las ubicaciones, el deposito del comprobante de stock
                * commo el pedido
                * de un comprobante de despacho (MOVNOCONTABLES & DETMOVNOCONART)
                */
                MOVNOCONTABLES movNo = new MOVNOCONTABLES(EN);
                movNo.NUMINT_ = idPedido;
                if (!movNo.Validar()) throw new Exception("Error al consultar el pedido");
                if (movNo.DEPOSI_ != nDep)
                {
                    movNo.DEPOSI_ = nDep;
                    if (!movNo.Modificar()) throw new Exception("No se pudo cambiar el despacho.");
                }
                DETMOVNOCONART Det = new DETMOVNOCONART(EN);
                UBICACIONES_ART ubi = new UBICACIONES_ART(EN);

                // Set by the first PREUNI_ of 0 and never reset, so one zero is enough to
                // recalculate the whole order once after the loop.
                bool errorEnPrecio = false;

                foreach (DataRow drDetalle in StockHelper.DetPed.Rows)
                {
                    Det.SetProperty(drDetalle);
                    Det.Validar();
                    //verificamos y cambiamos el deposito de ubicaciones
                    ubi.NUMERO_ = Det.UBICAR_;
                    ubi.Validar();
                    if (ubi.DEPOSI_ != nDep)
                    {
                        int posPorDefecto = StockHelper.ObtenerPosicionXDefecto(Det.CODART_, true, nDep);
                        Det.UBICAR_ = posPorDefecto;
                        if (!Det.Modificar()) throw new Exception("Error al modificar det de " + Det.DESCRI_ );
                    }

                    //validamos el precio
                    if (Det.PREUNI_ == 0 && !errorEnPrecio)
                    {
                        errorEnPrecio = true;
                    }
                }
                if (errorEnPrecio)
                {
                    BEComproNoCon bench = new BEComproNoCon(EN);
                    bench.SetearDatos(idPedido, "", false);
                    bench.UseCase = "REVAL_PROD_" + bench.Codigo;
                    // Each row is priced again by SetArticulo, and its subtotal is recomputed
                    // before the totals. Rows that remain at PRECIO_ 0 get SINPRECIO_ 0 and are
                    // listed in the result.
                    foreach (DataRow dr in bench.DtDet(idPedido, false).Rows)
                    {
                        bench.SetArticulo(dr, false, true);
                        bench.CalcSubTot(dr);
                        if (FuncionesComunes.NNDecimal(dr["PRECIO_"]) == 0)
                        {
                            dr["SINPRECIO_"] = 0;
                            ajustesMensajes += "Precio 0 en articulo " + FuncionesComunes.NNString(dr["CODART_"]) + "\r\n";
                        }
                    }
                    bench.CalcTot();
                    string dummy = ""; bool inusado = bench.ModificarNoAplicado(new List<DataRow>(), ref dummy);
                }
                return ajustesMensajes;
            }
            catch (Exception ex)
            {
                Comunes.MyLogger.logger.Error("Error al intentar cambiar al despacho", ex);
                return "Error al intentar cambiar al despacho";
            }
        }
        #endregion

        #region Metodos PreUsados

        /// <summary>
        /// Obtenemos el listado en un BEComproStock de todos los articulos que hay que ajustar por faltante
        /// Luego hacemos el ajuste en otro metodo
        /// </summary>
        public List<DET_MOV_ARTICULOS> GetListaDeAjustePorFaltante(int idPedido)
        {
            // Selects the details whose NUMINT_ is idPedido and whose (CANTID_ - PREPAR_) +
            // AJUSTE_ is positive. Each one becomes an unsaved DET_MOV_ARTICULOS holding its
            // article, its UBICAR_, and minus its ESPERA_ as quantity. For CANTID_ 5, PREPAR_ 3
            // and AJUSTE_ 0, the test gives 2 and the row is included; an ESPERA_ of 2 becomes
            // CANTID_ -2. No match gives an empty list.
            List<DET_MOV_ARTICULOS> drRetorno = new List<DET_MOV_ARTICULOS>();
            DETMOVNOCONART det = new DETMOVNOCONART(EN);
            /*
            Por ultimo debo crear un movimiento por cada posicion
            Recorro det y por posicion hago una ddiferencia, donde la suma del detalle completado debe ser 1 para poder ejecutar una orden
            */
            det.Consultar(det.dt, "NUMINT_ = " + idPedido.ToString() + " AND ((CANTID_ - PREPAR_) + AJUSTE_) > 0");
            if (det.dt != null && det.dt.Rows.Count > 0)
            {
                foreach (DataRow diffIlog in det.dt.Rows)
                {
                    //armo un ajuste para posicion
                    drRetorno.Add(new DET_MOV_ARTICULOS(EN) { ARTICU_ = FuncionesComunes.NNString(diffIlog["CODART_"]), CANTID_ = -1 * FuncionesComunes.NNDecimal(diffIlog["ESPERA_"]), UBICAR_ = FuncionesComunes.NNInt32(diffIlog["UBICAR_"]) });
                }
            }
            return drRetorno;
        }

        /// <summary>
        /// Permite ajustar un listado de articulos en una determinada posicion (ubicación).
        /// Tambien se puede indicar una ubucación de origen para ajustar los mismos articulos.
        /// </summary>
        public void AjustarStkPosicion(string sCompro, int ubicacion, List<DET_MOV_ARTICULOS> listaAjustar, int ubicacionOrigen = 0, string strObse = "")
        {
            // Returns with nothing saved when the list is empty, the target location cannot be
            // loaded, or Codigo ends up empty. Otherwise one new voucher is built in the
            // location's DEPOSI_ with PtoVta 1, Letra A and the next number, so Numero 57 gives
            // NROCOM_ 000100000057A. Its Grabar result is only logged.
            if (listaAjustar.Count == 0) return;
            UBICACIONES_ART ubiFinal = new UBICACIONES_ART(EN);
            ubiFinal.NUMERO_ = ubicacion;
            if (!ubiFinal.Validar()) return;

            BEComproStock comproAjuste = new BEComproStock(EN);
            comproAjuste.Codigo = sCompro;
            if (comproAjuste.Codigo == "") return;
            comproAjuste.EN.UseCase = "AJUSTAR_PRODUCTOS" + sCompro;
            comproAjuste.PtoVta = 1;
            comproAjuste.Letra = "A";
            comproAjuste.GetProximoNro(1, 0, false);
            comproAjuste.MovArticulos.NROCOM_ = comproAjuste.PtoVta.ToString("0000") + comproAjuste.Numero.ToString("00000000") + comproAjuste.Letra;
            comproAjuste.MovArticulos.DEPOSI_ = ubiFinal.DEPOSI_;
            comproAjuste.MovArticulos.FECHA_ = EN.FechaServer();
            comproAjuste.MovArticulos.OBSERV_ = strObse;
            comproAjuste.NoAtomico = NoAtomico;
            string detalles = "";
            foreach (DET_MOV_ARTICULOS diffLog in listaAjustar)
            {
                // Each item becomes a row at the target location. With an origin location, a
                // mirrored row of opposite sign is added there, so an item of -2 gives -2 at the
                // target and 2 at the origin. NROSER_ and CONSER_ are 0, so neither the serial
                // validation nor the serial link in Grabar runs for these rows.
                comproAjuste.AddArt(diffLog.ARTICU_, "", diffLog.CANTID_, 0, 0, 0, 0, "", ubicacion);
                if (ubicacionOrigen > 0)
                {
                    comproAjuste.AddArt(diffLog.ARTICU_, "", diffLog.CANTID_ * (-1), 0, 0, 0, 0, "", ubicacionOrigen);
                }
                detalles += "Articulo: " + diffLog.ARTICU_ + " Cantidad: " + diffLog.CANTID_.ToString() + "\r\n";
            }
            string msgErr = "";
            // Saved without the zero-adjustment flag, so STKFIS_ comes from current stock, and the
            // transaction handling follows the NoAtomico value copied above.
            int resultado = comproAjuste.Grabar(ref msgErr);
            if (resultado == 0)
            {
                Comunes.MyLogger.logger.Error("Error al grabar ajuste por faltante: {Error} ------ {Detalles}", msgErr, detalles);
            }
            else
            {
                Comunes.MyLogger.logger.Information("Se ha grabado ajuste por faltante: {Detalles}", detalles);
            }
        }
        #endregion

    }
}
