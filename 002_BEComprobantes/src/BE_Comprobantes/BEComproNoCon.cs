/*
 * Manages a non-accounting commercial document: a header (Cab) plus a DataTable of detail lines,
 * from loading and pricing through validation to saving. Lines enter through AddArt, PasarReglas,
 * the cart methods, ImportFromCon or DtDet(nInt). SetArticulo prices each line, CalcSubTot fills
 * its per-line amounts, and CalcTot rolls those amounts up into the header. Validar fills
 * defaults, prunes and checks lines and recomputes totals; Grabar then writes the header, detail
 * and related records in one database transaction, multiplying amounts by the header rate on the
 * way out, and SetearDatos divides them back when loading a foreign-currency document. Shared
 * state (cached account, balance flags, composition tables, the detail cache) lives on the
 * instance and is cleared through the Reset event. The last methods import orders from a remote
 * REST service, save each as a document and confirm it back, annulling the document when the
 * confirmation fails.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using BE_Stock;
using BE_Tesoreria;
using Comunes;
using SylaVel;
using UtilData.SQL;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System.Net.Http;
using System.IO;
using System.Web;
using SqlKata;
using SqlKata.Compilers;
using Dapper;
using Funcion = Comunes.FuncionesComunes;

namespace BE_Comprobantes
{
    /// <summary>
    /// Extends BEComprobantes, whose configuration flags (EsVentas, SolapaHijos, MuestraListas,
    /// TieneCAE and many more) choose the branches taken here. Queries add named parameters to
    /// EN.DB just before the call that uses them, so the order of AddParameter and the query call
    /// matters when editing any method below.
    /// </summary>
    public class BEComproNoCon : BEComprobantes
    {
        #region Variables
        /// <summary>
        /// Raised with the code "Error" and the exception message when Grabar fails. It is also
        /// raised with whatever code and text the fiscal helper reports, forwarded through
        /// HayErrorFiscal. Both raise sites check for null, so a handler is optional.
        /// </summary>
        public event HayEventoEventHandler HayEvento;
        public delegate void HayEventoEventHandler(string cod, string descri);
        /// <summary>
        /// Nonzero makes Grabar delete that movement inside its own transaction before inserting
        /// the new one. SetearDatos sets it when a document is reopened under its own code; 0 means
        /// a plain insert.
        /// </summary>
        public int ModificandoID = 0;
        /// <summary>
        /// Rounding residue that CalcTot leaves behind: the two-decimal total minus the unrounded
        /// total. For example, 121.004 rounds to 121.00 and leaves -0.004.
        /// </summary>
        public decimal difRedo;
        /// <summary>
        /// Rules table cached by GetReglas; it stays until a call passes Refrescar = true.
        /// </summary>
        private DataTable dtReglas_;
        /// <summary>
        /// The lazily created helpers below share this instance's Entorno. The stock helper also
        /// carries a current article (Art) that SetArticulo, Validar, GrabarDetalle and others
        /// repoint by CODIGO_ one after another, so its Art state belongs to whichever call ran
        /// last.
        /// </summary>
        private BEStock StockHelper_;
        private BETesoreria TesoreriaHelper_;
        /// <summary>
        /// Transport, address and work records for the current movement. SetearDatos loads them
        /// when the matching flags are on, and Grabar and the two Modificar methods rewrite them
        /// after the header.
        /// </summary>
        private MOVTRANSPORTE MovTran_;
        private MOVNOCON_DOMICILIOS MovDomicilio_;
        private MOVOBRAS MovObra_;
        /// <summary>
        /// Created once at the start of PasarReglas and reused for every rule row. Each reuse
        /// reassigns Codigo to read that source comprobante's AlRecalcularNoTocarDtos flag.
        /// </summary>
        private BEComprobantes AuxCom;
        #endregion
        #region Constructor
        /// <summary>
        /// Subscribes to the base class events; SubscribeToEvents keeps a flag so repeated calls do
        /// not subscribe twice.
        /// </summary>
        public BEComproNoCon(Entorno EN) : base(EN) { SubscribeToEvents(); }

        /// <summary>
        /// Remito lines that AceptarRemitosCarnicos reads during Grabar, using the code, selected
        /// and in-process columns that GetRemitosCarnicosPendientes produces. Null or empty means
        /// there is nothing to accept or reject.
        /// </summary>
        public DataTable DtRemCar { get; set; }
        /// <summary>
        /// Built on first access and then reused for every ObtenerTasa rate lookup in this
        /// instance.
        /// </summary>
        public BETesoreria TesoreriaHelper
        {
            get
            {
                if (this.TesoreriaHelper_ == null)
                {
                    this.TesoreriaHelper_ = new BETesoreria(this.EN);
                }

                return this.TesoreriaHelper_;
            }
        }

        /// <summary>
        /// Created on demand; Grabar clears its NUMINT_ and points NUMMOV_ at the new header before
        /// inserting it.
        /// </summary>
        public MOVTRANSPORTE MovTran
        {
            get
            {
                if (this.MovTran_ == null)
                {
                    this.MovTran_ = new MOVTRANSPORTE(this.EN);
                }

                return this.MovTran_;
            }
        }
        /// <summary>
        /// DOMICI_ holds the chosen address id. A value of 0 means no address, and
        /// GrabarDomicilioCuenta then writes nothing after deleting the old link.
        /// </summary>
        public MOVNOCON_DOMICILIOS MovDomicilio
        {
            get
            {
                if (this.MovDomicilio_ == null)
                {
                    this.MovDomicilio_ = new MOVNOCON_DOMICILIOS(this.EN);
                }

                return this.MovDomicilio_;
            }
        }

        /// <summary>
        /// NUMOBR_ is the chosen work. Validar requires it to belong to the header's account and
        /// copies its price list onto the header.
        /// </summary>
        public MOVOBRAS MovObra
        {
            get
            {
                if (this.MovObra_ == null)
                {
                    this.MovObra_ = new MOVOBRAS(this.EN);
                }

                return this.MovObra_;
            }
        }

        /// <summary>
        /// When PideObra is on, lets Validar pass with no work chosen (NUMOBR_ &lt;= 0) instead of
        /// failing.
        /// </summary>
        public bool PermiteGrabarSinObra { get; set; }
        /// <summary>
        /// Shared across calls; its Art, DtComp and Serial members are overwritten by each pricing
        /// or saving step.
        /// </summary>
        public BEStock StockHelper
        {
            get
            {
                if (this.StockHelper_ == null)
                {
                    this.StockHelper_ = new BEStock(this.EN);
                }

                return this.StockHelper_;
            }
        }

        /// <summary>
        /// Picks a default price list from the account. CampoCtaParaListaPorDefecto 0 gives 0, 1
        /// gives NUMER1_, and any other value gives NUMER2_, each converted to short.
        /// </summary>
        public short ListaXDefecto
        {
            get
            {
                switch (this.CampoCtaParaListaPorDefecto)
                {
                    case 0: return 0;
                    case 1: return Funcion.NNInt16(this.Cuenta.NUMER1_);
                    default: return Funcion.NNInt16(this.Cuenta.NUMER2_);
                }
            }
        }

        /// <summary>
        /// The first call refreshes the rules for the given id; the second reuses that fresh cache.
        /// The result is true only when the table is non-null and has rows.
        /// </summary>
        public bool HayReglasParaAplicar(int IDComproRegla = 0) => this.GetReglas(true, IDComproRegla) != null && this.GetReglas(false, 0).Rows.Count > 0;

        /// <summary>
        /// True only when the account's VAT regime number is 3 and its upper-cased name contains
        /// Textos.TxtConsumidorFinal(). The non-short-circuit &amp; evaluates both sides.
        /// </summary>
        public bool EsConsumidorFinal => Cuenta.REGIVA_ == 3 & Cuenta.NOMBRE_.ToUpper().Contains(Textos.TxtConsumidorFinal());

        #endregion
        #region Datos de la tabla
        /// <summary>
        /// The quantity totals below have private setters and are rebuilt only by CalcTot, which
        /// zeroes them first. They describe the detail as of the last CalcTot call.
        /// </summary>
        private decimal canBultos_;
        public decimal CanBultos
        {
            get
            {
                return this.canBultos_;
            }

            private set
            {
                this.canBultos_ = value;
            }
        }

        private decimal canKilos_;
        public decimal CanKilos
        {
            get
            {
                return this.canKilos_;
            }

            private set
            {
                this.canKilos_ = value;
            }
        }

        private decimal canCajas_;
        public decimal CanCajas
        {
            get
            {
                return this.canCajas_;
            }

            private set
            {
                this.canCajas_ = value;
            }
        }

        /// <summary>
        /// Sum of weight times quantity per counted line, rebuilt by CalcTot; unlike the counters
        /// above, it has a public setter.
        /// </summary>
        private decimal totalPeso_;
        public decimal TotalPeso { get => this.totalPeso_; set => this.totalPeso_ = value; }

        private decimal canArticulos_;
        public decimal CanArticulos
        {
            get
            {
                return this.canArticulos_;
            }

            private set
            {
                this.canArticulos_ = value;
            }
        }
        /// <summary>
        /// Percentage margin set by CalcularRentabilidadGlobal, with 0 when it cannot be computed.
        /// Validar compares it with RentabilidadMinima for sales.
        /// </summary>
        private decimal rentabilidad_;
        public decimal Rentabilidad
        {
            get
            {
                return this.rentabilidad_;
            }

            private set
            {
                this.rentabilidad_ = value;
            }
        }

        /// <summary>
        /// Number of rows with a code and a nonzero quantity, counted by CalcTot. Validar checks it
        /// against LimiteLineas.
        /// </summary>
        public int CanLineas { get; private set; } = 0;

        /// <summary>
        /// Runs the same number lookup as YaExiste and returns the raw result. It gives 0 when the
        /// code or number is missing, or for purchases without an account; purchases add the
        /// account as a third parameter and use the purchases query.
        /// </summary>
        public int NroAsiento
        {
            get
            {
                int nRes;
                if (string.IsNullOrEmpty(this.Codigo) || string.IsNullOrEmpty(this.NroComGraba)) return 0;
                this.EN.DB.AddParameter<string>(Textos.Param1(), this.Codigo);
                this.EN.DB.AddParameter<string>(Textos.Param2(), this.NroComGraba);
                if (this.EsCompras)
                {
                    if (this.Cab.CTACTE_ == 0) return 0;
                    this.EN.DB.AddParameter<int>(Textos.Param3(), this.Cab.CTACTE_);
                    nRes = this.EN.GetNumber(Textos.SqlNroComCompras());
                }
                else nRes = this.EN.GetNumber(Textos.SqlNroComVentas());

                return nRes;
            }
        }

        /// <summary>
        /// Builds the stored number from the formatted point of sale, the eight-digit zero-padded
        /// Numero and the upper-cased trimmed letter. It writes the result into Cab.NROCOM_ on
        /// every read, so reading this property also refreshes the header; Validar expects it to be
        /// 13 characters long.
        /// </summary>
        public string NroComGraba
        {
            get
            {
                this.Cab.NROCOM_ = this.PtoVta.ToString(Textos.FmtPtoVta()) + this.Numero.ToString("00000000") + this.Letra.Trim().ToUpper();
                return this.Cab.NROCOM_;
            }

            // Only 13-character values are accepted; others are ignored. For example,
            // "000200000015B" gives PtoVta 2 from the first four characters, Numero 15 from the
            // next eight and Letra "B" from the last, and is stored unchanged in NROCOM_.
            set
            {
                if (value.Length == 13)
                {
                    this.PtoVta = FuncionesComunes.NNInt16(FuncionesComunes.Left(value, 4));
                    this.Numero = FuncionesComunes.NNInt32(value.Substring(4, 8));
                    this.Letra = FuncionesComunes.Right(value, 1);
                    this.Cab.NROCOM_ = value;
                }
            }
        }
        /// <summary>
        /// GetRIVA and GetDiscrIVA repoint this to the account's regime before each read.
        /// </summary>
        private REGIVA RegIVA_ = null;

        public REGIVA RegIVA
        {
            get
            {
                if (this.RegIVA_ == null)
                {
                    this.RegIVA_ = new REGIVA(this.EN);
                }

                return this.RegIVA_;
            }

            set
            {
                this.RegIVA_ = value;
            }
        }
        /// <summary>
        /// Current price list. SetearDatos, Validar (from the work), PasarReglas and ImportFromCon
        /// repoint it, and SetArticulo reads its NUMERO_ as the header list.
        /// </summary>
        private LISTAPRECIOS LisPre_ = null;

        public LISTAPRECIOS LisPre
        {
            get
            {
                if (this.LisPre_ == null)
                {
                    this.LisPre_ = new LISTAPRECIOS(this.EN);
                }

                return this.LisPre_;
            }

            set
            {
                this.LisPre_ = value;
            }
        }
        /// <summary>
        /// Setting NroCuenta to an invalid number drops this object, so the next read yields a
        /// fresh, empty CUENTAS.
        /// </summary>
        private CUENTAS Cuenta_ = null;

        public CUENTAS Cuenta
        {
            get
            {
                if (this.Cuenta_ == null)
                {
                    this.Cuenta_ = new CUENTAS(this.EN);
                }

                return this.Cuenta_;
            }

            set
            {
                this.Cuenta_ = value;
            }
        }
        /// <summary>
        /// Filled from the account's LOCALI_ only in the NroCuenta setter.
        /// </summary>
        private LOCALIDADES Loca_ = null;

        public LOCALIDADES Loca
        {
            get
            {
                if (this.Loca_ == null) this.Loca_ = new LOCALIDADES(this.EN);
                return this.Loca_;
            }

            set
            {
                this.Loca_ = value;
            }
        }

        /// <summary>
        /// Only meaningful after NroCuenta has loaded both Cuenta and Loca; otherwise it joins the
        /// empty values of fresh objects.
        /// </summary>
        public string DomicilioCompleto
        {
            get { return this.Cuenta.DOMICI_.Trim() + ", " + this.Cuenta.BARRIO_.Trim() + ", " + this.Loca.NOMBRE_.Trim(); }
        }

        /// <summary>
        /// Returns Cab.CTACTE_. When Cuenta points at a different account it is reloaded first, so
        /// code reading Cuenta afterwards sees the header's account.
        /// </summary>
        public int NroCuenta
        {
            get
            {
                if (this.Cuenta.NUMINT_ != this.Cab.CTACTE_)
                {
                    this.Cuenta.NUMINT_ = this.Cab.CTACTE_;
                    this.Cuenta.Validar();
                }

                return this.Cab.CTACTE_;
            }

            // Validates the account before accepting it. An unknown number clears the cached
            // account and sets CTACTE_ to 0, which the order import tests to detect failure; a
            // valid one also loads its locality. In both cases the cached balance and cheque
            // totals are marked stale.
            set
            {
                this.Cuenta.NUMINT_ = value;
                if (!this.Cuenta.Validar())
                {
                    this.Cuenta_ = null;
                    this.Cab.CTACTE_ = 0;
                }
                else
                {
                    this.Cab.CTACTE_ = value;
                    this.Loca.NUMERO_ = this.Cuenta.LOCALI_;
                    this.Loca.Validar();
                }

                this.YaDevolviSaldo = false;
                this.YaDevolviSaldoCheques = false;
            }
        }
        /// <summary>
        /// A new header starts with FECHA_ at the server date. Reseteando nulls the field, so the
        /// next read starts over.
        /// </summary>
        private MOVNOCONTABLES Cab_ = null;
        public MOVNOCONTABLES Cab
        {
            get
            {
                if (this.Cab_ == null)
                {
                    this.Cab_ = new MOVNOCONTABLES(this.EN) { FECHA_ = this.EN.FechaServer() };
                }

                return this.Cab_;
            }

            set
            {
                this.Cab_ = value;
            }
        }

        /// <summary>
        /// Cached detail table. It is replaced wholesale by DtDet(dtDetalle), by reloads, and by
        /// the sorted copies taken in GrabarDetalle and ModificarNoAplicado.
        /// </summary>
        private DataTable dtDet_;
        /// <summary>
        /// Returns the detail table, loading or building it on demand. A passed table becomes the
        /// cache. With nInt 0 and no cache, it runs the query without a movement filter and clears
        /// the rows, leaving an empty table with the query's columns. A nonzero nInt always reloads
        /// that movement's lines, folds grouped lines into the row above, moves child lines into
        /// DsComposiciones and recomputes each row. With nInt 0 and a cache, the cache comes back
        /// untouched.
        /// </summary>
        public DataTable DtDet(int nInt = 0, bool NoAplica = false, DataTable dtDetalle = null)
        {
            if (dtDetalle != null)
            {
                this.dtDet_ = dtDetalle;
            }
            else
            {
                if (this.dtDet_ == null || nInt != 0)
                {
                    string SQL;
                    // A distinct selection is used when building the empty shape (nInt 0) or when
                    // NoAplica is set; otherwise a plain select.
                    if (nInt == 0 | NoAplica)
                    {
                        SQL = Textos.SqlSelectDistinct();
                    }
                    else SQL = Textos.SqlSelect();

                    DETMOVNOCONART eM = new DETMOVNOCONART(this.EN);
                    // Adds every detail entity column except the three named by ColNumint,
                    // ColNumero and ColCtrCom, each with the column prefix and the separator.
                    foreach (DataColumn col in eM.Columns)
                    {
                        if (col.ColumnName != Textos.ColNumint() && col.ColumnName != Textos.ColNumero() && col.ColumnName != Textos.ColCtrCom())
                        {
                            SQL += Textos.SqlColPrefijo() + col.ColumnName + Textos.Sep2();
                        }
                    }

                    SQL += Textos.SqlDetFrom();

                    // The unit and date parameters are added on every load; the movement parameter
                    // is added only when a movement is requested.
                    this.EN.DB.AddParameter<short>(Textos.ParamUnidad(), this.MuestraColumnaEnUnidad);
                    this.EN.DB.AddParameter<DateTime>(Textos.ParamFecha(), this.Cab.FECHA_);
                    if (nInt != 0)
                    {
                        SQL += Textos.SqlWhereNumero();
                        this.EN.DB.AddParameter<int>(Textos.Param1(), nInt);
                    }

                    this.dtDet_ = this.EN.Query(SQL);

                    // For nInt 0 only the columns are kept; the rows are cleared so the caller
                    // starts from an empty, correctly shaped table.
                    if (nInt == 0)
                    {
                        this.dtDet_.Rows.Clear();
                    }
                    else
                    {
                        // Walks backward because rows are removed inside the loop. A row flagged
                        // grouped, not a child, with no parent and a nonzero price is merged into
                        // the row above. For example, a previous PREUNI of 100 and a grouped
                        // PREUNI of 5 give the previous row PREUNI 105, ImporteAgrupado 5, the
                        // grouped code in CodArtOrig and NoImpr 1. A grouped row at index 0 has no
                        // predecessor and stays.
                        for (int i = this.dtDet_.Rows.Count - 1; i >= 0; i--)
                        {
                            DataRow row = this.dtDet_.Rows[i];
                            if (i > 0)
                            {
                                DataRow rowAnt = this.dtDet_.Rows[i - 1];
                                if (Funcion.NNBoolean(row[Textos.ColAgrupado()]) && !Funcion.NNBoolean(row[Textos.ColEsHijo()])
                                    && Funcion.NNInt32(row[Textos.ColNumPad()]) == 0
                                    && Funcion.NNDecimal(row[Textos.ColPreuni()]) != 0)
                                {
                                    decimal pagoATermino = Funcion.NNDecimal(row[Textos.ColPreuni()]);
                                    rowAnt[Textos.ColImporteAgrupado()] = pagoATermino;
                                    rowAnt[Textos.ColPreuni()] = Funcion.NNDecimal(rowAnt[Textos.ColPreuni()]) + pagoATermino;

                                    rowAnt[Textos.ColCodArtOrig()] = Funcion.NNString(row[Textos.ColCodArt()]);
                                    rowAnt[Textos.ColNoImpr()] = 1;

                                    this.dtDet_.Rows.Remove(row);
                                }
                            }
                        }
                        // Commits the removals before the second pass walks the rows again.
                        this.dtDet_.AcceptChanges();

                        // Composition tables are rebuilt from scratch for the loaded movement. A
                        // non-child row with a parent number is marked as a composition. Each
                        // child row (EsHijo with a parent number) is moved out of the detail into
                        // the table named Textos.TxtTablaComp() plus that parent number.
                        this.DsComposiciones.Tables.Clear();
                        for (int i = this.dtDet_.Rows.Count - 1; i >= 0; i--)
                        {
                            DataRow row = this.dtDet_.Rows[i];
                            if (Funcion.NNInt32(row[Textos.ColNumPad()]) != 0 && !Funcion.NNBoolean(row[Textos.ColEsHijo()])) row[Textos.ColEsComp()] = true;

                            if (Funcion.NNBoolean(row[Textos.ColEsHijo()]) && Funcion.NNInt32(row[Textos.ColNumPad()]) != 0)
                            {
                                if (!this.DsComposiciones.Tables.Contains(Textos.TxtTablaComp() + Funcion.NNInt32(row[Textos.ColNumPad()]).ToString()))
                                {
                                    // For a parent's first child, a table from
                                    // ConsultarComposicion with an empty code is renamed and added
                                    // as the container; later children of the same parent reuse
                                    // it.
                                    this.StockHelper.DtComp = this.StockHelper.ConsultarComposicion(string.Empty, 0, Textos.TxtCompVacia(), decimal.One);

                                    this.StockHelper.DtComp.TableName = Textos.TxtTablaComp() + Funcion.NNInt32(row[Textos.ColNumPad()]).ToString();
                                    this.DsComposiciones.Tables.Add(this.StockHelper.DtComp);
                                }
                                // The child's unit price is copied into both the price and cost
                                // columns, and its quantity into both quantity columns, before the
                                // row leaves the detail.
                                var nr = this.DsComposiciones.Tables[Textos.TxtTablaComp() + Funcion.NNInt32(row[Textos.ColNumPad()]).ToString()].NewRow();

                                nr[Textos.ColCodArt()] = row[Textos.ColCodArt()];
                                nr[Textos.ColDescri()] = row[Textos.ColDescri()];
                                nr[Textos.ColCompPrecio()] = row[Textos.ColPreuni()];
                                nr[Textos.ColCosto()] = row[Textos.ColPreuni()];
                                nr[Textos.ColCantid()] = row[Textos.ColCantid()];
                                nr[Textos.ColPeso()] = row[Textos.ColPeso()];
                                nr[Textos.ColCompCantid()] = row[Textos.ColCantid()];
                                this.DsComposiciones.Tables[Textos.TxtTablaComp() + Funcion.NNInt32(row[Textos.ColNumPad()]).ToString()].Rows.Add(nr);
                                this.dtDet_.Rows.Remove(row);
                            }
                        }
                        this.dtDet_.AcceptChanges();

                        foreach (DataRow row in this.dtDet_.Rows)
                        {
                            // Every remaining row is marked Added, so row-state checks treat
                            // loaded lines like newly entered ones.
                            row.SetAdded();

                            // como vienen en moneda 1 para poder hacer el calculo donde esta
                            // la tasa hay que pasar esos precios a la moneda actual
                            if (this.Cab.MONEDA_ != 1 && this.Cab.TASA_ != 0)
                            {
                                // Example: PRECIO 3500 with TASA_ 350 yields PREUNI 10.
                                row[Textos.ColPreuni()] = Funcion.NNDecimal(row[Textos.ColPrecio()]) / this.Cab.TASA_;
                                row[Textos.ColPreFin()] = Funcion.NNDecimal(row[Textos.ColValVta()]) / this.Cab.TASA_;
                            }

                            this.CalcSubTot(row); // como los cargo individualmente no estan cargados los totales y el iva
                        }
                    }
                }
            }

            return this.dtDet_;
        }

        /// <summary>
        /// Label used for log entries. Validar fills it from Textos.TxtCasoUso() plus Codigo when
        /// it is empty.
        /// </summary>
        public string UseCase { get; set; }
        private VENDEDORES Ven_ = null;

        public VENDEDORES Ven
        {
            get
            {
                if (this.Ven_ == null)
                {
                    this.Ven_ = new VENDEDORES(this.EN);
                }

                return this.Ven_;
            }

            set
            {
                this.Ven_ = value;
            }
        }
        #endregion

        #region Metodos

        #region Carrito

        /// <summary>
        /// True when the balance at now, pending cheques, orders still to invoice and this
        /// document's total together exceed the account limit. This applies only when a limit is
        /// set (nonzero) and the comprobante TIPO_ is 1 or 2. For example, 500 + 200 + 100 + 300 =
        /// 1100 against a limit of 1000 gives true. Balance and cheques come from their caches, so
        /// repeated calls reuse the first values until NroCuenta is set again. Errors are rethrown
        /// wrapped with a fixed message.
        /// </summary>
        public bool LimiteCuentaSuperado()
        {
            bool res = false;
            try
            {
                if (this.Saldo(DateTime.Now) + this.ChequesPendientes()
                    + this.PedidosPendientesDeFacturar() + this.Cab.TOTAL_ > this.Cuenta.LIMCTA_
                    && this.Cuenta.LIMCTA_ != 0 && (this.Com.TIPO_ == 1 || this.Com.TIPO_ == 2))
                {
                    res = true;
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Error al calcular límite de cuenta corriente", ex);
            }
            return res;
        }

        /// <summary>
        /// Sums orders not yet invoiced for the header account, only when the parameter record
        /// under Textos.ClavePedidos() exists with BOOLE2_ set. Its NUMER1_, NUMER2_, TEXTO1_ and
        /// TEXTO2_ are converted to short and formatted into the query. Any error is swallowed and
        /// the result stays 0, so the limit check then sees nothing pending.
        /// </summary>
        public decimal PedidosPendientesDeFacturar()
        {
            decimal retorno = 0m;
            try
            {
                if (this.EN.PH.Setear(Textos.ClavePedidos()) && this.EN.PH.BOOLE2_ == true)
                {
                    short tipo = FuncionesComunes.NNInt16(this.EN.PH.NUMER1_),
                        estado = FuncionesComunes.NNInt16(this.EN.PH.NUMER2_),
                        tiporel = FuncionesComunes.NNInt16(this.EN.PH.TEXTO1_),
                        estadorel = FuncionesComunes.NNInt16(this.EN.PH.TEXTO2_),
                        totfiscal = FuncionesComunes.NNInt16(this.EN.PH.MEMO1_),
                        totestadistico = FuncionesComunes.NNInt16(this.EN.PH.MEMO2_);
                    string SQL = string.Format(Textos.SqlPedidosPendientes(), tipo, estado, tiporel, estadorel);

                    // Clears queued parameters before adding the account, so parameters left by
                    // earlier code do not reach this query.
                    this.EN.DB.ClearAllParameters();
                    this.EN.DB.AddParameter<int>(Textos.ParamCtaCte(), this.Cab.CTACTE_);

                    retorno = this.EN.DB.GetDecimal(SQL);
                }
            }
            catch
            {
            }

            return retorno;
        }

        /// <summary>
        /// Cache flag for ChequesPendientes, reset by the NroCuenta setter.
        /// </summary>
        private bool YaDevolviSaldoCheques = false;
        private decimal SaldoActualCheques;
        /// <summary>
        /// Sums pending cheques for Cuenta.NUMINT_ once per account. The first call's arguments
        /// decide the cached value, and later calls return it regardless of what they pass. NumPre
        /// -2 selects the fragment without that filter, and NumTer -2 leaves out the third-party
        /// fragment.
        /// </summary>
        public decimal ChequesPendientes(int NumDias = 2, int NumEst = 0, int NumPre = -2, int NumTer = -2)
        {
            if (!this.YaDevolviSaldoCheques)
            {
                string SQL = Textos.SqlCheques() + Funcion.NNString(NumPre != -2 ? Textos.ChequesPre() : Textos.SqlChequesSinPre()) + Textos.SqlChequesMedio()
                    + Funcion.NNString(NumTer == -2 ? string.Empty : Textos.SqlChequesTer());

                this.EN.DB.ClearAllParameters();
                this.EN.DB.AddParameter<int>(Textos.ParamCuenta(), this.Cuenta.NUMINT_);
                this.EN.DB.AddParameter<int>(Textos.ParamDias(), NumDias);
                this.EN.DB.AddParameter<int>(Textos.ParamEstado(), NumEst);
                this.EN.DB.AddParameter<int>(Textos.ChequesPre(), NumPre);
                this.EN.DB.AddParameter<int>(Textos.ParamTer(), NumTer);

                this.SaldoActualCheques = this.EN.DB.GetDecimal(SQL);
                this.YaDevolviSaldoCheques = true;
            }

            return this.SaldoActualCheques;
        }
        /// <summary>
        /// Cache flag for Saldo, reset by the NroCuenta setter.
        /// </summary>
        private bool YaDevolviSaldo = false;
        private decimal SaldoActual;
        /// <summary>
        /// Account balance for Cab.CTACTE_, cached the same way as ChequesPendientes. The default
        /// date skips the date fragment and nPre -2 skips the extra fragment; otherwise each adds
        /// its fragment and its parameter. GetSaldo runs the same query without the cache.
        /// </summary>
        public decimal Saldo(DateTime fecha = default(DateTime), int nPre = -2)
        {
            if (!this.YaDevolviSaldo)
            {
                string SQL = Textos.SqlSaldo() + (fecha != default(DateTime) ? Textos.SqlSaldoFecha() : string.Empty) + (nPre != -2 ? Textos.SqlSaldoPre() : string.Empty);

                this.EN.DB.AddParameter<int>(Textos.Param1(), this.Cab.CTACTE_);
                if (fecha != default(DateTime)) this.EN.DB.AddParameter<DateTime>(Textos.Param2(), fecha);
                if (nPre != -2) this.EN.DB.AddParameter<int>(Textos.Param3(), nPre);
                this.SaldoActual = this.EN.DB.GetDecimal(SQL);

                this.YaDevolviSaldo = true;
            }

            return this.SaldoActual;
        }
        #endregion

        /// <summary>
        /// Stores an image and links it to the header. The image type Tipo is created on first use,
        /// with a name chosen by whether Tipo is above 3. The image row is named from comprobante,
        /// number, internal id and NRODES_. The link row reads mov.NUMERO_ after the insert and is
        /// added only when that insert succeeds. Errors are logged and not rethrown, so the caller
        /// sees no failure.
        /// </summary>
        public void AgregarImagen(byte[] img, short Tipo = 3)
        {
            try
            {
                TIPOIMAGENES tipimg = new TIPOIMAGENES(this.EN) { NUMERO_ = Tipo };
                if (!tipimg.YaExiste())
                {
                    if (Tipo > 3) tipimg.NOMBRE_ = "CONT. CLIENTE";
                    else tipimg.NOMBRE_ = "CTA. CLIENTE";
                    tipimg.Agregar();
                }
                IMAGENES mov = new IMAGENES(this.EN)
                {
                    IMAGEN_ = img,
                    NUMERO_ = 0,
                    NOMBRE_ = this.Cab.COMPRO_ + Textos.Sep1() + this.NroComMostrar + " nro.int " + this.Cab.NUMINT_.ToString() + " cta.: " + this.Cab.NRODES_.Trim(),
                    PATORI_ = this.Cab.COMPRO_ + Textos.Sep1() + this.NroComMostrar + " nro.int " + this.Cab.NUMINT_.ToString() + " cta.: " + this.Cab.NRODES_.Trim(),
                    TIPO_ = Tipo
                };
                if (mov.Agregar())
                {
                    IMG_MOVNOCONTA imgm = new IMG_MOVNOCONTA(this.EN) { IMAGEN_ = mov.NUMERO_, NCONTA_ = this.Cab.NUMINT_ };
                    imgm.Agregar();
                }
            }
            catch (Exception ex)
            {
                FuncionesComunes.WriteLog(ex, "BE_CTACTE agregarimagen " + this.Cab.COMPRO_ + Textos.Sep1() + this.NroComGraba);
            }
        }

        /// <summary>
        /// Rebuilds the detail from a rules table. The detail and observation are cleared, then
        /// each rule row with a nonzero quantity (rounded to 4 decimals, or the full total with
        /// AplicaTodo) becomes a line numbered from 1. Header data such as deposit, vendor,
        /// dispatch number, transport, general discounts and cost centre are copied only from the
        /// first applied row. Each distinct source reference is appended once to OBSERV_.
        /// </summary>
        public void PasarReglas(DataTable dt_Reglas, bool AplicaTodo = false)
        {
            this.DtDet().Rows.Clear();
            this.Cab.OBSERV_ = string.Empty;
            List<string> aux = new List<string>();
            // Read once here; the account's VAT treatment decides below whether the gross column
            // gets VAT added.
            bool DiscrIVA = this.GetDiscrIVA();

            short Reglon = 1;
            AuxCom = new BEComprobantes(this.EN); // para no andar instanciado a cada rato lo hago aca
            foreach (DataRow dtRow in dt_Reglas.Rows)
            {
                // A zero quantity skips the row entirely and does not advance Reglon.
                decimal cantAplicar = Math.Round(Funcion.NNDecimal(dtRow[Textos.RegColCantAplicar()]), 4);
                if (AplicaTodo) cantAplicar = Funcion.NNDecimal(dtRow[Textos.RegColCantTotal()]);
                if (cantAplicar != 0)
                {
                    // Reglon 1 is the first row actually applied, not necessarily the first row in
                    // the table.
                    if (Reglon == 1)
                    {
                        if (this.MuestraDepositos) this.Cab.DEPOSI_ = Funcion.NNInt16(dtRow[Textos.RegColDeposito()]);
                        // The vendor comes from the source movement only when vendors are shown
                        // and no default vendor is configured. The movement number is concatenated
                        // into the query text.
                        if (this.MuestraVendedor && !this.ConVendedorPorDefecto) this.Cab.VENDED_ = Funcion.NNInt16(this.EN.DB.GetNumber(Textos.SqlVendedorPorMov() + Funcion.NNInt32(dtRow[Textos.ColNumero()]).ToString()));

                        if (this.ConNroDespacho) this.Cab.NRODES_ = Funcion.NNString(this.EN.DB.GetString(Textos.SqlNroDespacho() + Funcion.NNInt32(dtRow[Textos.ColNumero()]).ToString()));
                        if (this.ConTransportes)
                        {
                            this.MovTran.NUMTRA_ = Funcion.NNInt32(this.EN.DB.GetNumber(Textos.SqlTransportePorMov() + Funcion.NNInt32(dtRow[Textos.ColNumero()]).ToString()));
                            this.MovTran.NUMCHO_ = Funcion.NNInt16(this.EN.DB.GetNumber(Textos.SqlChoferPorMov() + Funcion.NNInt32(dtRow[Textos.ColNumero()]).ToString()));
                            this.MovTran.NUMVEH_ = Funcion.NNInt16(this.EN.DB.GetNumber(Textos.SqlVehiculoPorMov() + Funcion.NNInt32(dtRow[Textos.ColNumero()]).ToString()));
                        }
                        // Header discounts come from the source non-accounting movement when the
                        // row carries one, otherwise from the accounting entry named in the
                        // asiento column.
                        if (this.PermiteDtosGenerales)
                        {
                            if (Funcion.NNInt32(dtRow[Textos.ColNumero()]) != 0)
                            {
                                MOVNOCONTABLES movNoCon = new MOVNOCONTABLES(this.EN) { NUMINT_ = Funcion.NNInt32(dtRow[Textos.ColNumero()]) };
                                if (movNoCon.Validar())
                                {
                                    this.Cab.STRDES_ = movNoCon.STRDES_;
                                    this.Cab.PORDES_ = movNoCon.PORDES_;
                                }
                            }
                            else
                            {
                                MOVCONTABLES movCon = new MOVCONTABLES(this.EN) { ASIENT_ = Funcion.NNInt32(dtRow[Textos.ColAsiento()]) };
                                if (movCon.Validar())
                                {
                                    this.Cab.STRDES_ = movCon.STRDES_;
                                    this.Cab.PORDES_ = movCon.PORDES_;
                                }
                            }
                        }
                        if (this.CenCosGral)
                        {
                            this.CentroDeCostoGral = Funcion.NNInt16(dtRow[Textos.RegColCenCos()]);
                        }
                    }
                    DataRow row = this.DtDet().NewRow();
                    decimal dtPorcen = Funcion.NNDecimal(dtRow[Textos.ColAlicuota()]);

                    // The price is rounded to 6 decimals. When the rule's currency differs from
                    // the header's, it is multiplied by the rate at server date; for example, 10
                    // at a rate of 350 becomes 3500.
                    decimal pondera = Math.Round(Funcion.NNDecimal(dtRow[Textos.ColPrecio()]), 6);
                    if (Funcion.NNInt16(dtRow[Textos.RegColMoneda()]) != this.Cab.MONEDA_)
                    {
                        decimal cot = this.TesoreriaHelper.ObtenerTasa(Funcion.NNInt16(dtRow[Textos.RegColMoneda()]), this.Cab.MONEDA_, this.EN.FechaServer());
                        pondera = pondera * cot;
                    }
                    decimal pondera2 = pondera;
                    // With discriminated VAT the gross column adds the rate (100 at 21% gives
                    // 121); otherwise both columns hold the same price.
                    if (DiscrIVA)
                    {
                        pondera2 = Math.Round(pondera * (1 + (dtPorcen / 100)), 6);
                    }
                    decimal dtoLinea = Math.Round(Funcion.NNDecimal(dtRow[Textos.ColDtoLinea()]), 6);
                    int cia = Funcion.NNInt32(dtRow[Textos.RegColCia()]);

                    row[Textos.ColPk()] = 0;
                    row[Textos.ColCantid()] = cantAplicar;
                    row[Textos.ColTipoUni()] = dtRow[Textos.ColTipoUni()];
                    row[Textos.ColIdLinea()] = dtRow[Textos.RegColIdLinea()];
                    row[Textos.ColCodArt()] = Funcion.NNString(dtRow[Textos.ColCodigo()]);
                    row[Textos.ColDescri()] = Funcion.NNString(dtRow[Textos.ColDescripcion()]);
                    // SetArticulo runs before the rule's own cost, VAT, price, discount and list
                    // values are written below, so those values replace what it set on this row.
                    this.SetArticulo(row);
                    row[Textos.ColCosto()] = Funcion.NNDecimal(dtRow[Textos.ColCosRep()]);
                    row[Textos.ColCtrCom()] = Funcion.NNInt32(dtRow[Textos.RegColCtrCom()]);
                    row[Textos.ColFecha()] = Funcion.NNDate(dtRow[Textos.ColFecha()]);
                    row[Textos.ColIva()] = dtPorcen;
                    row[Textos.ColIdCompromin()] = Funcion.NNString(dtRow[Textos.ColIdCompromin()]);
                    row[Textos.ColOrden()] = Reglon;
                    // A zero quantity-per-pack defaults to 1 before it fills the packs column.
                    if (cia == 0) cia = 1;
                    row[Textos.ColBultos()] = cia;

                    row[Textos.ColPreuni()] = pondera;
                    row[Textos.ColPreFin()] = pondera2;
                    row[Textos.ColDto()] = dtoLinea;
                    row[Textos.ColStrDto()] = Funcion.NNString(dtRow[Textos.ColStrDto()]);

                    AuxCom.Codigo = Funcion.NNString(dtRow[Textos.RegColCompro()]);
                    // Marks lines whose source comprobante asks that discounts stay untouched when
                    // recalculating.
                    if (AuxCom.Com.CODIGO_ != string.Empty && AuxCom.AlRecalcularNoTocarDtos) row[Textos.ColNoTocarDto()] = 1;

                    this.LisPre.NUMERO_ = Funcion.NNInt16(dtRow[Textos.ColListaOrig()]);
                    this.LisPre.Validar();
                    row[Textos.ColListaDescri()] = this.LisPre.DESCRI_;
                    row[Textos.ColPrecioAux1()] = Funcion.NNInt16(dtRow[Textos.ColReglaAux()]);
                    row[Textos.ColLista()] = Funcion.NNInt16(dtRow[Textos.ColListaOrig()]);
                    row[Textos.ColUbicacion()] = Funcion.NNInt16(dtRow[Textos.RegColUbicacion()]);
                    row[Textos.ColAsiento()] = Funcion.NNInt32(dtRow[Textos.ColAsientoRef()]);
                    row[Textos.ColReglon()] = Funcion.NNInt16(dtRow[Textos.ColReglonRef()]);

                    // With a display unit set, a rule already in that unit keeps its quantity as
                    // units and takes the pack count from the rule. Otherwise units are quantity
                    // times presentation; for example, 3 boxes of 12 give 36 in Kilos and Bultos
                    // and 3 in Cajas.
                    if (this.MuestraColumnaEnUnidad != 0)
                    {
                        if (Funcion.NNInt32(dtRow[Textos.RegColUnidad()]) == this.MuestraColumnaEnUnidad)
                        {
                            row[Textos.ColKilos()] = cantAplicar; // a cuanto corresponde en cant de unidades
                            row[Textos.ColCajas()] = Funcion.NNDecimal(dtRow[Textos.RegColCia()]);
                            row[Textos.ColBultos()] = row[Textos.ColCajas()];
                        }
                        else
                        {
                            row[Textos.ColKilos()] = cantAplicar * Funcion.NNDecimal(dtRow[Textos.ColCantPresentacion()]); // a cuanto corresponde en cant de unidades
                            row[Textos.ColCajas()] = cantAplicar;
                            row[Textos.ColBultos()] = row[Textos.ColKilos()];
                        }

                    }

                    // Line amounts are computed before the row is added to the table.
                    this.CalcSubTot(row);

                    this.DtDet().Rows.Add(row);
                    // The rule id is read by position: the four characters from index 3 give ndig,
                    // and everything from index 8 gives nreg, both converted to numbers. A shorter
                    // id makes Substring throw.
                    int ndig = Funcion.NNInt32(Funcion.NNString(dtRow[Textos.RegColRegla()]).Substring(3, 4));
                    int nreg = Funcion.NNInt32(Funcion.NNString(dtRow[Textos.RegColRegla()]).Substring(8));
                    string aModif = string.Empty;
                    if (this.NoPasarObservaPorRegla)
                    {
                        aModif = Funcion.NNString(dtRow[Textos.RegColCompro()]) + Textos.Sep1() + ndig.ToString() + Textos.Sep1() + nreg.ToString();
                    }
                    else
                    {
                        aModif = Funcion.NNString(dtRow[Textos.RegColCompro()]) + Textos.Sep1() + ndig.ToString() + Textos.Sep1() + nreg.ToString() + Textos.Sep3() + Funcion.NNString(dtRow[Textos.RegColObserva()]) + Textos.TxtFinObserva();
                    }
                    // The aux list keeps each reference text once, so many lines from the same
                    // rule add a single observation entry.
                    if (!aux.Contains(aModif))
                    {
                        aux.Add(aModif);
                        this.Cab.OBSERV_ = this.Cab.OBSERV_ + aModif + Textos.TxtSepObserva();
                    }

                    Reglon++;
                }
            }
            // When anything was added, drops the last three characters of the accumulated
            // observation.
            if (this.Cab.OBSERV_ != string.Empty) this.Cab.OBSERV_ = FuncionesComunes.Left(this.Cab.OBSERV_, FuncionesComunes.Len(this.Cab.OBSERV_) - 3);
        }

        /// <summary>
        /// Counts cart entries for the current account; errors are logged and reported as 0.
        /// </summary>
        public int ObtenerCantidadTotalCarrito()
        {
            int res;
            try
            {
                string SQL = Textos.SqlCantidadCarrito();
                this.EN.DB.AddParameter<int>(Textos.Param1(), this.NroCuenta);
                res = this.EN.DB.GetNumber(SQL);
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "Error al obtener cantidad de pedidos del carrito by ws");
                res = 0;
            }
            return res;
        }

        /// <summary>
        /// Total of article art already in carts. A nonzero cliente appends an extra filter with
        /// that number written into the SQL text.
        /// </summary>
        public decimal TotalYaEnCarrito(string art, int cliente = 0)
        {
            string SQL = Textos.SqlTotalCarrito();
            if (cliente != 0) SQL = SQL + Textos.SqlCarritoOtroCliente() + cliente.ToString();

            this.EN.DB.AddParameter<string>(Textos.Param1(), art);

            return this.EN.DB.GetDecimal(SQL);
        }

        /// <summary>
        /// Adds or updates one cart line built from account, session id and article. In add mode, a
        /// line found by Validar gets cantid added. Otherwise a line matching only account and
        /// article is looked up and increased, and only when none exists is a new line created with
        /// server date and time. In edit mode only an existing line is touched, and its quantity is
        /// replaced.
        /// </summary>
        public void AgregarOEditarCarrito(string codart, decimal cantid, string id, bool esMasivo = false, bool esEditando = false)
        {
            CARRITO line = new CARRITO(this.EN) { CLIENTE_ = this.NroCuenta, IDSESSION_ = id, CODART_ = codart };
            if (!esEditando)
            {
                if (line.Validar())
                {
                    line.CANTID_ += cantid;
                    line.Modificar();
                }
                else
                {
                    // Single quotes in the code are doubled before it goes into the filter text.
                    line.Consultar(line.dt, string.Format(Textos.FiltroCarrito(), this.NroCuenta, (codart ?? string.Empty).Replace("'", "''")));
                    if (line.dt != null && line.dt.Rows.Count > 0)
                    {
                        line.SetProperty(line.dt.Rows[0]);
                        line.CANTID_ += cantid;
                        line.Modificar();
                    }
                    else
                    {
                        line.CANTID_ = cantid;
                        line.FECHA_ = this.EN.FechaServer();
                        line.HORA_ = this.EN.HoraServer();
                        line.Agregar();
                    }
                }
            }
            else
            {
                // está editando la linea. Nunca puede ser nueva
                if (line.Validar())
                {
                    line.CANTID_ = cantid;
                    line.Modificar();
                }
            }

            // Bulk callers pass esMasivo to skip reloading the detail after each line.
            if (!esMasivo) this.CargoCarritoDelCliente();
        }

        /// <summary>
        /// An empty code deletes every cart line of the account; otherwise only that article's
        /// lines are deleted. The detail is then rebuilt from the cart.
        /// </summary>
        public void RemoveCarrito(string codart = "")
        {
            CARRITO line = new CARRITO(this.EN);
            if (codart == string.Empty)
            {
                line.Eliminar(Textos.FiltroCarritoCliente() + this.NroCuenta.ToString());
            }
            else
            {
                line.Eliminar(Textos.FiltroCarritoCliente() + this.NroCuenta.ToString() + Textos.FiltroCarritoArticulo() + FuncionesComunes.SQLTexto(codart));
            }

            this.CargoCarritoDelCliente();
        }

        /// <summary>
        /// C# binds calls with no arguments to this overload rather than to the optional-parameter
        /// one above. It deletes the whole account cart and reloads.
        /// </summary>
        public void RemoveCarrito()
        {
            CARRITO line = new CARRITO(this.EN);
            line.Eliminar(Textos.FiltroCarritoCliente() + this.NroCuenta.ToString());

            this.CargoCarritoDelCliente();
        }

        /// <summary>
        /// Replaces the detail with the account's cart. The cached table is cleared and each cart
        /// row is added through AddArt with list -999 (meaning the header list) and its session.
        /// </summary>
        public void CargoCarritoDelCliente()
        {
            DataTable dt = this.EN.Query(Textos.SqlCarritoCliente() + this.NroCuenta.ToString());
            this.DtDet(0, false, null).Clear();
            foreach (DataRow row in dt.Rows)
            {
                var ok = this.AddArt(Funcion.NNString(row[Textos.ColCodArt()]), Funcion.NNDecimal(row[Textos.ColCantid()]), 0, 0, 0, Funcion.NNString(row[Textos.ColDescri()]), 0, 0, 0, false, 0, -999, 0, 0, 0, 0, 0, 0, 0, string.Empty, Funcion.NNString(row[Textos.ColSesion()]));
                // AddArt computed amounts before any price existed, so SetArticulo prices the row
                // and CalcSubTot computes it again.
                this.SetArticulo(ok);
                this.CalcSubTot(ok);
            }
        }

        /// <summary>
        /// Only the client key is honoured as a filter; without it the whole cart query runs.
        /// </summary>
        public DataTable ConsultarCarrito(Dictionary<string, object> filtros)
        {
            string strfiltros = string.Empty;
            if (filtros.ContainsKey(Textos.ClaveCliente()))
            {
                strfiltros += Textos.FiltroCarritoConsulta() + Funcion.NNInt32(filtros[Textos.ClaveCliente()]).ToString();
            }

            string SQLComi = Textos.SqlConsultaCarrito() + strfiltros;
            DataTable dtPed = this.EN.Query(SQLComi);

            return dtPed;
        }

        /// <summary>
        /// Deletes the account's cart rows and empties the detail. Grabar calls it inside its
        /// transaction when ActualizaCarrito is on.
        /// </summary>
        public void LimpioCarritoDelCliente()
        {
            CARRITO line = new CARRITO(this.EN);
            line.Eliminar(Textos.FiltroCarritoCliente() + this.NroCuenta.ToString());

            this.DtDet().Clear(); // no deberia estar el detalle acumulando... hago un limpiar total
        }

        /// <summary>
        /// Builds, computes and appends one detail row, and returns it. Quantity is rounded to 4
        /// decimals, price and discount to 6. When the account discriminates VAT, the given price
        /// is treated as VAT-included and reduced to net; for example, 121 at 21% becomes 100.
        /// idLista -999 means the header's list, presen 0 means 1, and the composition fields are
        /// set only with SolapaHijos.
        /// </summary>
        public DataRow AddArt(string codart, decimal can, decimal preuni, decimal iva, decimal pordto, string descri = "", decimal ImpInt = 0, decimal presen = 0, decimal prefin = 0,
            bool esComp = false, int numPad = 0, short idLista = -999, decimal AUniPre = 0, int Asient = 0, short Reglon = 0, short Priori = 0, decimal Kilos = 0, decimal Cajas = 0, int Numint = 0, string serial = "", string sesion = "")
        {
            // no sacarle precio de ingreso por defecto porq no me queda en la cta cte la tasa
            DataRow row = this.DtDet().NewRow();
            can = Math.Round(can, 4);
            preuni = Math.Round(preuni, 6);
            pordto = Math.Round(pordto, 6);


            if (this.GetDiscrIVA()) preuni = Math.Round(preuni / (1 + iva / 100), 6);

            row[Textos.ColPk()] = 0;
            row[Textos.ColCantid()] = can;
            row[Textos.ColTipoUni()] = 1;
            row[Textos.ColCodArt()] = codart;
            row[Textos.ColPrecioAux1()] = 0;
            row[Textos.ColCosto()] = 0;
            row[Textos.ColCtrCom()] = Numint;
            row[Textos.ColDescri()] = descri;
            row[Textos.ColDto()] = pordto;
            row[Textos.ColEsHijo()] = 0;
            row[Textos.ColCero2()] = 0;
            row[Textos.ColCero3()] = 0;
            row[Textos.ColImpInt()] = ImpInt;
            row[Textos.ColIva()] = iva;
            // Location is read from StockHelper.Art as it stands; AddArt does not repoint it to
            // codart.
            row[Textos.ColUbicacion()] = StockHelper.Art.UBICAC_;
            if (idLista == -999) row[Textos.ColLista()] = this.Cab.LISPRE_;
            else row[Textos.ColLista()] = idLista;
            row[Textos.ColIdCompromin()] = string.Empty; // idcompromin
            // Links the row to the header's current internal number.
            row[Textos.ColNumero()] = this.Cab.NUMINT_;
            row[Textos.ColNumint()] = 0;
            row[Textos.ColOrden()] = 0;
            row[Textos.ColCantFacturada()] = 0; // cantidad facturada cliente y prov
            if (presen == 0) presen = 1;
            row[Textos.ColBultos()] = presen;
            row[Textos.ColAUniPre()] = AUniPre; // a cuanto equivale 1 pedido de hacienda ej 20 kilos
            row[Textos.ColPreuni()] = preuni;
            row[Textos.ColPriori()] = Priori;
            row[Textos.ColStrDto()] = pordto.ToString();
            row[Textos.ColIdPuntoEntrega()] = 0; // idpuntoentre
            row[Textos.ColImpIibb()] = 0; // impiibb
            row[Textos.ColPreFin()] = prefin;
            if (this.SolapaHijos)  // eso es para marcar si es comp o no en base a la configuracion de la cuenta
            {
                row[Textos.ColEsComp()] = esComp;
                row[Textos.ColNumPad()] = numPad;
            }

            row[Textos.ColAsiento()] = Asient;
            row[Textos.ColReglon()] = Reglon;
            row[Textos.ColKilos()] = Kilos;
            row[Textos.ColCajas()] = Cajas;

            row[Textos.ColSesion()] = sesion;

            this.CalcSubTot(row);

            this.DtDet().Rows.Add(row);

            return row;
        }

        /// <summary>
        /// Fills a row's computed columns (discount amount, net, VAT, unit final price, line total,
        /// margin, prompt-payment text) from its price, discount, VAT rate, unit quantity and
        /// internal tax. The local DiscrIVA is the negation of GetDiscrIVA(): it is true when the
        /// account does not discriminate VAT, and then prices are VAT-included and divided by (1 +
        /// rate) before the figures are computed.
        /// </summary>
        public void CalcSubTot(DataRow r)
        {
            decimal alicuota = Funcion.NNDecimal(r[Textos.ColAlicuota()]);
            decimal importeInt = Funcion.NNDecimal(r[Textos.ColImpIntUni()]);
            decimal valvta = Funcion.NNDecimal(r[Textos.ColValVta()]);
            bool DiscrIVA = !this.GetDiscrIVA();

            // With final prices shown and a sale value present, the unit price is rebuilt from
            // that value minus internal tax, and reduced to net when VAT is discriminated.
            if (this.MuestraPrecioFinal)
            {
                if (valvta != 0)
                {
                    r[Textos.ColPreuni()] = Math.Round(valvta - importeInt, 4);
                    if (!DiscrIVA) r[Textos.ColPreuni()] = Math.Round(Funcion.NNDecimal(r[Textos.ColPreuni()]) / (1 + alicuota / 100), 6);
                }
            }

            decimal pondera = Funcion.NNDecimal(r[Textos.ColPreuni()]);
            decimal dtos = Funcion.NNDecimal(r[Textos.ColDto()]);
            decimal cant = Funcion.NNDecimal(r[Textos.ColCantUni()]);

            // Without a sale value, the final price is derived from the unit price (plus VAT when
            // discriminated) and then used as the sale value.
            if (valvta == 0 && pondera != 0)
            {
                if (DiscrIVA) r[Textos.ColPreFin()] = Funcion.NNDecimal(r[Textos.ColPreuni()]);
                else r[Textos.ColPreFin()] = Math.Round(Funcion.NNDecimal(r[Textos.ColPreuni()]) * (1 + Funcion.NNDecimal(r[Textos.ColIva()]) / 100), 6);

                valvta = Funcion.NNDecimal(r[Textos.ColPreFin()]);
            }

            // For non-discriminating accounts, 121 at 21% becomes 100 before the figures below.
            if (DiscrIVA) pondera = Math.Round(pondera / (1 + alicuota / 100), 6);

            // Example with discriminated VAT, price 100, discount 10%, VAT 21% and quantity 2:
            // discount amount 100/100*10*2 = 20, net 90, VAT 18.9 and unit final 108.9.
            r[Textos.ColDtoImporte()] = Math.Round(pondera / 100 * dtos * cant, 4);
            r[Textos.ColNeto()] = Math.Round(pondera * (1 - dtos / 100), 4);

            r[Textos.ColIvaImporte()] = Math.Round(pondera * (1 - dtos / 100) / 100 * alicuota, 8);

            r[Textos.ColPrecioFinalUni()] = Math.Round(pondera * (1 - dtos / 100) * (1 + alicuota / 100), 4);
            // The line total includes VAT when prices are VAT-included or final prices are shown;
            // in the example above that gives 2*(90*1.21) = 217.8, and without it 2*90 = 180. Unit
            // internal tax is added in both branches.
            if (DiscrIVA || this.MuestraPrecioFinal) r[Textos.ColTotalLinea()] = Math.Round(cant * (pondera * (1 - dtos / 100) * (1 + alicuota / 100) + importeInt), 2);
            else r[Textos.ColTotalLinea()] = Math.Round(cant * (pondera * (1 - dtos / 100) + importeInt), 2);

            // For the CodArtSobreFac article with a nonzero ColSobreFac value, that value replaces
            // the cost before the margin is computed.
            if (Funcion.NNString(r[Textos.ColCodArt()]) == this.CodArtSobreFac && Funcion.NNDecimal(r[Textos.ColSobreFac()]) != 0) r[Textos.ColCosto()] = Funcion.NNDecimal(r[Textos.ColSobreFac()]);
            // The margin compares net sale with cost times quantity. Cost 80 and net 100 per unit
            // give 25.00%; a zero cost writes the no-margin text.
            if (this.MuestraRentabilidad)
            {
                decimal precVenta = Math.Round(Funcion.NNDecimal(r[Textos.ColCosto()]), 6);
                decimal costComp = Math.Round(precVenta * cant, 2);
                if (costComp == 0) r[Textos.ColRentabilidad()] = Textos.TxtSinRentabilidad();
                else
                {
                    decimal precV = Math.Round(pondera * (1 - dtos / 100) * cant, 2);
                    decimal rent = Math.Round(((precV / costComp) - 1) * 100, 2);
                    r[Textos.ColRentabilidad()] = rent.ToString(Textos.FmtPorcentaje()) + Textos.TxtPorciento();
                }
            }

            // Writes the line total less the account's prompt-payment percentage, with its
            // description and percentage; the text is empty when the account has no single such
            // row. This runs one query per row.
            if (this.MuestraDtosXPagoATermino) // pagoatermino es logica diferente
            {
                DataRow dtPagAT = this.GetRowPagoATermino();
                if (dtPagAT != null)
                {
                    decimal dtoXPagoAT = Funcion.NNDecimal(dtPagAT[Textos.ColRecarPorcen()]);
                    decimal valorcalc = Funcion.NNDecimal(r[Textos.ColTotalLinea()]) - (Funcion.NNDecimal(r[Textos.ColTotalLinea()]) * (dtoXPagoAT / 100));
                    r[Textos.ColNetoPagoATermino()] = valorcalc.ToString("0.00") + Textos.Sep3() + Funcion.NNString(dtPagAT[Textos.ColRecarDescri()]).Trim() + Textos.Sep4() + Funcion.NNString(dtPagAT[Textos.ColRecarPorcen()]).Trim() + Textos.Sep5();
                }
                else r[Textos.ColNetoPagoATermino()] = string.Empty;

            }
        }

        /// <summary>
        /// Devuelve un string con el total formateado del pago a termino
        /// </summary>
        /// <returns></returns>
        public string GetTotalPagoATermino()
        {
            string str = string.Empty;
            DataRow dtPagAT = this.GetRowPagoATermino();
            if (dtPagAT != null)
            {
                decimal dtoXPagoAT = Funcion.NNDecimal(dtPagAT[Textos.ColRecarPorcen()]);
                // Example: a total of 1000 with 5% gives 950.00 in the text, framed by the
                // percentage and description.
                decimal total = this.Cab.TOTAL_ - (this.Cab.TOTAL_ * (dtoXPagoAT / 100));
                str = Funcion.NNString(dtPagAT[Textos.ColRecarPorcen()]).Trim() + Textos.Sep5() + total.ToString("0.00") + Textos.Sep3() + Funcion.NNString(dtPagAT[Textos.ColRecarDescri()]).Trim() + Textos.Sep4();
            }

            return str;
        }

        /// <summary>
        /// Returns the account's prompt-payment row, or null unless the query yields exactly one
        /// row.
        /// </summary>
        public DataRow GetRowPagoATermino()
        {
            string Busca = Textos.SqlPagoATermino();
            this.EN.DB.AddParameter<int>(Textos.ParamCtaCte(), this.NroCuenta);
            DataTable dt = this.EN.Query(Busca);
            if (dt != null && dt.Rows.Count == 1) return dt.Rows[0];

            return null;
        }

        /// <summary>
        /// Header-level margin, for sales only. For each live row with quantity, price and code,
        /// cost times quantity goes into precioV, and sale price times quantity less the header
        /// discount goes into precioC. Rentabilidad = (precioC/precioV - 1)*100, so a cost sum of
        /// 800 and a sale sum of 1000 give 25. A zero sum, or a non-sales document, leaves 0.
        /// </summary>
        public void CalcularRentabilidadGlobal()
        {
            this.Rentabilidad = 0;
            decimal precioV = 0, precioC = 0;
            decimal dtosCab = this.Cab.PORDES_;

            if (this.EsVentas && this.DtDet().Rows.Count > 0)
            {
                foreach (DataRow row in this.DtDet().Rows)
                {
                    if (row.RowState != DataRowState.Deleted && row.RowState != DataRowState.Detached)
                    {

                        decimal cant = Funcion.NNDecimal(row[Textos.ColCantid()]);
                        if (cant != 0 && Funcion.NNDecimal(row[Textos.ColPreuni()]) != 0 && Funcion.NNString(row[Textos.ColCodArt()]) != string.Empty)
                        {
                            precioV += Math.Round(cant * Funcion.NNDecimal(row[Textos.ColCosto()]), 2);
                            precioC += Math.Round(Funcion.NNDecimal(row[Textos.ColPrecioVenta()]) * cant * (1 - dtosCab / 100), 2);
                        }
                    }
                }

                if (precioV != 0 && precioC != 0) this.Rentabilidad = Math.Round(((precioC / precioV) - 1) * 100, 2);
                else this.Rentabilidad = 0;
            }
        }

        /// <summary>
        /// Rebuilds header totals and the quantity counters from the detail. Deleted, detached,
        /// code-less and zero-quantity rows are skipped. Per-unit net and VAT come from CalcSubTot,
        /// so rows must have been computed first; the header discount percentage is applied on top
        /// of each row. The header has room for only two VAT rates, NETO1/IVA1 and NETO2/IVA2.
        /// </summary>
        public void CalcTot()
        {
            this.Cab.NETO1_ = 0;
            this.Cab.NETO2_ = 0;
            this.Cab.NOGRAB_ = 0;
            this.Cab.IVA1_ = 0;
            this.Cab.ALICU1_ = 0;
            this.Cab.IVA2_ = 0;
            this.Cab.ALICU2_ = 0;
            this.Cab.DESCUE_ = 0;
            this.Cab.IMPINT_ = 0;
            this.Cab.TOTAL_ = 0;

            decimal Dtos = this.Cab.PORDES_;
            int primizq = 1;
            this.CanLineas = 0;
            this.CanArticulos = 0;
            this.CanBultos = 0;
            this.CanKilos = 0;
            this.CanCajas = 0;
            this.TotalPeso = 0;
            this.TotSobreFac = 0;

            // Walks from the last row, so the first taxed row met (the last in the table) fixes
            // ALICU1_.
            for (int x = this.DtDet().Rows.Count - 1; x >= 0; x--)
            {
                DataRow r = this.DtDet().Rows[x];
                if (r.RowState != DataRowState.Deleted && r.RowState != DataRowState.Detached)
                {
                    decimal cantAplicada = Funcion.NNDecimal(r[Textos.ColCantid()]);

                    if (cantAplicada != 0 && Funcion.NNString(r[Textos.ColCodArt()]) != string.Empty)
                    {
                        this.CanLineas++;
                        this.CanArticulos += cantAplicada;
                        this.CanBultos += Funcion.NNDecimal(r[Textos.ColBultos()]);
                        this.CanKilos += Funcion.NNDecimal(r[Textos.ColKilos()]);
                        this.CanCajas += Funcion.NNDecimal(r[Textos.ColCajas()]);
                        this.TotalPeso += Funcion.NNDecimal(r[Textos.ColPeso()]) * cantAplicada;

                        // Rows with a zero alicuota feed the untaxed amount, reduced by the header
                        // discount.
                        if (Funcion.NNDecimal(r[Textos.ColAlicuota()]) == 0)
                        {
                            this.Cab.NOGRAB_ += (Funcion.NNDecimal(r[Textos.ColNeto()]) * cantAplicada) * (1 - Dtos / 100);
                        }
                        else
                        {
                            // Rows whose rate equals ALICU1_ accumulate there; any other rate goes
                            // to bucket 2 and overwrites ALICU2_. Going backward through rates 21,
                            // 10.5, 21, both 21% rows land in bucket 1 and the 10.5% row in bucket
                            // 2. A third distinct rate would also land in bucket 2, under the last
                            // rate seen.
                            if (primizq == 1 || this.Cab.ALICU1_ == Funcion.NNDecimal(r[Textos.ColIva()]))
                            {
                                this.Cab.ALICU1_ = Funcion.NNDecimal(r[Textos.ColIva()]);
                                this.Cab.IVA1_ += (Funcion.NNDecimal(r[Textos.ColIvaImporte()]) * cantAplicada) * (1 - Dtos / 100);
                                this.Cab.NETO1_ += (Funcion.NNDecimal(r[Textos.ColNeto()]) * cantAplicada) * (1 - Dtos / 100);
                            }
                            else
                            {
                                this.Cab.ALICU2_ = Funcion.NNDecimal(r[Textos.ColIva()]);
                                this.Cab.IVA2_ += (Funcion.NNDecimal(r[Textos.ColIvaImporte()]) * cantAplicada) * (1 - Dtos / 100);
                                this.Cab.NETO2_ += (Funcion.NNDecimal(r[Textos.ColNeto()]) * cantAplicada) * (1 - Dtos / 100);
                            }
                            primizq++;
                        }

                        // The discount total is the line discount amounts plus the header discount
                        // on net times quantity. For example, net 90, quantity 2 and a header
                        // discount of 5% add 9.
                        this.Cab.DESCUE_ += Funcion.NNDecimal(r[Textos.ColDtoImporte()]) + Funcion.NNDecimal(r[Textos.ColNeto()]) / 100 * Dtos * Funcion.NNDecimal(r[Textos.ColCantid()]);
                        this.Cab.IMPINT_ += (cantAplicada * Funcion.NNDecimal(r[Textos.ColImpIntImporte()]));

                        if (Funcion.NNString(r[Textos.ColCodArt()]) == this.CodArtSobreFac)
                        {
                            // para los run ticket de la prov de petroleo de combustible, sobre/bajo retiro
                            this.TotSobreFac += Funcion.NNDecimal(r[Textos.ColCosRep()]) * Funcion.NNDecimal(r[Textos.ColCantUni()]);
                        }
                    }
                }
            }

            this.Cab.NETO1_ = Math.Round(this.Cab.NETO1_, 4);
            this.Cab.NETO2_ = Math.Round(this.Cab.NETO2_, 4);
            this.Cab.IMPINT_ = Math.Round(this.Cab.IMPINT_, 4);
            // Internal taxes are folded into the untaxed amount after rounding.
            this.Cab.NOGRAB_ = Math.Round(this.Cab.NOGRAB_ + this.Cab.IMPINT_, 4);
            this.Cab.IVA1_ = Math.Round(this.Cab.IVA1_, 4);
            this.Cab.IVA2_ = Math.Round(this.Cab.IVA2_, 4);
            this.Cab.DESCUE_ = Math.Round(this.Cab.DESCUE_, 4);
            // Total before rounding to 2 decimals; difRedo records the residue.
            this.Cab.TOTAL_ = this.Cab.NETO1_ + this.Cab.NETO2_ + this.Cab.NOGRAB_ + this.Cab.IVA1_ + this.Cab.IVA2_;
            // guardo la diferencia de redondeo para factura electronica
            this.difRedo = Math.Round(this.Cab.TOTAL_, 2) - (this.Cab.TOTAL_);
            this.Cab.TOTAL_ = Math.Round(this.Cab.TOTAL_, 2);
        }
        /// <summary>
        /// Sum of CosRep times unit quantity for the CodArtSobreFac article, rebuilt by CalcTot.
        /// </summary>
        public decimal TotSobreFac { get; set; }

        /// <summary>
        /// Loads an existing movement by internal number into this instance. With a newCod, the
        /// document becomes a copy under that code: its origin is noted in OBSERV_ and
        /// ModificandoID is left alone, so Grabar inserts a new movement. Otherwise it keeps its
        /// code and sets ModificandoID, so Grabar replaces the original. It then loads account,
        /// numbering, vendor, list, transport, address, work and currency, and divides a
        /// foreign-currency header back by its rate.
        /// </summary>
        public void SetearDatos(int nInt, string newCod = "", bool SinGenerar = false)
        {
            this.Cab.NUMINT_ = nInt;
            if (this.Cab.Validar())
            {
                // Splits the stored 13-character number into PtoVta, Numero and Letra.
                this.NroComGraba = this.Cab.NROCOM_;

                if (!string.IsNullOrEmpty(newCod) && newCod != Textos.TxtCodigoNulo())
                {
                    this.EsApartirDe = this.Cab.COMPRO_ + Textos.Sep1() + this.NroComMostrar + Textos.TxtAPartirDe() + nInt.ToString();
                    this.Codigo = newCod;
                    this.Cab.OBSERV_ = this.Cab.OBSERV_ + Textos.TxtSepAPartirDe() + this.EsApartirDe;
                }
                else
                {
                    this.Codigo = this.Cab.COMPRO_;
                    this.ModificandoID = nInt;
                }

                // Going through the setter validates the account, loads its locality and resets
                // the cached balances.
                this.NroCuenta = this.Cab.CTACTE_;

                // Generated numbering sets the talonario from the loaded letter and point of sale
                // unless SinGenerar is true.
                if (this.EsGenerado && !SinGenerar)
                {
                    this.SetTalonario(this.Letra, this.PtoVta, 0);
                }
                this.Ven.NUMERO_ = this.Cab.VENDED_;
                this.Ven.Validar();
                this.LisPre.NUMERO_ = this.Cab.LISPRE_;
                this.LisPre.Validar();

                if (this.ConTransportes)
                {
                    // The transport row is adopted only when exactly one row matches the movement.
                    this.EN.DB.AddParameter<int>(Textos.Param1(), nInt);
                    this.MovTran.Consultar(this.MovTran.dt, Textos.SqlFiltroMov());
                    if (this.MovTran.dt.Rows.Count == 1) this.MovTran.SetProperty(this.MovTran.dt.Rows[0]);
                }
                if (this.PideDomicilioCuenta)
                {
                    this.CargarDomicilioCuenta(nInt);
                }
                if (this.PideObra)
                {
                    this.CargarObra(nInt);
                }

                this.Mon.NUMERO_ = this.Cab.MONEDA_;
                this.Mon.Validar();
                // Foreign-currency headers were stored multiplied by TASA_; DesAplicoTasa divides
                // them back.
                if (this.Cab.MONEDA_ != 1)
                {
                    this.DesAplicoTasa();
                }
            }
        }

        /// <summary>
        /// Adopts the first stored address link for the movement; without one, it resets to this
        /// movement with DOMICI_ 0.
        /// </summary>
        private void CargarDomicilioCuenta(int nInt)
        {
            this.EN.DB.ClearAllParameters();
            this.EN.DB.AddParameter<int>(Textos.Param1(), nInt);
            this.MovDomicilio.Consultar(this.MovDomicilio.dt, Textos.SqlFiltroNocon());
            if (MovDomicilio.dt.Rows.Count > 0) this.MovDomicilio.SetProperty(this.MovDomicilio.dt.Rows[0]);
            else
            {
                this.MovDomicilio.NOCON_ = nInt;
                this.MovDomicilio.DOMICI_ = 0;
            }
        }

        /// <summary>
        /// Removes the movement's address links. A failure throws, so an enclosing transaction
        /// rolls back.
        /// </summary>
        private void EliminarDomicilioCuenta(int nocon, ref string strErr)
        {
            MOVNOCON_DOMICILIOS mov = new MOVNOCON_DOMICILIOS(this.EN);

            this.EN.DB.ClearAllParameters();
            this.EN.DB.AddParameter<int>(Textos.ParamNocon(), nocon);
            if (!mov.Eliminar(Textos.SqlFiltroNoconEliminar(), false, ref strErr)) throw new Exception(Textos.MsgErrEliminarDomicilio() + strErr);
        }

        /// <summary>
        /// Replaces the link. The old one is always deleted, and a new one is written only when
        /// addresses are requested and one was chosen (DOMICI_ &gt; 0).
        /// </summary>
        private void GrabarDomicilioCuenta(ref string strErr)
        {
            this.EliminarDomicilioCuenta(this.Cab.NUMINT_, ref strErr);
            if (!this.PideDomicilioCuenta) return;
            if (this.MovDomicilio.DOMICI_ > 0)
            {
                this.MovDomicilio.NOCON_ = this.Cab.NUMINT_;
                if (!this.MovDomicilio.Agregar(false, ref strErr)) throw new Exception(Textos.MsgErrGrabarDomicilio() + strErr);
            }
        }

        /// <summary>
        /// Adopts the first stored work link for the movement; without one, it resets to this
        /// movement with NUMOBR_ 0.
        /// </summary>
        private void CargarObra(int nInt)
        {
            this.EN.DB.ClearAllParameters();
            this.EN.DB.AddParameter<int>(Textos.Param1(), nInt);
            this.MovObra.Consultar(this.MovObra.dt, Textos.SqlFiltroMov());
            if (MovObra.dt.Rows.Count > 0) this.MovObra.SetProperty(this.MovObra.dt.Rows[0]);
            else
            {
                this.MovObra.NUMMOV_ = nInt;
                this.MovObra.NUMOBR_ = 0;
            }
        }

        /// <summary>
        /// Removes the movement's work links. A failure throws, so an enclosing transaction rolls
        /// back.
        /// </summary>
        private void EliminarObra(int nocon, ref string strErr)
        {
            MOVOBRAS mov = new MOVOBRAS(this.EN);

            this.EN.DB.ClearAllParameters();
            this.EN.DB.AddParameter<int>(Textos.ParamNummov(), nocon);
            if (!mov.Eliminar(Textos.SqlFiltroNummovEliminar(), false, ref strErr)) throw new Exception(Textos.MsgErrEliminarObra() + strErr);
        }

        /// <summary>
        /// Same delete-then-insert approach as the address. NUMINT_ 0 makes the insert a new row
        /// tied to the current header.
        /// </summary>
        private void GrabarObra(ref string strErr)
        {
            this.EliminarObra(this.Cab.NUMINT_, ref strErr);
            if (!this.PideObra || this.MovObra.NUMOBR_ <= 0) return;
            this.MovObra.NUMINT_ = 0;
            this.MovObra.NUMMOV_ = this.Cab.NUMINT_;
            if (!this.MovObra.Agregar(false, ref strErr)) throw new Exception(Textos.MsgErrGrabarObra() + strErr);
        }

        /// <summary>
        /// Fills this document from an accounting comprobante. A BEComproCon is loaded without
        /// generating numbers, and header fields are copied: account through the validating setter,
        /// payment, list, vendor, currency and rate. The origin is appended to OBSERV_, and
        /// non-grouped detail lines are added through AddArt.
        /// </summary>
        public void ImportFromCon(int id)
        {
            BEComproCon Cons = new BEComproCon(this.EN);
            Cons.SetearDatos(id, string.Empty, true);
            this.EsApartirDe = Cons.DescriCorta + ", " + Cons.NroComMostrar + Textos.TxtAPartirDeCon() + id.ToString();

            this.NroCuenta = Cons.NroCtaCte;
            this.Cab.FORPAG_ = Cons.Cab.FORPAG_;
            this.Cab.LISPRE_ = Cons.Cab.LISPRE_;
            this.LisPre.NUMERO_ = Cons.Cab.LISPRE_;
            this.Cab.VENDED_ = Cons.MV.VENDED_;
            this.Cab.MONEDA_ = Cons.Cab.MONEDA_;
            this.Cab.TASA_ = Cons.Cab.TASA_;

            this.Cab.OBSERV_ = Cons.Cab.OBSERV_ + Textos.TxtSepAPartirDe() + this.EsApartirDe;
            foreach (DataRow row in Cons.DtDet(id, null).Rows)
            {

                if (!Funcion.NNBoolean(row[Textos.ColAgrupado()]))
                {
                    // The final-price column is passed as both unit price and final price; AddArt
                    // reduces the unit price to net when the account discriminates VAT.
                    this.AddArt(Funcion.NNString(row[Textos.ColCodArt()]), Funcion.NNDecimal(row[Textos.ColCantid()]), Funcion.NNDecimal(row[Textos.ColPreFin()]),
                        Funcion.NNDecimal(row[Textos.ColIva()]), Funcion.NNDecimal(row[Textos.ColDto()]), Funcion.NNString(row[Textos.ColDescri()]),
                        Funcion.NNDecimal(row[Textos.ColImpInt()]), Funcion.NNDecimal(row[Textos.ColBultos()]), Funcion.NNDecimal(row[Textos.ColPreFin()]),
                        Funcion.NNBoolean(row[Textos.ColEsComp()]), Funcion.NNInt32(row[Textos.ColNumPadOrig()]), Funcion.NNInt16(row[Textos.ColLista()]), Funcion.NNDecimal(row[Textos.ColAUniPre()]));
                }
            }
            // Composition tables are copied only when both documents keep child lines apart.
            if (Cons.SolapaHijos && this.SolapaHijos)
            {
                foreach (DataTable comp in Cons.DsComposiciones.Tables)
                {
                    this.DsComposiciones.Tables.Add(comp.Copy());
                }
            }
        }
        #endregion
        /// <summary>
        /// Counter for parent ids handed out by SetComposicion. It starts at 0 per instance, so the
        /// first new parent gets 1.
        /// </summary>
        private int idProxComp_ = 0;
        /// <summary>
        /// Holds one table per composition parent, named Textos.TxtTablaComp() plus the parent id.
        /// DtDet, SetComposicion, SetArticulo and GrabarDetalle all find tables by that name.
        /// </summary>
        public DataSet DsComposiciones
        {
            get
            {
                if (this.dsComposiciones_ == null)
                {
                    this.dsComposiciones_ = new DataSet();
                }

                return this.dsComposiciones_;
            }
        }
        private DataSet dsComposiciones_ = null;
        /// <summary>
        /// Loads the components of the row's article for list nlis and quantity can into the
        /// parent's table, replacing any previous table. A row with no parent id gets the next
        /// counter value. Component prices in another currency are converted to the header currency
        /// at server date. Any exception is swallowed, leaving the dataset as far as it got.
        /// </summary>
        public void SetComposicion(DataRow row, short nlis, decimal can = 1)
        {
            try
            {
                int id_ = Funcion.NNInt32(row[Textos.ColIdPadre()]);
                string cod = Funcion.NNString(row[Textos.ColCodigo()]);
                if (id_ == 0)
                {
                    this.idProxComp_++;
                    row[Textos.ColIdPadre()] = this.idProxComp_; // siguiente id de sect padre

                    id_ = this.idProxComp_;
                }


                if (this.DsComposiciones.Tables.Contains(Textos.TxtTablaComp() + id_.ToString()))
                {
                    this.DsComposiciones.Tables.Remove(Textos.TxtTablaComp() + id_.ToString());
                }

                this.StockHelper.DtComp = this.StockHelper.ConsultarComposicion(cod, nlis, string.Empty, can);

                // An article without components leaves the parent with no table after the removal
                // above.
                if (this.StockHelper.DtComp.Rows.Count > 0)
                {
                    this.StockHelper.DtComp.TableName = Textos.TxtTablaComp() + id_.ToString();


                    foreach (DataRow row2 in this.StockHelper.DtComp.Rows)
                    {
                        if (this.Cab.MONEDA_ != Funcion.NNInt16(row2[Textos.ColMoneda()]))
                        {
                            decimal cot = this.TesoreriaHelper.ObtenerTasa(Funcion.NNInt16(row2[Textos.ColMoneda()]), this.Cab.MONEDA_, this.EN.FechaServer());
                            row2[Textos.ColCompPrecio()] = Funcion.NNDecimal(row2[Textos.ColCompPrecio()]) * cot;
                        }
                    }
                    this.DsComposiciones.Tables.Add(this.StockHelper.DtComp);
                }

            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Switches the header currency only when id is a valid currency. TASA_ becomes the rate
        /// from id to currency 1 on fec (now when omitted); lines are not repriced here.
        /// </summary>
        public void CambioMoneda(int id, DateTime fec = default(DateTime))
        {
            if (fec == default(DateTime)) fec = DateTime.Now;
            this.Mon.NUMERO_ = Funcion.NNInt16(id);
            if (this.Mon.Validar())
            {
                this.Cab.TASA_ = this.TesoreriaHelper.ObtenerTasa(id, 1, fec);
                this.Cab.MONEDA_ = Funcion.NNInt16(id);
            }
        }
        #region Graba

        /// <summary>
        /// Overload that discards the error text; it returns the new internal number or 0.
        /// </summary>
        public int Grabar()
        {
            string strErr = string.Empty;
            return this.Grabar(ref strErr);
        }

        /// <summary>
        /// Validates, then saves the whole document in one transaction and returns the new internal
        /// number. It returns 0 on validation or save failure, with the reason in strErr. Inside
        /// the transaction: delete the original when modifying, number and convert the header,
        /// insert header then detail, then history, cart, transport, address, work, fiscal
        /// authorization, remito registration, an optional configured stored procedure and the
        /// audit entries, then commit.
        /// </summary>
        public int Grabar(ref string strErr)
        {
            strErr = string.Empty;

            // Worker cancellation is checked before and after validation. These checks sit outside
            // the try, so their exception reaches the caller without a rollback.
            if (this.EN.Worker != null && this.EN.Worker.CancellationPending) throw new Exception("Cancelado por el usuario");
            if (this.EN.Worker != null) this.EN.Worker.ReportProgress(0, "Validando " + this.Com.CODIGO_ + " ...");
            if (this.Validar(ref strErr))
            {
                if (this.EN.Worker != null && this.EN.Worker.CancellationPending) throw new Exception("Cancelado por el usuario");
                if (this.EN.Worker != null) this.EN.Worker.ReportProgress(0, "Grabando " + this.Com.CODIGO_ + " ...");
                try
                {
                    this.EN.DB.InicioTransaccion();

                    // Eliminar joins the open transaction instead of starting its own, so deleting
                    // the original and inserting the copy commit or roll back together.
                    if (this.ModificandoID != 0)
                    {
                        if (!this.Eliminar(this.ModificandoID, default(DateTime))) throw new Exception("Error al eliminar en modificación de comprobante");
                    }

                    // NUMINT_ is cleared so the header goes in as a new row; the number is
                    // generated and stored in NROCOM_ before the insert.
                    this.Cab.NUMINT_ = 0;
                    this.Cab.FECHA_ = FuncionesComunes.NNDate(this.Cab.FECHA_);
                    this.Cab.FECVEN_ = FuncionesComunes.NNDate(this.Cab.FECVEN_);
                    this.Cab.HORA_ = DateTime.Now.TimeOfDay;
                    this.GetProximoNro(1, 0, true);
                    this.Cab.NROCOM_ = this.NroComGraba;
                    // Header amounts are multiplied by TASA_ right before the insert; SetearDatos
                    // divides them back on load.
                    this.AplicoTasa();
                    if (!this.Cab.Agregar(false, ref strErr)) throw new Exception("Error al agregar cabecera: " + strErr);
                    // Detail lines take Cab.NUMINT_ as their parent number after the header
                    // insert.
                    this.GrabarDetalle();
                    // Source orders are moved to history only when both flags are on.
                    if (this.DescomprometeStock && this.Pasar_a_Historico)
                    {
                        this.PasarPedidosAHistoricos(this.Cab.NUMINT_);
                    }

                    if (this.ActualizaCarrito) this.LimpioCarritoDelCliente();
                    if (this.ConTransportes)
                    {
                        this.MovTran.NUMINT_ = 0;
                        this.MovTran.HORCAR_ = DateTime.Now.TimeOfDay;
                        this.MovTran.NUMMOV_ = this.Cab.NUMINT_;
                        if (!this.MovTran.Agregar(false, ref strErr)) throw new Exception("Error al grabar datos del transporte: " + strErr);
                    }

                    this.GrabarDomicilioCuenta(ref strErr);
                    this.GrabarObra(ref strErr);

                    // The fiscal helper receives this document, and each handler is removed and
                    // then added again so it is attached once. With a debugger attached, the
                    // helper runs in testing mode with debug output.
                    if (this.TieneCAE)
                    {
                        ICAE c = this.CAEHelper;
                        c.CNoC = this;
                        c.HayAviso -= this.HayErrorFiscal;
                        c.HayAviso += this.HayErrorFiscal;
                        c.HayError -= this.HayErrorFiscal;
                        c.HayError += this.HayErrorFiscal;
                        if (System.Diagnostics.Debugger.IsAttached)
                        {
                            c.Modo = ModosCAE.Testing;
                            c.ConDebug = true;
                        }
                        else c.Modo = ModosCAE.Produccion;

                        if (!c.SolicitarCAE(false)) throw new Exception("Error al solicitar autorización fiscal");
                    }

                    if (this.AceptaRemitoCarnico)
                    {
                        this.AceptarRemitosCarnicos();
                    }

                    // A fiscal comprobante without an instantiated driver aborts and rolls back
                    // the save.
                    if (this.EsFiscal)
                    {
                        if (this.DriverFiscal == null) throw new Exception("No se instanció Driver Fiscal. Comprobar homologación " + this.Estilo.ToString());
                    }

                    // Optional stored procedure per comprobante. It runs the text in MEMO1_ with
                    // the new number when the record keyed by code exists, BOOLE1_ is set and
                    // MEMO1_ is not empty; a false result rolls back everything.
                    if (this.EN.PH.Setear(Textos.ClaveSpGrabar() + this.Com.CODIGO_) && this.EN.PH.BOOLE1_ && !string.IsNullOrEmpty(this.EN.PH.MEMO1_))
                    {
                        this.EN.AddParameter(Textos.ParamSp(), this.Cab.NUMINT_);
                        bool pr = this.EN.Execute(this.EN.PH.MEMO1_);
                        if (!pr) throw new Exception("Error al ejecutar el sp:" + this.EN.PH.DESCRI_ + Textos.Sep6() + strErr);
                    }

                    string SQL2 = this.Cab.COMPRO_ + ", " + this.Com.LABEL_ + ", " + this.NroComMostrar + Textos.Sep6() + this.Cuenta.NOMBRE_ + ", "
                                 + this.Cab.OBSERV_ + " $:" + this.Cab.TOTAL_.ToString() + (!string.IsNullOrEmpty(this.EsApartirDe) ? " * Apartir De: " + this.EsApartirDe : string.Empty);
                    // The audit and log entries share one description built from code, label,
                    // number, account name, observation and total.
                    this.EN.GraboTran(this.Com.TABLA_, Textos.TxtOperacionInserto(), this.Cab.DEPORI_, this.Cab.NUMINT_, this.Com.CODIGO_, 2, SQL2, this.PtoVta, this.Cuenta.ZONA_);
                    this.EN.GrabarLog(this.UseCase, SQL2, this.Cab.NUMINT_, string.Empty);

                    this.EN.DB.FinTransaccion();
                    return this.Cab.NUMINT_;
                }
                catch (Exception ex)
                {
                    // The rollback undoes database writes only; the in-memory header keeps
                    // whatever numbering and converted amounts were set before the failure.
                    this.EN.DB.RollbackTransaccion();
                    FuncionesComunes.WriteLog(ex, "Error al grabar dtos. Comp: " + this.Cab.COMPRO_ + Textos.Sep1() + this.NroComGraba);
                    strErr = ex.Message;
                    if (this.HayEvento != null) this.HayEvento("Error", ex.Message);
                    string SQL2 = "Commit Error: " + ex.Message + Textos.Sep6() + this.Cab.COMPRO_ + ", " + this.Com.LABEL_ + ", " + this.NroComMostrar + Textos.Sep6() + this.Cuenta.NOMBRE_ + ", "
                                 + this.Cab.OBSERV_ + " $:" + this.Cab.TOTAL_.ToString();
                    this.EN.GrabarLog(this.UseCase, SQL2, this.Cab.NUMINT_, string.Empty);
                    return 0;
                }
            }

            return 0;
        }

        /// <summary>
        /// Guards SubscribeToEvents so the Reset and CambiaCodigo handlers are attached once per
        /// instance.
        /// </summary>
        private bool _EventsSubscribed = false;
        private void SubscribeToEvents()
        {
            if (this._EventsSubscribed) return;

            this._EventsSubscribed = true;
            this.Reset += this.Reseteando;
            this.CambiaCodigo += this.CambiarCodigo;
        }

        /// <summary>
        /// Alternate CUIT passed to the remito service; null reads as empty.
        /// </summary>
        public string GetotroCUIT() => this.otroCUIT1 == null ? string.Empty : this.otroCUIT1;
        public void SetotroCUIT(string value) => this.otroCUIT1 = value;
        private string otroCUIT1;

        public DataTable GetRemitosCarnicosPendientes()
        {
            string tex = string.Empty;
            return this.GetRemitosCarnicosPendientes(ref tex);
        }

        /// <summary>
        /// Lists remitos received for the account's CUIT, one output row per detail line, for the
        /// user to select before Grabar accepts them. It returns null when the document does not
        /// accept remitos, when none are found, or on any exception; tex receives the last text
        /// returned by the service.
        /// </summary>
        public DataTable GetRemitosCarnicosPendientes(ref string tex)
        {
            if (this.AceptaRemitoCarnico)
            {
                try
                {
                    ICAE c = this.CAEHelper;
                    c.CNoC = this;
                    c.HayAviso -= this.HayErrorFiscal;
                    c.HayAviso += this.HayErrorFiscal;
                    c.HayError -= this.HayErrorFiscal;
                    c.HayError += this.HayErrorFiscal;
                    if (System.Diagnostics.Debugger.IsAttached)
                    {
                        c.Modo = ModosCAE.Testing;
                        c.ConDebug = true;
                    }
                    else c.Modo = ModosCAE.Produccion;
                    c.Servicio = ServiciosCAE.wsremcarne;
                    c.OtroCUIT = this.GetotroCUIT();

                    DataTable dt = null, dtSaldos = new DataTable(), dtDetalle = new DataTable();
                    // The account CUIT, with Sep1 separators removed and parsed as a number,
                    // identifies the receiver.
                    long cu = FuncionesComunes.NNInt64(this.Cuenta.CUIT_.Replace(Textos.Sep1(), string.Empty));
                    int con = 3; // me fijo solo los pendientes
                    // Searches a window from 31 days before to 30 days after the server date; the
                    // results fill dtSaldos.
                    tex = c.WSREMCARNE_ConsultaRecibidos(cu, this.EN.FechaServer().AddDays(-31), this.EN.FechaServer().AddDays(30), 1, con, dtSaldos);

                    if (dtSaldos != null && dtSaldos.Rows.Count > 0)
                    {
                        dt = new DataTable();
                        dt.Columns.Add(Textos.RemColumna1(), Type.GetType(Textos.TipoColA()));
                        dt.Columns.Add(Textos.RemColumna2(), Type.GetType(Textos.TipoColB()));
                        dt.Columns.Add(Textos.RemColumna3(), Type.GetType(Textos.TipoColB()));
                        dt.Columns.Add(Textos.RemColumna4(), Type.GetType(Textos.TipoColC()));
                        dt.Columns.Add(Textos.RemColumna5(), Type.GetType(Textos.TipoColA()));
                        dt.Columns.Add(Textos.RemColumna6(), Type.GetType(Textos.TipoColD()));
                        dt.Columns.Add(Textos.RemColumna7(), Type.GetType(Textos.TipoColA()));
                        dt.Columns.Add(Textos.CampoFecha(), Type.GetType(Textos.TipoColE()));
                        dt.Columns.Add(Textos.RemColumna8(), Type.GetType(Textos.TipoColD()));
                        dt.Columns.Add(Textos.RemColumna9(), Type.GetType(Textos.TipoColD()));
                        dt.Columns.Add(Textos.RemColumna10(), Type.GetType(Textos.TipoColD()));
                        dt.Columns.Add(Textos.RemColumna11(), Type.GetType(Textos.TipoColF()));
                        dt.Columns.Add(Textos.RemColumna12(), Type.GetType(Textos.TipoColF()));
                        dt.Columns.Add(Textos.RemColumna13(), Type.GetType(Textos.TipoColG()));
                        dt.Columns.Add(Textos.RemColumna14(), Type.GetType(Textos.TipoColG()));
                        foreach (DataRow r in dtSaldos.Rows)
                        {
                            string com = Textos.RemTxtComprobante() + Funcion.NNString(r[Textos.RemPtoVta()]) + Textos.Sep1() + Funcion.NNString(r[Textos.ColNumeroGen()]) + Textos.RemTxtFecha() + Funcion.NNDate(r[Textos.RemFecha()]).ToShortDateString() + Textos.RemTxtTipo() + Funcion.NNString(r[Textos.RemTipo()]) + Textos.RemTxtCodigo() + Funcion.NNString(r[Textos.RemCodigo()]);
                            // A remito is preselected when its point of sale and number match this
                            // document, or when its nonzero code equals Cab.NRODES_.
                            bool mostrar = (Funcion.NNInt16(r[Textos.RemPtoVta()]) == this.PtoVta && Funcion.NNInt32(r[Textos.ColNumeroGen()]) == this.Numero)
                                || (this.Cab.NRODES_ == Funcion.NNInt64(r[Textos.RemCodigo()]).ToString() && Funcion.NNInt64(r[Textos.RemCodigo()]) != 0);

                            tex = c.WSREMCARNE_ConsultaCompro(Funcion.NNInt16(r[Textos.RemPtoVta()]), Funcion.NNInt32(r[Textos.ColNumeroGen()]), Funcion.NNInt16(r[Textos.RemTipo()]), cu, dtDetalle, Funcion.NNInt64(r[Textos.RemCuitEmisor()]), Funcion.NNInt64(r[Textos.RemCuitReceptor()]));
                            if (dtDetalle != null && dtDetalle.Rows.Count > 0)
                            {
                                // Kilos and pieces of all its lines are summed into the shared
                                // description; for example, lines of 100 and 150 kg show 250.
                                decimal kil = 0, dis = 0;
                                foreach (DataRow r2 in dtDetalle.Rows)
                                {
                                    kil += Funcion.NNDecimal(r2[Textos.ColCantUni()]);
                                    dis += Funcion.NNDecimal(r2[Textos.RemPiezas()]);
                                }
                                com += Textos.RemTxtKilos() + kil.ToString(Textos.FmtKilos()) + Textos.RemTxtPiezas() + dis.ToString(Textos.FmtKilos());

                                // Each line row repeats the remito's header data and description,
                                // and EnTramite starts false.
                                foreach (DataRow r2 in dtDetalle.Rows)
                                {
                                    DataRow nr = dt.NewRow();
                                    nr[Textos.RemDescripcion()] = com;
                                    nr[Textos.RemCuitEmisor()] = r[Textos.RemCuitEmisor()];
                                    nr[Textos.RemTipo()] = r[Textos.RemTipo()];
                                    nr[Textos.RemPtoVta()] = r[Textos.RemPtoVta()];
                                    nr[Textos.ColNumeroGen()] = r[Textos.ColNumeroGen()];
                                    nr[Textos.RemCodigo()] = r[Textos.RemCodigo()];
                                    nr[Textos.RemDato1()] = r[Textos.RemDato1()];
                                    nr[Textos.RemDato2()] = r[Textos.RemDato2()];
                                    nr[Textos.RemFecha()] = r[Textos.RemFecha()];
                                    nr[Textos.ColProducto()] = r2[Textos.ColProducto()];
                                    nr[Textos.ColDescripcion()] = r2[Textos.ColDescripcion()];
                                    nr[Textos.ColCantUni()] = r2[Textos.ColCantUni()];
                                    nr[Textos.RemPiezas()] = r2[Textos.RemPiezas()];
                                    nr[Textos.RemSeleccionado()] = mostrar;
                                    nr[Textos.RemEnTramite()] = false;
                                    dt.Rows.Add(nr);
                                }
                            }
                        }

                        return dt;
                    }
                }
                catch (Exception)
                {
                    return null;
                }
            }
            else return null;

            return null;
        }

        public bool ModificarNoAplicado(List<DataRow> lsDetEliminados)
        {
            string strErr = string.Empty;
            return this.ModificarNoAplicado(lsDetEliminados, ref strErr);
        }

        /// <summary>
        /// Rewrites an already saved document in place, in one transaction. The header is
        /// multiplied by TASA_ and updated, removed lines are deleted by internal number, lines
        /// with internal number 0 are inserted and the rest updated. Vendor, transport, address,
        /// work and audit entries follow. It returns false with strErr on any failure.
        /// </summary>
        public bool ModificarNoAplicado(List<DataRow> lsDetEliminados, ref string strErr)
        {
            try
            {
                this.EN.DB.InicioTransaccion();

                this.AplicoTasa();
                if (!this.Cab.Modificar(string.Empty, ref strErr)) throw new Exception(Textos.MsgErrModificar() + strErr);

                DETMOVNOCONART d = null;
                if (lsDetEliminados != null)
                {
                    foreach (DataRow row in lsDetEliminados)
                    {
                        d = new DETMOVNOCONART(this.EN) { NUMINT_ = Funcion.NNInt32(row[Textos.ColNumint()]) };

                        if (!d.Eliminar(string.Empty, false, ref strErr)) throw new Exception("Error al eliminar: " + strErr);
                    }
                }

                if (FuncionesComunes.ValidarDataTable(this.DtDet())) // si los rengl eran del orig lo elimina y lo agrega para no tener q diferenciarlos nunca son + de 10-20 lineas
                {
                    int neworden = 0;
                    // With ordering shown, rows without an order get consecutive numbers after the
                    // last ordered row the filter returns; ordered rows ending at 4 make the new
                    // rows 5 and 6. The table is then replaced by a sorted copy.
                    if (this.MostrarOrden)
                    {
                        foreach (DataRow rconor in this.DtDet().Select(Textos.FiltroConOrden()))
                        {
                            neworden = Funcion.NNInt32(rconor[Textos.ColOrden()]) + 1; // devuelvo el maximo de las ordenes de los recien agregados
                        }
                        foreach (DataRow rsinor in this.DtDet().Select(Textos.FiltroSinOrden()))
                        {
                            rsinor[Textos.ColOrden()] = neworden;
                            neworden++;
                        }

                        this.DtDet().DefaultView.Sort = Textos.ColOrden(); // me aseguro de que se ordene por lo agregado
                        this.dtDet_ = this.DtDet().DefaultView.ToTable();
                    }
                    foreach (DataRow row in this.DtDet().Rows)
                    {
                        d = new DETMOVNOCONART(this.EN);
                        d.SetProperty(row);
                        decimal vaad = Funcion.NNDecimal(row[Textos.ColValAdi()]);

                        this.StockHelper.Art.CODIGO_ = Funcion.NNString(row[Textos.ColCodArtOrig()]);
                        if (!string.IsNullOrEmpty(this.ValoresAdicionalesTitulo) && vaad != 0)
                        {
                            d.PREUNI_ -= vaad; // obtener el valvta sin los adic
                        }
                        // Line prices are multiplied by TASA_, as the header was.
                        if (Funcion.NNInt32(row[Textos.ColNumint()]) == 0)
                        {
                            d.NUMERO_ = this.Cab.NUMINT_;
                            d.PREUNI_ = Math.Round(d.PREUNI_ * this.Cab.TASA_, 4);
                            if (this.CentroDeCostoGral != 0 && this.CenCosGral) d.CENCOS_ = this.CentroDeCostoGral;
                            if (!d.Agregar(false, ref strErr)) throw new Exception(Textos.MsgErrAgregarDetalle() + strErr);
                        }
                        else
                        {
                            // Validar must find the stored line; SetProperty runs again afterwards
                            // so the row's values are the ones written.
                            if (!d.Validar()) throw new Exception("Error al validar LÍNEA AGREGADA " + d.CODART_);
                            d.SetProperty(row);
                            d.PREUNI_ = Math.Round(d.PREUNI_ * this.Cab.TASA_, 4);
                            if (this.CentroDeCostoGral != 0 && this.CenCosGral) d.CENCOS_ = this.CentroDeCostoGral;
                            if (!d.Modificar(string.Empty, ref strErr)) throw new Exception("Error al modificar detalle LÍNEA AGREGADA: " + strErr);
                        }


                        // When the parameter record enables it, each discount listed in the
                        // DtosLinea column is written through ModificarAgregar.
                        if (this.EN.PH.Setear(Textos.ClaveDtosXNocon()) && this.EN.PH.BOOLE1_)
                        {
                            string pagoATer = Funcion.NNString(row[Textos.ColDtosLinea()]);
                            if (!string.IsNullOrEmpty(pagoATer))
                            {
                                DTOS_X_NOCON dx = new DTOS_X_NOCON(this.EN);
                                foreach (string strDes in pagoATer.Split(Textos.Sep2().ToCharArray()))
                                {
                                    dx.DESCUE_ = Funcion.NNInt32(strDes);
                                    dx.NOCONT_ = d.NUMINT_;
                                    dx.ModificarAgregar(); // agrega o modifica
                                }
                            }
                        }
                    }
                }

                // The vendor record is updated on every modification.
                if (!this.Ven.Modificar(string.Empty, ref strErr)) throw new Exception(Textos.MsgErrModificarVendedor() + strErr);
                if (this.ConTransportes && !this.MovTran.Modificar(string.Empty, ref strErr)) throw new Exception("Error al modificar datos de tte: " + strErr);
                this.GrabarDomicilioCuenta(ref strErr);
                this.GrabarObra(ref strErr);

                string SQL2 = Textos.TxtModificado() + this.Cab.NUMINT_.ToString() + ", " + this.Cab.COMPRO_ + ", " + this.Com.LABEL_ + ", " + this.NroComMostrar + Textos.Sep6() + this.Cuenta.NOMBRE_ + ", "
                             + this.Cab.OBSERV_ + " $:" + this.Cab.TOTAL_.ToString();
                this.EN.GraboTran(this.Com.TABLA_, Textos.TxtOperacionModifico(), this.Cab.DEPORI_, this.Cab.NUMINT_, this.Com.CODIGO_, 2, SQL2, this.PtoVta, this.Cuenta.ZONA_);
                this.EN.GrabarLog(this.UseCase, SQL2, this.Cab.NUMINT_, string.Empty);

                this.EN.DB.FinTransaccion();
                return true;
            }
            catch (Exception ex)
            {
                this.EN.DB.RollbackTransaccion();
                strErr = ex.Message;
                return false;
            }
        }
        public bool ModificarAplicado(ref string strErr) { LOGS Log = null; return this.ModificarAplicado(ref strErr, Log); }
        public bool ModificarAplicado()
        {
            string strErr = string.Empty;
            LOGS Log = null;
            return this.ModificarAplicado(ref strErr, Log);
        }

        /// <summary>
        /// Updates only header, vendor, transport, address and work; detail lines are untouched and
        /// no rate conversion is applied. An optional LOGS entry is written inside the same
        /// transaction.
        /// </summary>
        public bool ModificarAplicado(ref string strErr, LOGS Log)
        {
            try
            {
                this.EN.DB.InicioTransaccion();

                if (!this.Cab.Modificar(string.Empty, ref strErr)) throw new Exception(Textos.MsgErrModificar() + strErr);
                if (!this.Ven.Modificar(string.Empty, ref strErr)) throw new Exception(Textos.MsgErrModificarVendedor() + strErr);
                if (this.ConTransportes && !this.MovTran.Modificar(string.Empty, ref strErr)) throw new Exception("Error al modificar datos de tte: " + strErr);
                this.GrabarDomicilioCuenta(ref strErr);
                this.GrabarObra(ref strErr);

                if (Log != null) this.EN.GrabarLog(Log.CASOUS_, Log.OBSERV_, Log.PKNUME_, Log.PKTEXT_);

                this.EN.DB.FinTransaccion();
                return true;
            }
            catch (Exception ex)
            {
                this.EN.DB.RollbackTransaccion();
                strErr = ex.Message;
                return false;
            }
        }

        /// <summary>
        /// Deletes a saved movement, or with SoloAnular only annuls it. Detail, discount and (with
        /// ConSeriales) serial rows are removed in both modes; a full delete also drops address,
        /// work and header, while an annulment keeps the header and stamps FECANU_. It starts its
        /// own transaction only when none is active. Failures roll back only what it started and
        /// are rethrown.
        /// </summary>
        public bool Eliminar(int NInt, DateTime FecAnu = default(DateTime), bool SoloAnular = false, bool ConSeriales = false)
        {
            bool iniciaTran = !this.EN.DB.HayTransaccionActiva();
            try
            {
                if (iniciaTran) this.EN.DB.InicioTransaccion();

                // A separate instance loads the movement so this instance's state is not
                // overwritten. An empty code after loading means the movement was not found.
                BEComproNoCon compro = new BEComproNoCon(this.EN);
                compro.SetearDatos(NInt, string.Empty, false);
                if (string.IsNullOrEmpty(compro.Codigo)) throw new Exception(Textos.MsgComprobanteNoEncontrado() + NInt.ToString());

                // The movement id is added once before the deletes that follow.
                this.EN.DB.AddParameter<int>(Textos.Param1(), NInt);
                string SQL = Textos.SqlEliminarDetalle();
                if (!this.EN.DB.Execute(SQL)) throw new Exception(Textos.MsgErrEliminarDetalle());

                SQL = Textos.SqlEliminarDescuentos();
                if (!this.EN.DB.Execute(SQL)) throw new Exception(Textos.MsgErrEliminarDescuentos());

                if (ConSeriales)
                {
                    SQL = Textos.SqlEliminarSeriales();
                    if (!this.EN.DB.Execute(SQL)) throw new Exception(Textos.MsgErrEliminarSeriales());
                }

                string strErr = string.Empty;
                if (!SoloAnular)
                {
                    this.EliminarDomicilioCuenta(NInt, ref strErr);
                    this.EliminarObra(NInt, ref strErr);
                    if (!compro.Cab.Eliminar(string.Empty, false, ref strErr)) throw new Exception(Textos.MsgErrEliminarCabecera() + strErr);
                }
                else
                {
                    compro.Cab.Validar();
                    compro.Cab.FECANU_ = FecAnu;
                    if (!compro.Cab.Modificar()) throw new Exception(Textos.MsgErrAnular());
                }

                string SQL2 = compro.Cab.COMPRO_ + ", " + compro.Com.LABEL_ + ", " + compro.NroComMostrar + Textos.Sep6() + compro.Cuenta.NOMBRE_ + ", "
                             + compro.Cab.OBSERV_ + " $:" + compro.Cab.TOTAL_.ToString();
                string operacion = Textos.TxtOperacionElimino();
                // Annulments are logged under the current use case and deletions under the fixed
                // delete use case; both write a transaction audit with the matching operation.
                if (SoloAnular)
                {
                    operacion = Textos.TxtOperacionAnulo();
                    this.EN.GrabarLog(this.UseCase, SQL2, compro.Cab.NUMINT_, string.Empty);
                }
                else
                {
                    this.EN.GrabarLog(Textos.TxtCasoUsoEliminar(), SQL2, compro.Cab.NUMINT_, string.Empty);
                }
                this.EN.GraboTran(compro.Com.TABLA_, operacion, compro.Cab.DEPORI_, compro.Cab.NUMINT_, compro.Com.CODIGO_, 2, SQL2, compro.PtoVta, compro.Cuenta.ZONA_);

                if (iniciaTran) this.EN.DB.FinTransaccion();
                return true;
            }
            catch (Exception ex)
            {
                if (iniciaTran) this.EN.DB.RollbackTransaccion();
                throw ex;
            }
        }

        /// <summary>
        /// Same query and parameters as Saldo, but always executed and without touching the cache.
        /// </summary>
        public decimal GetSaldo(DateTime fecha = default(DateTime), int nPre = -2)
        {
            string SQL = Textos.SqlSaldo() + (fecha != default(DateTime) ? Textos.SqlSaldoFecha() : string.Empty) + (nPre != -2 ? Textos.SqlSaldoPre() : string.Empty);

            this.EN.DB.AddParameter<int>(Textos.Param1(), this.Cab.CTACTE_);
            if (fecha != default(DateTime)) this.EN.DB.AddParameter<DateTime>(Textos.Param2(), fecha);
            if (nPre != -2) this.EN.DB.AddParameter<int>(Textos.Param3(), nPre);
            return this.EN.DB.GetDecimal(SQL);
        }

        /// <summary>
        /// Combines regime name, CUIT and account observation in one text.
        /// </summary>
        public string GetRIVA()
        {
            this.RegIVA.NUMERO_ = this.Cuenta.REGIVA_;
            this.RegIVA.Validar();
            return this.RegIVA.NOMBRE_ + Textos.TxtCuitPrefijo() + this.Cuenta.CUIT_ + ", " + this.Cuenta.OBSERV_;
        }

        /// <summary>
        /// True when the account regime is 1 or the regime record has DISIVA_ set. Every call
        /// revalidates the regime record, and CalcSubTot, AddArt and SetArticulo call it for each
        /// row.
        /// </summary>
        public bool GetDiscrIVA()
        {
            this.RegIVA.NUMERO_ = this.Cuenta.REGIVA_;
            this.RegIVA.Validar();
            return this.Cuenta.REGIVA_ == 1 || this.RegIVA.DISIVA_;
        }

        /// <summary>
        /// A letter configured on the comprobante wins. Otherwise sales and payment retentions
        /// derive it with the company as emitter and the account as receiver, purchases and
        /// collection retentions swap the roles, and anything else gets the default letter.
        /// </summary>
        public string GetLetra()
        {
            if (string.IsNullOrEmpty(this.Com.LETRA_.Trim()))
            {
                if (this.EsVentas || this.EsRetPago) return this.GetLetraEmisora(this.EN.Empresa.REGIVA_, this.Cuenta.REGIVA_);
                else if (this.EsCompras || this.EsRetCobro) return this.GetLetraEmisora(this.Cuenta.REGIVA_, this.EN.Empresa.REGIVA_);
                else return Textos.LetraPorDefecto();
            }

            return this.Com.LETRA_.Trim();
        }

        /// <summary>
        /// Cost centre read for the header's internal number.
        /// </summary>
        public short GetCenCos()
        {
            string SQL = Textos.SqlCenCos();
            this.EN.DB.AddParameter<int>(Textos.Param1(), this.Cab.NUMINT_);
            return Funcion.NNInt16(this.EN.GetNumber(SQL));
        }

        /// <summary>
        /// Lists available for a category, the account's when idCat is 0. The SoloSubePrecio mode
        /// orders by the text configured under the list-order key; the other mode has no order
        /// clause. Budget filtering appends 1 or 0 according to EsPresupuesto.
        /// </summary>
        public DataTable GetListas(short idCat = 0)
        {
            if (idCat == 0) idCat = this.Cuenta.CATEGO_;
            string orden = string.Empty;
            if (this.EN.PH.Setear(Textos.ClaveOrdenListas())) orden = this.EN.PH.TEXTO1_;

            DataTable dt = new DataTable();
            if (this.SoloSubePrecio)
            {
                this.LisPre.Consultar(dt, Textos.SqlListasSubePrecio1() + idCat.ToString() + Textos.SqlListasSubePrecio2() + idCat.ToString() + Textos.SqlListasSubePrecio3()
                    + (this.SoloListasXTipoPresupuesto ? Textos.SqlListasPresupuesto() + (this.EsPresupuesto ? 1 : 0).ToString() : string.Empty) + Textos.SqlListasOrden() + orden);
            }
            else
            {
                this.LisPre.Consultar(dt, Textos.SqlListasCategoria() + idCat.ToString() + Textos.SqlListasCategoriaFin()
                    + (this.SoloListasXTipoPresupuesto ? Textos.SqlListasPresupuesto() + (this.EsPresupuesto ? 1 : 0).ToString() : string.Empty));
            }

            return dt;
        }

        /// <summary>
        /// Builds a search helper over price lists with the same category and budget filters as
        /// GetListas, ordering only in the SoloSubePrecio mode.
        /// </summary>
        public BuscadorHelper GetBusHelperListas(short idCat = 0)
        {
            BuscadorHelper bus = new BuscadorHelper(this.EN) { CampoPK = Textos.ColNumeroGen(), SQLSelect = Textos.SqlListasSelect() };
            if (idCat == 0) idCat = this.Cuenta.CATEGO_;
            string orden = string.Empty;
            if (this.EN.PH.Setear(Textos.ClaveOrdenListas())) orden = this.EN.PH.TEXTO1_;

            if (this.SoloSubePrecio)
            {
                bus.SQLWhereFijo = Textos.SqlListasSubePrecio1() + idCat.ToString() + Textos.SqlListasSubePrecio2() + idCat.ToString() + Textos.SqlListasSubePrecio3();
                bus.SQLOrden = Textos.SqlListasOrdenBus() + orden;
            }
            else
            {
                bus.SQLWhereFijo = Textos.SqlListasCategoria() + idCat.ToString() + Textos.SqlListasCategoriaFinBus();
            }
            if (this.SoloListasXTipoPresupuesto) bus.SQLWhereFijo = bus.SQLWhereFijo + Textos.SqlListasPresupuesto() + (this.EsPresupuesto ? 1 : 0).ToString();

            // The search grid shows the number (width 30) and the description (width 70), and
            // returns the description as the displayed value.
            bus.Campos_ = new List<DataColumn>() { new DataColumn(Textos.ColNumeroGen(), Type.GetType(Textos.TipoColC())) };
            bus.Campos_[0].ExtendedProperties.Add(Textos.PropAncho(), 30);
            bus.Campos_[0].Caption = Textos.TituloNumero();
            bus.Campos_.Add(new DataColumn(Textos.ColDescripcion(), Type.GetType(Textos.TipoColD())));
            bus.Campos_[1].ExtendedProperties.Add(Textos.PropAncho(), 70);
            bus.Campos_[1].ExtendedProperties.Add(Textos.PropExtra(), Textos.ValorPropExtra());
            bus.Campos_[1].Caption = Textos.TituloDescripcion();
            bus.Ancho_ = 500L;
            bus.CampoAMostrar = Textos.ColDescripcion();
            bus.MuestraPK_ = true;
            return bus;
        }

        /// <summary>
        /// Fetches rules through a separate Entorno from Entorno.GetInstance(false), disposed after
        /// use, passing this document's account, code, state, stock, deposit and filter settings.
        /// </summary>
        public DataTable GetReglas(bool Refrescar = false, int IDComproRegla = 0)
        {
            if (this.dtReglas_ == null | Refrescar)
            {
                Entorno en = Entorno.GetInstance(false);
                Sistema sis = new Sistema(en);
                this.dtReglas_ = sis.GetReglas(this.Cuenta.NUMINT_, this.Codigo, this.EstadoPermitido, this.MuestraStkEnReglas, Funcion.NNInt16(this.DepositoXDef), IDComproRegla,
                    this.SoloPreparadosPorRegla, this.Com.DESCPR_, this.PasaSoloHijos, this.TraerSoloNoVencidosPorRegla);
                en.Dispose();
            }

            return this.dtReglas_;
        }

        /// <summary>
        /// Price for the article StockHelper.Art currently holds and supplier prov.
        /// </summary>
        public decimal GetPrecioProveedor(int prov)
        {
            this.EN.DB.AddParameter<string>(Textos.Param1(), this.StockHelper.Art.CODIGO_);
            this.EN.DB.AddParameter<int>(Textos.Param2(), prov);
            return this.EN.DB.GetDecimal(Textos.SqlPrecioProveedor());
        }

        /// <summary>
        /// Fills a row from its article: descriptive and unit data, VAT, location, serial, price
        /// list, composition, offers, price, cost and internal tax, using the header currency and
        /// date. It returns true on every path, and an unknown article leaves the row unchanged.
        /// Purchases price from replacement cost; everything else prices from a list through
        /// StockHelper.GetPrecio.
        /// </summary>
        public bool SetArticulo(DataRow row, bool planchaDescri = false, bool SoloPrecios = false)
        {
            string colCodigo = Textos.ColCodArt();
            this.StockHelper.Art.CODIGO_ = Funcion.NNString(row[colCodigo]);
            if (this.StockHelper.Art.Validar())
            {
                if (planchaDescri) row[Textos.ColDescri()] = this.StockHelper.Art.DESCRI_;

                if (this.MuestraColumnaEnUnidad > 0)
                {
                    // Units per presentation default to 1 when the article has 0.
                    row[Textos.ColAUniPre()] = this.StockHelper.Art.CANTID_ == 0 ? 1 : this.StockHelper.Art.CANTID_;
                    row[Textos.ColUnidad()] = this.StockHelper.Art.UNIDAD_;
                    // When the article's unit differs from the displayed one, Bultos and Kilos
                    // become units per presentation times quantity; 12 per box and 3 boxes give
                    // 36, with Cajas 3.
                    if (Funcion.NNDecimal(row[Textos.ColCantid()]) != 0 && this.MuestraColumnaEnUnidad != this.StockHelper.Art.UNIDAD_)
                    {
                        row[Textos.ColBultos()] = Funcion.NNDecimal(row[Textos.ColAUniPre()]) * Funcion.NNDecimal(row[Textos.ColCantid()]);
                        row[Textos.ColKilos()] = row[Textos.ColBultos()];
                        row[Textos.ColCajas()] = Funcion.NNDecimal(row[Textos.ColCantid()]);
                    }
                }
                else if (this.AceptaCantidadDePresentacion)
                {
                    row[Textos.ColAUniPre()] = this.StockHelper.Art.CANTID_ == 0 ? 1 : this.StockHelper.Art.CANTID_;
                    row[Textos.ColPresen()] = this.StockHelper.Art.PRESEN_;
                }

                // Budgets carry no VAT.
                if (this.EsPresupuesto) row[Textos.ColIva()] = 0;
                else row[Textos.ColIva()] = this.StockHelper.Art.IVA_;

                row[Textos.ColImpInt()] = this.StockHelper.Art.IMPINT_;
                // With ConCantid1, an empty quantity becomes 1, or one presentation (its unit
                // count) when presentation quantities are accepted.
                if (this.ConCantid1 && Funcion.NNDecimal(row[Textos.ColCantid()]) == 0)
                {
                    if (this.AceptaCantidadDePresentacion)
                    {
                        row[Textos.ColBultos()] = 1;
                        row[Textos.ColCantid()] = row[Textos.ColAUniPre()];
                    }
                    else row[Textos.ColCantid()] = 1;
                }
                row[Textos.ColMueStk()] = this.StockHelper.Art.MUESTK_;
                row[Textos.ColPeso()] = this.StockHelper.Art.PESO_;

                // Location is set unless SoloPrecios is requested for a row that already has one.
                if (!SoloPrecios || Funcion.NNInt32(row[Textos.ColUbicacion()]) == 0)
                {
                    if (this.VerUbicacionXLinea)
                    {
                        // The deposit for the default position is the header deposit, else the
                        // default deposit, else the user's.
                        short deposito = this.Cab.DEPOSI_ != 0 ? this.Cab.DEPOSI_ : Funcion.NNInt16(this.DepositoXDef);
                        deposito = deposito == 0 ? this.EN.Usuario.DEPOSI_ : deposito;
                        row[Textos.ColUbicacion()] = this.StockHelper.ObtenerPosicionXDefecto(this.StockHelper.Art.CODIGO_, this.EsVentas, deposito);
                        UBICACIONES_ART ubi = new UBICACIONES_ART(this.EN) { NUMERO_ = Funcion.NNInt32(row[Textos.ColUbicacion()]) };
                        if (ubi.Validar()) row[Textos.ColUbicacionNombre()] = ubi.NOMBRE_;
                    }
                    else row[Textos.ColUbicacion()] = this.StockHelper.Art.UBICAC_;
                }

                row[Textos.ColConSerie()] = this.StockHelper.Art.CONSER_;
                if (this.ConNrosSerie && this.StockHelper.Art.CONSER_) row[Textos.ColNroSerie()] = this.StockHelper.Serial.NUMINT_;

                // The rate from article currency to header currency at the header date multiplies
                // every cost and price below.
                decimal tasa = this.TesoreriaHelper.ObtenerTasa(this.StockHelper.Art.MONEDA_, this.Cab.MONEDA_, this.Cab.FECHA_);
                // The list is 1 unless lists are shown or a work is required, in which case it is
                // the header list. With per-line lists, the row's own list wins when it appears in
                // GetListas(); otherwise the row shows the header list's description.
                short lista = 1;
                if (this.MuestraListas || this.PideObra)
                {
                    lista = Funcion.NNInt16(this.LisPre.NUMERO_);
                    if (this.ListasXLinea && !this.PideObra)
                    {
                        if (this.GetListas().Select(Textos.FiltroNumero() + Funcion.NNInt16(row[Textos.ColLista()]).ToString()).Length != 0) lista = Funcion.NNInt16(row[Textos.ColLista()]);
                        else row[Textos.ColListaDescri()] = this.LisPre.DESCRI_;
                    }
                }

                row[Textos.ColEsComp()] = this.StockHelper.Art.ESCOMP_;
                // Composite articles get their component table loaded before pricing.
                if (this.SolapaHijos && this.StockHelper.Art.ESCOMP_) this.SetComposicion(row, lista, Funcion.NNDecimal(row[Textos.ColCantid()]));

                // An active offer for the server date may change the article description, which is
                // then copied to the row.
                if (this.StockHelper.SetOferta(this.EN.FechaServer(), this.EsCompras)) row[Textos.ColDescri()] = this.StockHelper.Art.DESCRI_;

                decimal precio = 0;
                if (this.EsCompras)
                {
                    if (this.SolapaHijos && this.StockHelper.Art.ESCOMP_)
                    {
                        // Own-cost types take the article's replacement cost. Summed-cost types
                        // add component cost times quantity and rebuild the weight from the
                        // components.
                        switch ((FuncionesComunes.ETipoComp)this.StockHelper.Art.TIPCOM_)
                        {
                            case FuncionesComunes.ETipoComp.VentaPropiaCostoPropio:
                            case FuncionesComunes.ETipoComp.VentaSumaCostoPropio:
                                precio = this.StockHelper.Art.COSREP_ * tasa;
                                break;
                            case FuncionesComunes.ETipoComp.VentaPropiaCostoSuma:
                            case FuncionesComunes.ETipoComp.VentaSumaCostoSuma:
                                row[Textos.ColPeso()] = 0;
                                foreach (DataRow comp in this.DsComposiciones.Tables[Textos.TxtTablaComp() + Funcion.NNInt16(row[Textos.ColNumPad()]).ToString()].Rows)
                                {
                                    precio += Funcion.NNDecimal(comp[Textos.ColCosRep()]) * Funcion.NNDecimal(comp[Textos.ColCantid()]);
                                    row[Textos.ColPeso()] = Funcion.NNDecimal(row[Textos.ColPeso()]) + Funcion.NNDecimal(comp[Textos.ColCompPeso()]) * Funcion.NNDecimal(comp[Textos.ColCantid()]);
                                }
                                break;
                        }
                    }
                    else precio = this.StockHelper.Art.COSREP_ * tasa;

                    row[Textos.ColCosto()] = precio;
                    row[Textos.ColPreuni()] = precio;
                    // The article's bonus fills the discount unless the bonus parameter's TEXTO1_
                    // equals Textos.ValorBonificacion().
                    if (!this.EN.PH.Setear(Textos.ClaveBonificacion()) || this.EN.PH.TEXTO1_ != Textos.ValorBonificacion())
                    {
                        row[Textos.ColDto()] = this.StockHelper.Art.BONIFI_;
                        row[Textos.ColStrDto()] = this.StockHelper.Art.BONIFI_;
                    }
                    // Non-discriminating accounts see VAT-included prices in both columns;
                    // otherwise PREUNI stays net and PREFIN includes VAT (100 at 21% gives 121).
                    if (!this.GetDiscrIVA())
                    {
                        row[Textos.ColPreuni()] = Math.Round(precio * (1 + this.StockHelper.Art.IVA_ / 100), 4);
                        row[Textos.ColPreFin()] = row[Textos.ColPreuni()];
                    }
                    else row[Textos.ColPreFin()] = Math.Round(precio * (1 + this.StockHelper.Art.IVA_ / 100), 4);

                    // The internal tax amount is the IMPINT_ percentage of cost; cost 200 at 5
                    // gives 10, which is added to the final price when nonzero.
                    row[Textos.ColImpIntImporte()] = Math.Round(Funcion.NNDecimal(row[Textos.ColCosto()]) / 100 * this.StockHelper.Art.IMPINT_, 4);
                    if (this.StockHelper.Art.IMPINT_ != 0)
                    {
                        row[Textos.ColPreFin()] = Funcion.NNDecimal(row[Textos.ColPreFin()]) + Funcion.NNDecimal(row[Textos.ColCosto()]) / 100 * this.StockHelper.Art.IMPINT_;
                    }
                }
                else
                {
                    decimal precio1 = 0, precio2 = 0;
                    // Own-sale types price the article itself from the list. Summed-sale types
                    // price each component, store its price and add price times quantity.
                    if (this.SolapaHijos && this.StockHelper.Art.ESCOMP_)
                    {
                        switch ((FuncionesComunes.ETipoComp)this.StockHelper.Art.TIPCOM_)
                        {
                            case FuncionesComunes.ETipoComp.VentaPropiaCostoPropio:
                            case FuncionesComunes.ETipoComp.VentaPropiaCostoSuma:
                                precio = this.StockHelper.GetPrecio(lista, tasa, ref precio1, ref precio2);
                                break;
                            case FuncionesComunes.ETipoComp.VentaSumaCostoPropio:
                            case FuncionesComunes.ETipoComp.VentaSumaCostoSuma:
                                row[Textos.ColPeso()] = 0;
                                foreach (DataRow comp in this.DsComposiciones.Tables[Textos.TxtTablaComp() + Funcion.NNInt16(row[Textos.ColNumPad()]).ToString()].Rows)
                                {
                                    decimal precioComp = this.StockHelper.GetPrecio(lista, tasa, ref precio1, ref precio2, Funcion.NNString(comp[Textos.ColCodigo()]), false);
                                    comp[Textos.ColCompPrecioVenta()] = precioComp;
                                    precio += precioComp * Funcion.NNDecimal(comp[Textos.ColCantid()]);
                                    row[Textos.ColPeso()] = Funcion.NNDecimal(row[Textos.ColPeso()]) + Funcion.NNDecimal(comp[Textos.ColCompPeso()]) * Funcion.NNDecimal(comp[Textos.ColCantid()]);
                                }
                                break;
                        }
                    }
                    else precio = this.StockHelper.GetPrecio(lista, tasa, ref precio1, ref precio2);

                    // Additional values may raise the price through
                    // StockHelper.AgregarValoresAdicionales.
                    if (!string.IsNullOrEmpty(this.ValoresAdicionalesTitulo))
                    {
                        this.StockHelper.AgregarValoresAdicionales(row, ref precio, this.StockHelper.Art.SUBRUB_, this.StockHelper.Art.MODELO_, this.StockHelper.Art.CODIGO_, lista,
                            this.StockHelper.Art.TIPPRO_, this.Cuenta.NUMINT_, this.Cuenta.CATEGO_, this.Cuenta.ZONA_, this.Cab.VENDED_);
                    }
                    row[Textos.ColPreuni()] = precio;
                    row[Textos.ColLista()] = lista;
                    row[Textos.ColPrecioAux1()] = precio1;
                    row[Textos.ColPrecioAux2()] = precio2;
                    // The account's sale discounts are applied to the row by SetDtoXVenta.
                    this.SetDtoXVenta(row, this.Cuenta.NUMINT_, false);
                    // When a listed discount type adds to prompt payment, the price is grossed up
                    // so both discounts together leave the line-discount net. Price 100 with a 10%
                    // line discount and 5% prompt discount becomes 90/(0.9*0.95) ≈ 105.26, and
                    // 105.26 less both discounts is again 90.
                    if (this.HayDtoQueSumaPagoATermino(row))
                    {
                        DataRow rowPago = this.GetRowPagoATermino();
                        if (rowPago != null)
                        {
                            decimal dtoPago = Funcion.NNDecimal(rowPago[Textos.ColRecarPorcen()]);
                            decimal dtoLinea = Funcion.NNDecimal(row[Textos.ColDtoLinea()]);
                            decimal neto = precio - precio / 100 * dtoLinea;
                            precio = neto / ((1 - dtoLinea / 100) * (1 - dtoPago / 100));
                            row[Textos.ColPreuni()] = precio;
                        }
                    }
                    if (!this.GetDiscrIVA())
                    {
                        row[Textos.ColPreuni()] = Math.Round(precio * (1 + this.StockHelper.Art.IVA_ / 100), 4);
                        row[Textos.ColPreFin()] = row[Textos.ColPreuni()];
                    }
                    else row[Textos.ColPreFin()] = Math.Round(precio * (1 + this.StockHelper.Art.IVA_ / 100), 4);

                    // Cost is replacement cost less the article bonus, converted; 100 with bonus
                    // 10 and rate 1 gives 90. Summed-cost composites replace it with component
                    // costs, each converted at its own currency rate.
                    row[Textos.ColCosto()] = (this.StockHelper.Art.COSREP_ - this.StockHelper.Art.COSREP_ / 100 * this.StockHelper.Art.BONIFI_) * tasa;
                    if (this.StockHelper.Art.ESCOMP_)
                    {
                        switch ((FuncionesComunes.ETipoComp)this.StockHelper.Art.TIPCOM_)
                        {
                            case FuncionesComunes.ETipoComp.VentaPropiaCostoSuma:
                            case FuncionesComunes.ETipoComp.VentaSumaCostoSuma:
                                DataTable dtComp = this.StockHelper.ConsultarComposicion(this.StockHelper.Art.CODIGO_, 0, string.Empty, decimal.One);
                                if (dtComp.Rows.Count > 0)
                                {
                                    decimal costo = 0;
                                    foreach (DataRow comp in dtComp.Rows)
                                    {
                                        decimal tasaComp = this.TesoreriaHelper.ObtenerTasa(Funcion.NNInt16(comp[Textos.ColMoneda()]), this.Cab.MONEDA_, this.Cab.FECHA_);
                                        costo += Funcion.NNDecimal(comp[Textos.ColCantid()]) * Funcion.NNDecimal(comp[Textos.ColCosto()]) * tasaComp;
                                    }
                                    row[Textos.ColCosto()] = costo;
                                }
                                break;
                        }
                    }
                    // The internal tax amount is computed from cost as in purchases, and that
                    // amount is added to the final price.
                    row[Textos.ColImpIntImporte()] = Math.Round(Funcion.NNDecimal(row[Textos.ColCosto()]) / 100 * this.StockHelper.Art.IMPINT_, 4);
                    if (this.StockHelper.Art.IMPINT_ != 0)
                    {
                        row[Textos.ColPreFin()] = Funcion.NNDecimal(row[Textos.ColPreFin()]) + Funcion.NNDecimal(row[Textos.ColImpIntImporte()]);
                    }
                    // Available stock in the default deposit is filled in when the stock button is
                    // on.
                    if (this.BotonStkDep)
                    {
                        row[Textos.ColStockDep()] = this.StockHelper.ConsultarStockDisponible(this.StockHelper.Art.CODIGO_, this.DepositoXDef, default(DateTime));
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// Splits the row's sale discount list by Sep2 and returns true at the first valid type
        /// with SUMCOB_ set.
        /// </summary>
        public bool HayDtoQueSumaPagoATermino(DataRow row)
        {
            string dtos = Funcion.NNString(row[Textos.ColDtosVenta()]);
            if (!string.IsNullOrEmpty(dtos))
            {
                TIPOS_DESCUENTOS tipo = new TIPOS_DESCUENTOS(this.EN);
                foreach (string strDes in dtos.Split(Textos.Sep2().ToCharArray()))
                {
                    tipo.NUMERO_ = Funcion.NNInt16(strDes);
                    if (tipo.Validar() && tipo.SUMCOB_) return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Applies the account's discounts to each row of a price table and writes the discounted
        /// price; a base of 200 with 15% gives 170.
        /// </summary>
        public void CargaDtos(DataTable dt)
        {
            foreach (DataRow row in dt.Rows)
            {
                this.SetDtoXVenta(row, this.Cuenta.NUMINT_, true);
                decimal dto = Funcion.NNDecimal(row[Textos.ColDto()]);
                decimal precio = Funcion.NNDecimal(row[Textos.ColPrecioBase()]);
                decimal neto = precio - precio / 100 * dto;
                row[Textos.ColPrecioConDto()] = neto;
            }
        }

        /// <summary>
        /// Currency 0 or 1 uses the local format; any other uses the currency symbol plus a suffix.
        /// </summary>
        public string ObtenerFormatoMoneda()
        {
            if (this.Mon.NUMERO_ == 1 || this.Mon.NUMERO_ == 0) return Textos.FmtMonedaLocal();

            return this.Mon.SIMBOL_.Trim() + Textos.FmtMonedaSufijo();
        }

        /// <summary>
        /// True when the code and stored number already exist. Purchases also filter by account and
        /// return false without one.
        /// </summary>
        public bool YaExiste()
        {
            if (string.IsNullOrEmpty(this.Codigo) || string.IsNullOrEmpty(this.NroComGraba)) return false;

            int nRes;
            this.EN.DB.AddParameter<string>(Textos.Param1(), this.Codigo);
            this.EN.DB.AddParameter<string>(Textos.Param2(), this.NroComGraba);
            if (this.EsCompras)
            {
                if (this.Cab.CTACTE_ == 0) return false;
                this.EN.DB.AddParameter<int>(Textos.Param3(), this.Cab.CTACTE_);
                nRes = this.EN.GetNumber(Textos.SqlNroComCompras());
            }
            else nRes = this.EN.GetNumber(Textos.SqlNroComVentas());

            return nRes != 0;
        }

        public bool Validar()
        {
            string strErr = string.Empty;
            return this.Validar(ref strErr);
        }

        /// <summary>
        /// Checks and normalises the document before saving. It is not read-only: it fills header
        /// defaults, may reload the cart, removes rows without a code, fills row defaults and
        /// recalculates totals through CalcTot. It returns false with a message in strErr at the
        /// first failed rule; exceptions also become false with their message.
        /// </summary>
        public bool Validar(ref string strErr)
        {
            try
            {
                strErr = string.Empty;
                if (string.IsNullOrEmpty(this.UseCase)) this.UseCase = Textos.TxtCasoUso() + this.Codigo;

                // NUMINT_ is cleared because the document is saved as a new header.
                this.Cab.NUMINT_ = 0;
                if (this.Cab.UNINEG_ == 0) this.Cab.UNINEG_ = this.EN.Usuario.UNINEG_;
                if (this.Cab.COMPRO_ == string.Empty)
                {
                    strErr = Textos.MsgSinComprobante();
                    return false;
                }
                // A number that is not 13 characters long is replaced by the next number.
                if (this.NroComGraba.Length != 13) this.GetProximoNro(0, 0, false);

                this.Cuenta.NUMINT_ = this.Cab.CTACTE_;
                if (!this.Cuenta.Validar())
                {
                    strErr = Textos.MsgCuentaInvalida();
                    return false;
                }

                // Work check: having no work fails unless that is allowed. A chosen work must
                // exist for the header account, and its price list and factor become the header's.
                if (this.PideObra)
                {
                    if (this.MovObra.NUMOBR_ <= 0)
                    {
                        if (!this.PermiteGrabarSinObra)
                        {
                            strErr = Textos.MsgSinObra();
                            return false;
                        }
                    }
                    else
                    {
                        OBRAS obra = new OBRAS(this.EN) { NUMINT_ = this.MovObra.NUMOBR_ };
                        if (!obra.Validar() || obra.CUENTA_ != this.Cab.CTACTE_)
                        {
                            strErr = Textos.MsgObraInvalida();
                            return false;
                        }
                        this.LisPre.NUMERO_ = obra.LISPRE_;
                        if (!this.LisPre.Validar())
                        {
                            strErr = Textos.MsgListaObraInvalida();
                            return false;
                        }
                        this.Cab.LISPRE_ = this.LisPre.NUMERO_;
                        this.Cab.FACTOR_ = this.LisPre.FACTOR_;
                    }
                }

                // Defaults: payment 2; due date equal to the document date; currency, rate, list,
                // vendor and state 1; responsible user and deposits taken from the user.
                if (this.Cab.FORPAG_ == 0) this.Cab.FORPAG_ = 2;
                if (this.Cab.FECVEN_ == default(DateTime)) this.Cab.FECVEN_ = this.Cab.FECHA_;
                if (this.Cab.MONEDA_ == 0) this.Cab.MONEDA_ = 1;
                if (this.Cab.TASA_ == 0) this.Cab.TASA_ = 1;
                if (this.Cab.LISPRE_ == 0) this.Cab.LISPRE_ = 1;
                if (this.LisPre.NUMERO_ == 0) this.LisPre.NUMERO_ = 1;
                if (this.Cab.RESPON_ == 0) this.Cab.RESPON_ = this.EN.Usuario.NUMERO_;
                if (this.Cab.VENDED_ == 0) this.Cab.VENDED_ = 1;
                if (this.Cab.ESTADO_ == 0) this.Cab.ESTADO_ = 1;
                if (this.Cab.DEPOSI_ == 0) this.Cab.DEPOSI_ = this.EN.Usuario.DEPOSI_;
                if (this.Cab.DEPORI_ == 0) this.Cab.DEPORI_ = this.EN.Usuario.DEPOSI_;

                // Allowed-articles rule: when the parameter's TEXTO1_ contains this comprobante
                // code and MEMO1_ holds a query, every detail code must appear in that query's
                // product column. TEXTO2_, when set, replaces the default message.
                if (this.EN.PH.Setear(Textos.ClaveArticulosPermitidos()))
                {
                    if (this.EN.PH.TEXTO1_ != string.Empty && this.EN.PH.TEXTO1_.Contains(this.Cab.COMPRO_) && this.EN.PH.MEMO1_ != string.Empty)
                    {
                        DataTable dtPermitidos = this.EN.Query(this.EN.PH.MEMO1_);
                        DataTable dtDetalle = this.DtDet();
                        if (dtPermitidos != null)
                        {
                            foreach (DataRow rowDet in dtDetalle.Rows)
                            {
                                string valorComparar = rowDet[Textos.ColCodigo()].ToString();
                                bool existe = dtPermitidos.AsEnumerable().Any(r => Funcion.NNString(r[Textos.ColProducto()]) == valorComparar);
                                if (!existe)
                                {
                                    if (this.EN.PH.TEXTO2_ != string.Empty) strErr = this.EN.PH.TEXTO2_;
                                    else strErr = Textos.MsgArticuloNoPermitido() + valorComparar + Textos.MsgArticuloNoPermitidoFin();
                                    return false;
                                }
                            }
                        }
                    }
                }

                if (this.BloqueaFechaMayor && this.Cab.FECHA_ > this.EN.FechaServer())
                {
                    strErr = Textos.MsgFechaMayor();
                    return false;
                }
                if (this.BloqueaFechaMenor && this.Cab.FECHA_ < this.EN.FechaServer())
                {
                    strErr = Textos.MsgFechaMenor();
                    return false;
                }

                // Cart-driven documents reload the detail from the cart before lines are checked.
                if (this.ActualizaCarrito) this.CargoCarritoDelCliente();

                // The loop runs backward because rows with a blank code are removed.
                for (int x = this.DtDet().Rows.Count - 1; x >= 0; x--)
                {
                    DataRow r = this.DtDet().Rows[x];
                    if (r.RowState == DataRowState.Deleted) continue;

                    if (string.IsNullOrEmpty(Funcion.NNString(r[Textos.ColCodigo()]).Trim()))
                    {
                        this.DtDet().Rows.Remove(r);
                        continue;
                    }

                    this.StockHelper.Art.CODIGO_ = Funcion.NNString(r[Textos.ColCodigo()]);
                    if (!this.StockHelper.Art.YaExiste())
                    {
                        strErr = Textos.MsgArticuloInexistente() + this.StockHelper.Art.CODIGO_;
                        return false;
                    }
                    if (Funcion.NNString(r[Textos.ColDescripcion()]) == string.Empty)
                    {
                        this.StockHelper.Art.Validar();
                        r[Textos.ColDescripcion()] = this.StockHelper.Art.DESCRI_;
                    }
                    // A missing list records the header list in the original-list column and sets
                    // the line list to 1.
                    if (Funcion.NNInt16(r[Textos.ColLista()]) == 0) r[Textos.ColListaOrig()] = this.Cab.LISPRE_;
                    if (Funcion.NNInt16(r[Textos.ColLista()]) == 0) r[Textos.ColLista()] = 1;
                    if (Funcion.NNInt16(r[Textos.ColTipoUni()]) == 0) r[Textos.ColTipoUni()] = 1;
                    if (Funcion.NNInt32(r[Textos.ColUbicacion()]) == 0) r[Textos.ColUbicacion()] = 1;
                    // Unit quantity defaults to 1 only when a display unit is configured; a zero
                    // left after that fails.
                    if (this.MuestraColumnaEnUnidad != 0 && Funcion.NNDecimal(r[Textos.ColCantUni()]) == 0) r[Textos.ColCantUni()] = 1;
                    if (Funcion.NNDecimal(r[Textos.ColCantUni()]) == 0)
                    {
                        strErr = Textos.MsgCantidadCero() + this.StockHelper.Art.CODIGO_;
                        return false;
                    }
                    // Zero prices and blocked code ranges are checked only when prices are visible
                    // and zero lines are blocked. The range check applies to sales lines whose
                    // auxiliary rule value is 0.
                    if (!this.OcultaPrecios && this.BloqueaLineaEnCero)
                    {
                        if (Funcion.NNDecimal(r[Textos.ColPrecio()]) == 0)
                        {
                            strErr = Textos.MsgPrecioCero() + this.StockHelper.Art.CODIGO_;
                            return false;
                        }
                        if (this.EsVentas && Funcion.NNDecimal(r[Textos.ColReglaAux()]) == 0 && this.EstaEnRangoBloqueado(this.StockHelper.Art.CODIGO_))
                        {
                            strErr = Textos.MsgRangoBloqueado() + Funcion.NNString(r[Textos.ColListaOrig()]) + Textos.MsgRangoBloqueadoArt() + this.StockHelper.Art.CODIGO_;
                            return false;
                        }
                    }
                    // Documents with fiscal authorization need each article's remito code to
                    // contain Sep7 and to split on '.' into two parts that both parse to nonzero.
                    if (this.TieneCAE)
                    {
                        string codRemito = this.StockHelper.GetCodigoRemitoCarnico(this.StockHelper.Art.CODIGO_);
                        if (!codRemito.Contains(Textos.Sep7()))
                        {
                            strErr = Textos.MsgSinCodigoRemitoCarnico() + this.StockHelper.Art.CODIGO_;
                            return false;
                        }
                        int parte1 = Funcion.NNInt32(codRemito.Split('.')[0]);
                        int parte2 = Funcion.NNInt32(codRemito.Split('.')[1]);
                        if (parte1 == 0 || parte2 == 0)
                        {
                            strErr = Textos.MsgCodigoRemitoCarnicoInvalido() + codRemito.Trim() + Textos.MsgCodigoRemitoCarnicoArt() + this.StockHelper.Art.CODIGO_;
                            return false;
                        }
                    }
                }

                // With NoDuplicarArticulos, repeated codes are reported as a list.
                if (this.NoDuplicarArticulos)
                {
                    string duplicados = this.HayDuplicados(this.dtDet_, Textos.ColCodArt());
                    if (!string.IsNullOrEmpty(duplicados))
                    {
                        strErr = Textos.MsgDuplicados() + duplicados.Trim() + Textos.MsgDuplicadosFin();
                        return false;
                    }
                }

                // Stock-affecting documents with per-line locations must have every stock line
                // located in the header deposit.
                if (this.VerUbicacionXLinea && this.AfectaStock)
                {
                    string estado = this.EstadoDepositosUbicaciones();
                    if (estado != Textos.TxtOk())
                    {
                        strErr = estado;
                        MyLogger.logger.Error(strErr);
                        return false;
                    }
                }

                // Totals are recomputed before the line-count, sign, zero, amount-limit and
                // minimum-margin checks. A zero total passes only with hidden prices or
                // AceptaMontoCero.
                this.CalcTot();
                if (this.LimiteLineas > 0 && this.CanLineas > this.LimiteLineas)
                {
                    strErr = Textos.MsgLimiteLineas() + this.LimiteLineas.ToString();
                    return false;
                }
                if (this.Cab.TOTAL_ < 0 && !this.OcultaPrecios)
                {
                    strErr = Textos.MsgTotalInvalido() + this.Cab.TOTAL_.ToString();
                    return false;
                }
                if (this.Cab.TOTAL_ == 0 && !this.OcultaPrecios && !this.AceptaMontoCero)
                {
                    strErr = Textos.MsgTotalInvalido() + this.Cab.TOTAL_.ToString();
                    return false;
                }
                if (this.MontoLimite > 0 && this.Cab.TOTAL_ > this.MontoLimite)
                {
                    strErr = Textos.MsgMontoLimite() + this.MontoLimite.ToString(Textos.FmtMonto());
                    return false;
                }
                if (this.EsVentas && this.RentabilidadMinima != 0)
                {
                    this.CalcularRentabilidadGlobal();
                    if (this.Rentabilidad < this.RentabilidadMinima)
                    {
                        strErr = Textos.MsgRentabilidadMinima() + this.RentabilidadMinima.ToString(Textos.FmtPorcentaje()) + Textos.TxtPorciento();
                        return false;
                    }
                }

                return true;
            }
            catch (Exception ex)
            {
                strErr = ex.Message;
                return false;
            }
        }

        /// <summary>
        /// Returns the OK text, or a message naming the first stock-tracked line (MueStk 1) whose
        /// location belongs to another deposit. Exceptions return their message and are logged.
        /// </summary>
        public string EstadoDepositosUbicaciones()
        {
            string res = Textos.TxtOk();
            try
            {
                UBICACIONES_ART ubi = new UBICACIONES_ART(this.EN);
                foreach (DataRow row in this.DtDet().AsEnumerable().Where(x => Funcion.NNInt16(x[Textos.ColMueStk()]) == 1))
                {
                    ubi.NUMERO_ = Funcion.NNInt32(row[Textos.ColUbicacion()]);
                    ubi.Validar();
                    if (ubi.DEPOSI_ != this.Cab.DEPOSI_)
                    {
                        res = Textos.MsgUbicacionDeposito() + Funcion.NNString(row[Textos.ColCodArt()]) + Textos.MsgUbicacionDepositoDe() + ubi.DEPOSI_.ToString() + Textos.MsgUbicacionDepositoA() + this.Cab.DEPOSI_.ToString();
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                res = ex.Message;
                MyLogger.logger.Error(Textos.MsgErrUbicaciones() + ex.Message);
            }

            return res;
        }

        /// <summary>
        /// True when the code's numeric value lies in the configured range and the article's rubro
        /// is not among the comma-separated exceptions. With range 1000–1999, code 1500 is blocked
        /// unless its rubro is listed.
        /// </summary>
        public bool EstaEnRangoBloqueado(string sCod)
        {
            long desde, hasta;
            string excepciones;
            if (this.EN.PH.Setear(Textos.ClaveRangoBloqueado()))
            {
                desde = Funcion.NNInt64(this.EN.PH.NUMER1_);
                hasta = Funcion.NNInt64(this.EN.PH.NUMER2_);
                excepciones = this.EN.PH.TEXTO2_;
            }
            else
            {
                desde = 0;
                hasta = 0;
                excepciones = string.Empty;
            }

            // A missing record, a start of 0 or an end not above the start disables blocking.
            if (desde > 0 && hasta > desde && Funcion.Val(sCod) >= desde && Funcion.Val(sCod) <= hasta)
            {
                if (!string.IsNullOrEmpty(excepciones.Trim(' ')))
                {
                    this.EN.DB.AddParameter<string>(Textos.Param1(), sCod);
                    int rubro = this.EN.GetNumber(Textos.SqlRubroArticulo());
                    foreach (string exc in excepciones.Split(','))
                    {
                        if (rubro == Funcion.NNInt32(exc)) return false;
                    }
                }
                return true;
            }

            return false;
        }

        /// <summary>
        /// Normalises a nullable date through NNDate.
        /// </summary>
        public DateTime ValidarFecha(DateTime? fec = null)
        {
            return Funcion.NNDate(fec);
        }

        /// <summary>
        /// Multiplies header amounts by TASA_ for storage, recomputing TOTAL_ from the unconverted
        /// parts first. NETO1 100, IVA1 21 and TASA_ 350 give TOTAL 42350.00, NETO1 35000 and IVA1
        /// 7350.
        /// </summary>
        private void AplicoTasa()
        {
            this.Cab.TOTAL_ = Math.Round((this.Cab.NETO1_ + this.Cab.NETO2_ + this.Cab.NOGRAB_ + this.Cab.IVA1_ + this.Cab.IVA2_) * this.Cab.TASA_, 2);
            this.Cab.NETO1_ = Math.Round(this.Cab.NETO1_ * this.Cab.TASA_, 4);
            this.Cab.NETO2_ = Math.Round(this.Cab.NETO2_ * this.Cab.TASA_, 4);
            this.Cab.NOGRAB_ = Math.Round(this.Cab.NOGRAB_ * this.Cab.TASA_, 4);
            this.Cab.IVA1_ = Math.Round(this.Cab.IVA1_ * this.Cab.TASA_, 4);
            this.Cab.IVA2_ = Math.Round(this.Cab.IVA2_ * this.Cab.TASA_, 4);
            this.Cab.DESCUE_ = Math.Round(this.Cab.DESCUE_ * this.Cab.TASA_, 4);
            this.Cab.IMPINT_ = Math.Round(this.Cab.IMPINT_ * this.Cab.TASA_, 4);
        }

        /// <summary>
        /// Inverse of AplicoTasa, used on load; a zero rate leaves the amounts as stored.
        /// </summary>
        private void DesAplicoTasa()
        {
            if (this.Cab.TASA_ != 0)
            {
                this.Cab.TOTAL_ = Math.Round((this.Cab.NETO1_ + this.Cab.NETO2_ + this.Cab.NOGRAB_ + this.Cab.IVA1_ + this.Cab.IVA2_) / this.Cab.TASA_, 2);
                this.Cab.NETO1_ = Math.Round(this.Cab.NETO1_ / this.Cab.TASA_, 4);
                this.Cab.NETO2_ = Math.Round(this.Cab.NETO2_ / this.Cab.TASA_, 4);
                this.Cab.NOGRAB_ = Math.Round(this.Cab.NOGRAB_ / this.Cab.TASA_, 4);
                this.Cab.IVA1_ = Math.Round(this.Cab.IVA1_ / this.Cab.TASA_, 4);
                this.Cab.IVA2_ = Math.Round(this.Cab.IVA2_ / this.Cab.TASA_, 4);
                this.Cab.DESCUE_ = Math.Round(this.Cab.DESCUE_ / this.Cab.TASA_, 4);
                this.Cab.IMPINT_ = Math.Round(this.Cab.IMPINT_ / this.Cab.TASA_, 4);
            }
        }

        /// <summary>
        /// Reset handler: drops the cached header, account, detail and vendor so the next reads
        /// rebuild them.
        /// </summary>
        private void Reseteando()
        {
            this.Cab_ = null;
            this.Cuenta_ = null;
            this.dtDet_ = null;
            this.Ven_ = null;
        }

        /// <summary>
        /// CambiaCodigo handler: keeps the header's comprobante code equal to Codigo.
        /// </summary>
        private void CambiarCodigo()
        {
            this.Cab.COMPRO_ = this.Codigo;
        }

        /// <summary>
        /// Forwards fiscal helper notices to this document's HayEvento subscribers.
        /// </summary>
        private void HayErrorFiscal(string cod, string descri)
        {
            this.HayEvento?.Invoke(cod, descri);
        }

        /// <summary>
        /// Inserts every row of the cached detail under the new header, plus composition child
        /// lines, extra-value lines, line discounts, accounting links and serials. Lines are
        /// numbered from 1 in table order, after sorting by order when MostrarOrden is set. Any
        /// failure throws so Grabar rolls everything back; otherwise the result is true.
        /// </summary>
        private bool GrabarDetalle()
        {
            DETMOVNOCONART d = new DETMOVNOCONART(this.EN);
            DETCONXNOCONXART dcon = null;
            string strErr = string.Empty;
            // With no valid rows, nothing is inserted.
            if (FuncionesComunes.ValidarDataTable(this.dtDet_))
            {
                int orden = 1;
                if (this.MostrarOrden)
                {
                    this.DtDet().DefaultView.Sort = Textos.ColOrden(); // me aseguro de que se ordene por lo agregado
                    this.dtDet_ = this.DtDet().DefaultView.ToTable();
                }
                int ultctrcom = 0;
                foreach (DataRow row in this.DtDet().Rows)
                {
                    if (this.EN.Worker != null && this.EN.Worker.CancellationPending) throw new Exception("Cancelado por el usuario");
                    // One entity object is reused for every insert, so its NUMINT_ is reset to 0
                    // before each Agregar.
                    d.SetProperty(row);
                    decimal vaad = Funcion.NNDecimal(row[Textos.ColValAdi()]);
                    // The extra value is taken off the main line and written as its own line
                    // further down; price 150 with extra 30 stores 120 here and 30 there.
                    if (!string.IsNullOrEmpty(this.ValoresAdicionalesTitulo) && vaad != 0)
                    {
                        d.PREUNI_ -= vaad; // obtener el valvta sin los adic
                    }
                    d.NUMINT_ = 0;
                    d.NUMERO_ = this.Cab.NUMINT_;
                    d.ORDEN_ = Funcion.NNInt16(orden);
                    // Prices are stored multiplied by TASA_, like the header.
                    d.PREUNI_ = Math.Round(d.PREUNI_ * this.Cab.TASA_, 4);
                    // A general cost centre overrides the row's own.
                    d.CENCOS_ = Funcion.NNInt16(this.CentroDeCostoGral == 0 ? d.CENCOS_ : this.CentroDeCostoGral);
                    d.ESHIJO_ = false;
                    // A zero print flag becomes 1 for composition parents when parents are not
                    // printed.
                    if (d.NOIMPR_ == 0) d.NOIMPR_ = Funcion.NNInt16(this.SolapaHijos && Funcion.NNBoolean(row[Textos.ColEsComp()]) && this.NOImprimePadres ? 1 : 0);

                    if (!d.Agregar(false, ref strErr)) throw new Exception(Textos.MsgErrAgregarDetalle() + d.CODART_ + Textos.Sep6() + strErr);

                    // mejora al pp para poner remitos en estado preparado
                    if (d.CTRCOM_ != d.NUMINT_ && this.EstadoACambiar > 0)
                    {
                        // When the line points at another movement and a state change is
                        // configured, the number SqlUltimoCtrCom returns for it is moved to
                        // EstadoACambiar. Consecutive lines returning the same number skip the
                        // repeated update.
                        int ultctrcom2 = this.EN.GetNumber(Textos.SqlUltimoCtrCom() + d.CTRCOM_.ToString());
                        if (ultctrcom2 > 0 && ultctrcom != ultctrcom2)
                        {
                            this.EN.Execute(Textos.SqlCambiarEstado() + this.EstadoACambiar.ToString() + Textos.SqlCambiarEstadoWhere() + ultctrcom2.ToString()); // los peds ya estan preparados
                            ultctrcom = ultctrcom2;
                        }
                    }

                    if (this.EN.PH.Setear(Textos.ClaveDtosXNocon()) && this.EN.PH.BOOLE1_)
                    {
                        string pagoATer = Funcion.NNString(row[Textos.ColDtosLinea()]);
                        if (!string.IsNullOrEmpty(pagoATer))
                        {
                            DTOS_X_NOCON dx = new DTOS_X_NOCON(this.EN);
                            foreach (string strDes in pagoATer.Split(Textos.Sep2().ToCharArray()))
                            {
                                dx.DESCUE_ = Funcion.NNInt32(strDes);
                                dx.NOCONT_ = d.NUMINT_;
                                dx.ModificarAgregar(); // agrega o modifica
                            }
                        }
                    }
                    // Pack-price loading stores the row's presentation quantity on the article
                    // when it differs.
                    if (this.CargaPrecioXBulto)
                    {
                        this.StockHelper.Art.CODIGO_ = Funcion.NNString(row[Textos.ColCodigo()]);
                        if (this.StockHelper.Art.Validar() && this.StockHelper.Art.CANTID_ != Funcion.NNDecimal(row[Textos.ColCantPresentacion()]))
                        {
                            this.StockHelper.Art.CANTID_ = Funcion.NNDecimal(row[Textos.ColCantPresentacion()]);
                            this.StockHelper.Art.Modificar();
                        }
                    }
                    // Lines tied to an accounting entry and line get a link row.
                    if (Funcion.NNInt32(row[Textos.ColAsientoRef()]) > 0 && Funcion.NNInt16(row[Textos.ColReglonRef()]) > 0)
                    {
                        if (dcon == null) dcon = new DETCONXNOCONXART(this.EN);
                        dcon.ASIENT_ = Funcion.NNInt32(row[Textos.ColAsientoRef()]);
                        dcon.REGLON_ = Funcion.NNInt16(row[Textos.ColReglonRef()]);
                        dcon.NUMINT_ = d.NUMINT_;
                        dcon.ORICON_ = 0;
                        if (!dcon.Agregar()) throw new Exception("Error al grabar det.cxmov: ");
                    }

                    // For serialised articles, a row with its own serial writes that single
                    // serial; otherwise serials are copied from the source line, and their count
                    // must equal the line quantity. After each insert, the serial's physical stock
                    // must be 0 or 1.
                    if (this.ConNrosSerie && Funcion.NNInt16(row[Textos.ColConSerie()]) == 1)
                    {
                        MOVSERIALESNOCON mser = new MOVSERIALESNOCON(this.EN);
                        if (Funcion.NNInt32(row[Textos.ColNroSerie()]) != 0)
                        {
                            mser.NOCONT_ = d.NUMINT_;
                            mser.NROSER_ = Funcion.NNInt32(row[Textos.ColNroSerie()]);
                            mser.CANTID_ = 1;
                            if (!mser.Agregar()) throw new Exception("Error al agregar serial " + mser.NROSER_.ToString() + " del detalle del codigo " + d.CODART_);
                            int Disp = this.StockHelper.ObtenerStockFisPorIDSerial(mser.NROSER_);
                            if (Disp < 0 || Disp > 1) throw new Exception("Stock fuera de límites " + Disp.ToString());
                        }
                        else
                        {
                            if (this.AfectaStock && Funcion.NNInt32(row[Textos.ColCtrCom()]) != 0)
                            {
                                mser.dt = this.StockHelper.ConsultarIDSerialesPorLineaNoCon(Funcion.NNInt32(row[Textos.ColCtrCom()]));
                                if (mser.dt.Rows.Count > 0)
                                {
                                    if (mser.dt.Rows.Count != d.CANTID_) throw new Exception("Número decimal en línea de artículo serializado");

                                    foreach (DataRow r in mser.dt.Rows)
                                    {
                                        mser.NOCONT_ = d.NUMINT_;
                                        mser.NROSER_ = Funcion.NNInt32(r[Textos.ColNroSerie()]);
                                        mser.CANTID_ = 1;
                                        if (!mser.Agregar()) throw new Exception("Error al agregar serial " + Funcion.NNString(r[Textos.ColNroSerie()]) + " del detalle del codigo " + d.CODART_);
                                        int Disp = this.StockHelper.ObtenerStockFisPorIDSerial(mser.NROSER_);
                                        if (Disp < 0 || Disp > 1) throw new Exception("Stock fuera de límites " + Disp.ToString());
                                    }
                                }
                            }
                        }
                    }

                    // Purchases with the update-cost check ticked update the article cost; a
                    // failure is only logged.
                    if (this.MuestraCheckActCosto && Funcion.NNBoolean(row[Textos.ColActCosto()]) && this.Tipo == FuncionesComunes.ETipo.Compras)
                    {
                        if (!this.StockHelper.ActualizarPrecioCosto(row, this.Cab.MONEDA_, this.Cab.FECHA_, ref strErr))
                        {
                            this.EN.GrabarLog(this.UseCase, strErr, 0, string.Empty);
                        }
                    }

                    // A composition parent with a table writes each component as a child line: new
                    // id, no source, child flag, component code, description, weight, price (cost
                    // for purchases, sale price otherwise, multiplied by TASA_) and quantity,
                    // negated when SignoHijosOpuesto.
                    if (this.SolapaHijos && Funcion.NNBoolean(row[Textos.ColEsComp()]) && this.DsComposiciones.Tables[Textos.TxtTablaComp() + d.NUMPAD_.ToString()] != null)
                    {
                        foreach (DataRow row2 in this.DsComposiciones.Tables[Textos.TxtTablaComp() + d.NUMPAD_.ToString()].Rows)
                        {
                            d.NUMINT_ = 0;
                            d.CTRCOM_ = 0;
                            d.ESHIJO_ = true;
                            d.NOIMPR_ = Funcion.NNInt16(this.NOImprimeHijos ? 1 : 0);
                            d.CODART_ = Funcion.NNString(row2[Textos.ColCodigo()]);
                            d.DESCRI_ = Funcion.NNString(row2[Textos.ColDescripcion()]);
                            d.PESO_ = Funcion.NNDecimal(row2[Textos.ColCompPeso()]);
                            if (this.EsCompras) d.PREUNI_ = Funcion.NNDecimal(row2[Textos.ColCosRep()]);
                            else d.PREUNI_ = Funcion.NNDecimal(row2[Textos.ColCompPrecioVenta()]);
                            d.PREUNI_ = Math.Round(d.PREUNI_ * this.Cab.TASA_, 4);
                            d.CANTID_ = Funcion.NNDecimal(row2[Textos.ColCompCantidad()]);
                            if (this.SignoHijosOpuesto) d.CANTID_ *= -1;

                            if (!d.Agregar(false, ref strErr)) throw new Exception("Error al agregar detalle COMPOSICIÓN PROVEIDA: " + d.CODART_ + Textos.Sep6() + strErr);
                        }
                    }
                    else
                    {
                        // Other rows with an extra value write it as an additional line for the
                        // original article, with that article's cost and description, no
                        // commission or source, and the row's print flag.
                        this.StockHelper.Art.CODIGO_ = Funcion.NNString(row[Textos.ColCodArtOrig()]);
                        if (!string.IsNullOrEmpty(this.ValoresAdicionalesTitulo) && vaad != 0 && this.StockHelper.Art.Validar())
                        {
                            d.SetProperty(row);
                            d.NUMINT_ = 0;
                            d.NUMERO_ = this.Cab.NUMINT_;
                            d.PREUNI_ = vaad;
                            d.PREUNI_ = Math.Round(d.PREUNI_ * this.Cab.TASA_, 4);
                            d.COMISI_ = 0;
                            d.COSREP_ = this.StockHelper.Art.COSREP_;
                            d.CODART_ = this.StockHelper.Art.CODIGO_;
                            d.DESCRI_ = this.StockHelper.Art.DESCRI_;
                            d.NOIMPR_ = Funcion.NNInt16(row[Textos.ColNoImpr()]);
                            d.VALADI_ = 0;
                            d.CTRCOM_ = 0;
                            if (!d.Agregar(false, ref strErr)) throw new Exception("Error al agregar detalle LINEA ADICIONAL COMPOSICIÓN PROVEIDA: " + strErr);
                        }
                    }
                    // Order increases once per detail row, not once per child line.
                    orden++;
                }
            }

            return true;
        }

        /// <summary>
        /// For every composition parent linked to remito idRemito, moves historised quantities out
        /// of its detail lines. Each line matching the CANHIS filter gets CANTID_ = CANTID -
        /// CANHIS; 10 and 4 give 6, with CANHIS 4.
        /// </summary>
        private void PasarPedidosAHistoricos(int idRemito)
        {
            Query query1 = new Query(Textos.TablaDetalle()).Select(Textos.ColSelectComp())
                .Join(Textos.TablaJoin(), Textos.JoinCampo1(), Textos.JoinCampo2(), Textos.JoinOperador(), Textos.JoinTipo())
                .Where(Textos.CampoRemito(), idRemito)
                .WhereRaw(Textos.WhereComp())
                .Distinct();
            // SqlKata compiles the queries for Firebird, and Dapper runs them on the open
            // connection inside Grabar's transaction, so lines inserted earlier in the same save
            // are visible.
            FirebirdCompiler comp = new FirebirdCompiler();
            SqlResult rawSql = comp.Compile(query1);
            List<int> lsCompsPadres = SqlMapper.Query<int>((IDbConnection)this.EN.DB.connection, rawSql.Sql, rawSql.NamedBindings, this.EN.DB.command.Transaction).ToList();
            if (lsCompsPadres != null && lsCompsPadres.Count > 0)
            {
                foreach (int id in lsCompsPadres)
                {
                    // The detail source is a formatted text containing the parent id.
                    Query query2 = new Query().FromRaw(string.Format(Textos.SqlHistoricoDetalle(), id))
                        .Select(Textos.CampoNumint(), Textos.CampoCantid(), Textos.CampoCanhis())
                        .Where(Textos.CampoCanhis(), Textos.OperadorCanhis(), 0);
                    SqlResult rawSql2 = comp.Compile(query2);
                    List<(int, decimal, decimal)> lsDets = SqlMapper.Query<(int, decimal, decimal)>((IDbConnection)this.EN.DB.connection, rawSql2.Sql, rawSql2.NamedBindings, this.EN.DB.command.Transaction).ToList();

                    DETMOVNOCONART d = new DETMOVNOCONART(this.EN);
                    foreach ((int, decimal, decimal) r in lsDets)
                    {
                        d.NUMINT_ = r.Item1;
                        if (d.Validar())
                        {
                            d.CANHIS_ = r.Item3;
                            d.CANTID_ = r.Item2 - r.Item3;
                            d.Modificar();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Registers acceptance or rejection of remitos with the service during Grabar. DtRemCar
        /// lines are first counted per remito code: total, selected and in process.
        /// </summary>
        private void AceptarRemitosCarnicos()
        {
            if (this.DtRemCar != null && this.DtRemCar.Rows.Count > 0)
            {
                ICAE c = this.CAEHelper;
                c.CNoC = this;
                c.HayAviso -= this.HayErrorFiscal;
                c.HayAviso += this.HayErrorFiscal;
                c.HayError -= this.HayErrorFiscal;
                c.HayError += this.HayErrorFiscal;
                if (System.Diagnostics.Debugger.IsAttached)
                {
                    c.Modo = ModosCAE.Testing;
                    c.ConDebug = true;
                }
                else c.Modo = ModosCAE.Produccion;

                c.Servicio = ServiciosCAE.wsremcarne;
                c.OtroCUIT = this.GetotroCUIT();
                Dictionary<long, int> cant = new Dictionary<long, int>();
                Dictionary<long, int> cantSel = new Dictionary<long, int>();
                Dictionary<long, int> cantEnTR = new Dictionary<long, int>();

                foreach (DataRow r in this.DtRemCar.Rows)
                {
                    long cod = Funcion.NNInt64(r[Textos.RemCodigo()]);
                    bool sel = Funcion.NNBoolean(r[Textos.RemSeleccionado()]);
                    bool enTR = Funcion.NNBoolean(r[Textos.RemEnTramite()]);

                    if (!cant.ContainsKey(cod)) cant.Add(cod, 0);
                    cant[cod]++;
                    if (!cantSel.ContainsKey(cod)) cantSel.Add(cod, 0);
                    if (sel) cantSel[cod]++;
                    if (!cantEnTR.ContainsKey(cod)) cantEnTR.Add(cod, 0);
                    if (enTR) cantEnTR[cod]++;
                }

                string tex = string.Empty;
                bool ok = false;
                // All lines selected (3 of 3) accepts the remito. Otherwise it is rejected only
                // when every line is in process, and any other mix is left alone. A failed
                // registration throws and rolls back the save.
                foreach (long id in cant.Keys)
                {
                    // si todos estan selecc acepto sino recha
                    if (cant[id] == cantSel[id])
                    {
                        tex = c.WSREMCARNE_RegistrarRecepcion(id, Textos.RemCodAceptar(), ref ok);
                        if (!ok) throw new Exception("Error al registrar accepción de remito carnico en el servicio. " + tex);
                    }
                    else
                    {
                        // si ya esta rechazado no lo vuelvo a rechazar
                        if (cant[id] == cantEnTR[id])
                        {
                            tex = c.WSREMCARNE_RegistrarRecepcion(id, Textos.RemCodRechazar(), ref ok);
                            if (!ok) throw new Exception("Error al registrar rechazo de remito carnico en el servicio. " + tex);
                        }
                    }
                }
            }
        }
        #endregion

        /// <summary>
        /// Fetches the day's orders as a JSON array, or null on any failure (logged). A token
        /// stored in a file under appPathImport is reused while it is younger than 24 hours;
        /// otherwise config.Usuario is posted to the password endpoint and the returned token is
        /// saved with the current time.
        /// </summary>
        private async Task<JArray> GetJsonPedidosDigitalmaAsync(ModelObjects.ConfigImport config, string pathArchLog, string tarea, string appPathImport)
        {
            JArray res = null;
            APIToken MiToken = new APIToken();
            string strRespuesta = string.Empty;
            try
            {
                using (var cli = new HttpClient())
                {
                    //1. Autenticar Api get token: especificar usuario en header
                    string ArchToken = appPathImport + Textos.ArchivoToken();
                    if (File.Exists(ArchToken))
                    {
                        strRespuesta = File.ReadAllText(ArchToken);
                        JObject jsonToken = JObject.Parse(strRespuesta);
                        DateTime fechaToken = (DateTime)jsonToken[Textos.CampoFecha()];
                        //Antes de preguntar sobre el token preguntar sobre si esta caducado
                        if (((DateTime.Now - fechaToken).TotalHours) < 24)
                        {
                            MiToken.Token = jsonToken[Textos.CampoToken()].ToString();
                        }
                    }

                    if (string.IsNullOrEmpty(MiToken.Token))
                    {
                        var contenido = new StringContent(config.Usuario, Encoding.UTF8, Textos.TipoContenido());
                        // Endpoint names are appended directly to config.UrlService, so it must
                        // end with the path separator.
                        HttpResponseMessage response = await cli.PostAsync(config.UrlService + "password", contenido);
                        if (response.IsSuccessStatusCode)
                        {
                            strRespuesta = await response.Content.ReadAsStringAsync();
                            JObject jsonToken = JObject.Parse(strRespuesta);
                            MiToken.Token = jsonToken[Textos.CampoTokenRespuesta()].ToString();
                            MiToken.Fecha = DateTime.Now;

                            File.WriteAllText(ArchToken, JsonConvert.SerializeObject(MiToken));
                        }
                    }

                    if (!string.IsNullOrEmpty(MiToken.Token))
                    {
                        //Agregar el token a la solicitud en el header
                        cli.DefaultRequestHeaders.Add("token", MiToken.Token);

                        // Port -1 makes UriBuilder omit the port, and the branch filter is added
                        // as a query parameter.
                        UriBuilder uri = new UriBuilder(config.UrlService + "pedidosutpdf");
                        uri.Port = -1;
                        var query = HttpUtility.ParseQueryString(uri.Query);
                        query["sucursaldestino"] = Textos.ValorSucursalDestino();
                        uri.Query = query.ToString();
                        string url = uri.ToString();
                        HttpResponseMessage response = await cli.GetAsync(url);
                        if (response.IsSuccessStatusCode)
                        {
                            strRespuesta = await response.Content.ReadAsStringAsync();
                            res = JArray.Parse(strRespuesta);
                        }
                        else
                        {
                            strRespuesta = await response.Content.ReadAsStringAsync();
                            FuncionesComunes.WriteServiceLog(pathArchLog, tarea + "Error al consultar detalle e imagen de los pedidos del día: " + strRespuesta, false);
                            res = null;
                        }
                    }
                    else
                    {
                        FuncionesComunes.WriteServiceLog(pathArchLog, tarea + "Error al validar credenciales del proveedor.", false);
                        res = null;
                    }
                }
            }
            catch (Exception ex)
            {
                FuncionesComunes.WriteServiceLog(pathArchLog, tarea + "Error al consumir rest service Digitalma: " + ex.Message, false);
                res = null;
            }

            return res;
        }

        /// <summary>
        /// Posts the confirmation body with the same token handling as the fetch; it returns true
        /// only on a success status.
        /// </summary>
        private async Task<bool> PostUpdatePedidoDigitalmaAsync(string postEstado, ModelObjects.ConfigImport config, string pathArchLog, string tarea, string appPathImport)
        {
            bool res = false;
            APIToken MiToken = new APIToken();
            string strRespuesta = string.Empty;
            try
            {
                using (var cli = new HttpClient())
                {
                    //1. Autenticar Api get token: especificar usuario en header
                    string ArchToken = appPathImport + Textos.ArchivoToken();
                    if (File.Exists(ArchToken))
                    {
                        strRespuesta = File.ReadAllText(ArchToken);
                        JObject jsonToken = JObject.Parse(strRespuesta);
                        DateTime fechaToken = (DateTime)jsonToken[Textos.CampoFecha()];
                        //Antes de preguntar sobre el token preguntar sobre si esta caducado
                        if (((DateTime.Now - fechaToken).TotalHours) < 24)
                        {
                            MiToken.Token = jsonToken[Textos.CampoToken()].ToString();
                        }
                    }
                    if (string.IsNullOrEmpty(MiToken.Token))
                    {
                        var contenido = new StringContent(config.Usuario, Encoding.UTF8, Textos.TipoContenido());
                        HttpResponseMessage response = await cli.PostAsync(config.UrlService + "password", contenido);
                        if (response.IsSuccessStatusCode)
                        {
                            strRespuesta = await response.Content.ReadAsStringAsync();
                            JObject jsonToken = JObject.Parse(strRespuesta);
                            MiToken.Token = jsonToken[Textos.CampoTokenRespuesta()].ToString();
                            MiToken.Fecha = DateTime.Now;

                            File.WriteAllText(ArchToken, JsonConvert.SerializeObject(MiToken));
                        }
                    }
                    if (!string.IsNullOrEmpty(MiToken.Token))
                    {
                        //Agregar el token a la solicitud en el header
                        cli.DefaultRequestHeaders.Add("token", MiToken.Token);

                        var contenido = new StringContent(postEstado, Encoding.UTF8, Textos.TipoContenido());
                        HttpResponseMessage response = await cli.PostAsync(config.UrlService + "confirmarventaweb", contenido);
                        if (response.IsSuccessStatusCode)
                        {
                            strRespuesta = await response.Content.ReadAsStringAsync();
                            res = true;
                        }
                        else
                        {
                            strRespuesta = await response.Content.ReadAsStringAsync();
                            FuncionesComunes.WriteServiceLog(pathArchLog, tarea + "Error al post estado de pedido: " + strRespuesta, false);
                            res = false;
                        }
                    }
                    else
                    {
                        FuncionesComunes.WriteServiceLog(pathArchLog, tarea + "Error al validar credenciales del proveedor.", false);
                        res = false;
                    }
                }
            }
            catch (Exception ex)
            {
                FuncionesComunes.WriteServiceLog(pathArchLog, tarea + "Error al consumir rest service Digitalma: " + ex.Message, false);
                res = false;
            }
            return res;
        }

        /// <summary>
        /// Imports each fetched order as a document. It sets code, point of sale, letter, date,
        /// currency, list and deposit, validates the account, builds lines, reprices and totals
        /// them, saves through Grabar and posts a confirmation. It returns a summary with success
        /// and error counts plus error texts, or the exception message.
        /// </summary>
        public async Task<object> ImportarPedidosAPIDigitalmaAsync(ModelObjects.ConfigImport config, ModelObjects.DatosMail datosMail, string pathArchLog, string tarea, string appPathImport)
        {
            string sErrores = string.Empty;
            try
            {
                // One instance serves every order; header fields are reassigned and the detail
                // cleared for each order.
                BEComproNoCon ComproNoCon = new BEComproNoCon(EN);
                bool ActualizaPrecios = true;
                int cantError = 0; //incrementa en cada pedido
                int cantExito = 0; //incrementa en cada pedido
                JArray pedidos = await GetJsonPedidosDigitalmaAsync(config, pathArchLog, tarea, appPathImport);
                foreach (JToken pedido in pedidos)
                {
                    ComproNoCon.Codigo = config.Compro;
                    ComproNoCon.PtoVta = config.Boca;
                    ComproNoCon.Letra = Textos.LetraPorDefecto();
                    ComproNoCon.Cab.FECHA_ = DateTime.Today;
                    ComproNoCon.Cab.MONEDA_ = ComproNoCon.MonedaXDefecto;
                    ComproNoCon.LisPre.NUMERO_ = config.LisPre;
                    ComproNoCon.Cab.LISPRE_ = config.LisPre;

                    ComproNoCon.Cab.DEPOSI_ = config.Deposi;
                    ComproNoCon.NroCuenta = Funcion.NNInt32(pedido[Textos.CampoCuenta()]);
                    // An unknown account leaves CTACTE_ at 0 through the NroCuenta setter, so the
                    // order counts as an error and is skipped.
                    if (ComproNoCon.Cab.CTACTE_ == 0)
                    {
                        cantError++;
                        sErrores += "<br>Cuenta inválida " + Funcion.NNInt32(pedido[Textos.CampoCuenta()]).ToString();
                    }
                    else
                    {
                        ComproNoCon.Cab.VENDED_ = ComproNoCon.Cuenta.VENDED_;
                        ComproNoCon.Cab.DEPOSI_ = (Funcion.NNInt16(ComproNoCon.DepositoXDef) == 0 ? config.Deposi : Funcion.NNInt16(ComproNoCon.DepositoXDef)); // si tiene uno x defecto asignado
                        // Deposit precedence: the order's branch id, else the account's default
                        // deposit, else config.Deposi.
                        if (pedido[Textos.CampoSucursal()][Textos.CampoId()] != null) ComproNoCon.Cab.DEPOSI_ = Funcion.NNInt16(pedido[Textos.CampoSucursal()][Textos.CampoId()]);

                        ComproNoCon.Cab.DEPORI_ = ComproNoCon.Cab.DEPOSI_;

                        // The number is taken now so the confirmation text can quote it.
                        ComproNoCon.GetProximoNro(0, 0, false);

                        // ESTO QUEDO ACA DENTRO PORQ ANTES DE GRABAR EL PEDIDO TODAVIA NO SE SETEO EL TIPO DE EMPRESA DE TTE
                        if (ComproNoCon.ConTransportes)
                        {
                            // CampoDelTransporte 1 takes the account's NUMER1_ and 2 its NUMER2_.
                            // Any nonzero value also loads the highest driver and vehicle ids
                            // registered for that transport.
                            if (ComproNoCon.CampoDelTransporte != 0)
                            {
                                if (ComproNoCon.CampoDelTransporte == 1) ComproNoCon.MovTran.NUMTRA_ = ComproNoCon.Cuenta.NUMER1_;
                                if (ComproNoCon.CampoDelTransporte == 2) ComproNoCon.MovTran.NUMTRA_ = ComproNoCon.Cuenta.NUMER2_;
                                ComproNoCon.MovTran.NUMCHO_ = Funcion.NNInt16(EN.DB.GetNumber("SELECT MAX(NUMINT) FROM DORRENIX.CHOFERES WHERE TIPO=" + ComproNoCon.MovTran.NUMTRA_.ToString()));
                                ComproNoCon.MovTran.NUMVEH_ = Funcion.NNInt16(EN.DB.GetNumber("SELECT MAX(NUMINT) FROM DORRENIX.VEHICULOS WHERE TIPO=" + ComproNoCon.MovTran.NUMTRA_.ToString()));
                            }
                        }
                        StringBuilder sb = new StringBuilder();
                        sb.Append(string.Format("Nro Orden Dgtal.: {0} ", pedido[Textos.CampoId()]));
                        sb.Append(string.Format("Observaciones: {0} ", pedido[Textos.CampoObservaciones()]));
                        ComproNoCon.Cab.OBSERV_ = sb.ToString();

                        // The confirmation JSON is assembled from Textos fragments: document
                        // number, order id, then one item per accepted article with a new GUID and
                        // the article id.
                        string postEstado = Textos.JsonInicio();
                        postEstado = postEstado + Textos.JsonNumero() + ComproNoCon.Codigo + Textos.Sep1() + ComproNoCon.NroComMostrar + Textos.JsonCierreCampo();
                        postEstado = postEstado + Textos.JsonCampoId() + Funcion.NNString(pedido[Textos.CampoId()]) + Textos.JsonCierreCampo();
                        postEstado += Textos.JsonDetalleInicio();

                        ComproNoCon.DtDet(0, false, null).Rows.Clear();
                        int reglon = 1;
                        // Articles unknown locally are skipped: neither added nor confirmed.
                        foreach (JToken articulo in (JArray)pedido[Textos.CampoDetalle()])
                        {
                            ComproNoCon.StockHelper.Art.CODIGO_ = Funcion.NNString(articulo[Textos.CampoArticulo()]);
                            if (ComproNoCon.StockHelper.Art.Validar())
                            {
                                // Quantity and price have Sep7 replaced by Sep2 before conversion.
                                ComproNoCon.AddArt(ComproNoCon.StockHelper.Art.CODIGO_,
                                    Funcion.NNDecimal(articulo[Textos.CampoCantidad()].ToString().Replace(Textos.Sep7(), Textos.Sep2())),
                                    Funcion.NNDecimal(articulo[Textos.CampoPrecio()].ToString().Replace(Textos.Sep7(), Textos.Sep2())),
                                    ComproNoCon.StockHelper.Art.IVA_, 0);
                                postEstado = postEstado + Textos.JsonIdDetalle() + Guid.NewGuid().ToString() + Textos.JsonCierreCampo();
                                postEstado = postEstado + Textos.JsonCampoId() + Funcion.NNString(articulo[Textos.CampoId()]) + Textos.JsonCierreItem();
                                reglon++;
                            }
                        }
                        postEstado = postEstado.Substring(0, postEstado.Length - 1); //elimino la última ,
                        postEstado += Textos.JsonFin();

                        // Parsing checks that the concatenated text is valid JSON; it is then
                        // re-serialised indented with the camel-case resolver.
                        JObject json = JObject.Parse(postEstado);
                        Newtonsoft.Json.Serialization.DefaultContractResolver contractResolver = new Newtonsoft.Json.Serialization.DefaultContractResolver()
                        {
                            NamingStrategy = new Newtonsoft.Json.Serialization.CamelCaseNamingStrategy { ProcessDictionaryKeys = false }
                        };
                        JsonSerializerSettings serializerSettings = new JsonSerializerSettings
                        {
                            ContractResolver = contractResolver,
                            Formatting = Formatting.Indented
                        };
                        postEstado = JsonConvert.SerializeObject(json, serializerSettings);

                        // CALCULO LOS PRECIOS FINALES Y TOTALES
                        if (ActualizaPrecios)
                        {
                            // SetArticulo reprices every line from local data, replacing the
                            // prices carried by the order; CalcSubTot and CalcTot then rebuild the
                            // totals.
                            foreach (DataRow r in ComproNoCon.DtDet(0, false, null).Rows)
                            {
                                ComproNoCon.SetArticulo(r);
                                ComproNoCon.CalcSubTot(r);
                            }
                            ComproNoCon.CalcTot();
                        }
                        string strErr = string.Empty;
                        // A failed save counts as an error, and Grabar's message is appended.
                        if (ComproNoCon.Grabar(ref strErr) == 0)
                        {
                            cantError++;
                            sErrores += strErr;
                        }
                        else
                        {
                            if (await PostUpdatePedidoDigitalmaAsync(postEstado, config, pathArchLog, tarea, appPathImport))
                            {
                                cantExito++;
                            }
                            else
                            {
                                // When the confirmation fails, the saved document is annulled with
                                // today's date and its header kept; it counts as neither success
                                // nor error.
                                ComproNoCon.Eliminar(ComproNoCon.Cab.NUMINT_, DateTime.Today, true, false);
                            }
                        }
                    }
                }
                if (config.Debug == 1) FuncionesComunes.WriteServiceLog(pathArchLog, tarea + string.Format("Pedidos Grabados Exitosamente {0}", cantExito) + string.Format("Pedidos Con Errores {0}", cantError) + sErrores, false);
                return string.Format("Pedidos Grabados Exitosamente {0}", cantExito) + string.Format("Pedidos Con Errores {0}", cantError) + sErrores;
            }
            catch (Exception ex)
            {
                FuncionesComunes.WriteServiceLog(pathArchLog, tarea + "Error al consumir rest service Digitalma: " + ex.Message, false);
                return "Error al consumir rest service Digitalma: " + ex.Message;
            }
        }
    }
}
