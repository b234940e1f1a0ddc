/*
 * Holds the working state of an accounting voucher on top of the base voucher class. It keeps a
 * header record (Cab), a journal record, account, holder, cash-box, currency and price-list
 * objects, and cached DataTables for detail lines, applications, card coupons and tax detail. Most
 * record properties create their object with the shared environment EN on first read and keep it
 * until a setter replaces it. The DataTable methods share one pattern: a table passed in replaces
 * the cache, and otherwise a query runs only when the cache is empty or a record number forces a
 * reload. Setters such as NroCtaCte, NroCtaCteTit and TurnoCaja keep the header and the looked-up
 * records in step.
 */
using b = Comunes.LibCadenas;
using import = Comunes.FuncionesComunes;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace BE_Comprobantes
{
    public partial class BEComproCon : BEComprobantes
    {
        public int CanLineas { get; private set; } = 0;
        public int CancelarCabeceraFiscal = 0;
        public bool EnModoLiqTar = false;
        public decimal difRedo;

        private MOVCONTABLES Cab_;
        private ASIENTOS Asi_;
        private BE_Ventas.BEVentas Ven_;
        private SylaVel.Entorno newEN;
        private decimal SaldoActualCheques;
        private bool YaDevolviSaldoCheques;
        private bool YaDevolviSaldo;
        private decimal SaldoActual;
        private int IDCtaxDef_ = 0;
        private bool EstoyCalculando = false;
        private decimal NetoOriginal = default(decimal);
        private bool EventsSubscribed = false;

        /// <summary>
        /// Backing field for EvaRet. Write it only through the property, so the GetVariable handler
        /// stays attached to the current evaluator.
        /// </summary>
        private Comunes.Evaluator _EvaRet;
        /// <summary>
        /// The setter detaches EvaRet_GetVariable from the old evaluator before attaching it to the
        /// new one. Only the current evaluator then calls back into this instance, and a handler is
        /// never added twice. The Synchronized attribute locks the instance during the swap.
        /// </summary>
        private Comunes.Evaluator EvaRet
        {
            get
            {
                return _EvaRet;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_EvaRet != null)
                {
                    _EvaRet.GetVariable -= EvaRet_GetVariable;
                }
                _EvaRet = value;
                if (_EvaRet != null)
                {
                    _EvaRet.GetVariable += EvaRet_GetVariable;
                }
            }
        }

        /// <summary>
        /// Guard for one-time field setup. It starts false, so each construction runs
        /// InitializeInstanceFields once.
        /// </summary>
        private readonly bool InstanceFieldsInitialized = false;

        private void InitializeInstanceFields()
        {
            EvaRet = new Comunes.Evaluator();
        }

        /// <summary>
        /// The evaluator is created before SubscribeToEvents runs, so event wiring sees a ready
        /// EvaRet.
        /// </summary>
        public BEComproCon(SylaVel.Entorno e) : base(e)
        {
            if (!InstanceFieldsInitialized)
            {
                InitializeInstanceFields();
                InstanceFieldsInitialized = true;
            }
            SubscribeToEvents();
        }

        /// <summary>
        /// True when the upper-cased header observation text contains either of two markers. The
        /// non-short-circuit | evaluates both Contains calls.
        /// </summary>
        public bool EsLiquidacionDeCARNE { get { return Cab.OBSERV_.ToUpper().Contains(b.dd.뀾끓()) | Cab.OBSERV_.ToUpper().Contains(b.dd.뀾뀓()); } }

        public bool EsLiquidacionDePOLLO { get { return Cab.OBSERV_.ToUpper().Contains(b.dd.뀾끁()) | Cab.OBSERV_.ToUpper().Contains(b.dd.뀾뀞()); } }

        public bool EsLiquidacionDeCERDO { get { return Cab.OBSERV_.ToUpper().Contains(b.dd.뀾뀉()) | Cab.OBSERV_.ToUpper().Contains(b.dd.뀾꿾()); } }

        /// <summary>
        /// Runs a query on every read, with the header journal number as parameter. It is true only
        /// when the numeric result is above zero, so repeated reads hit the database each time.
        /// </summary>
        public bool EsLiquidacionConsignada { get
            {
                string ssql = b.dd.뀾뀜();
                EN.DB.AddParameter(b.dd.뀣(), Cab.ASIENT_);
                return EN.DB.GetNumber(ssql) > 0;
            } }
        /// <summary>
        /// For a consignment settlement the kind is tested in a fixed order: CERDO, then POLLO,
        /// then CARNE, and the first match wins. A consignment matching none returns the b.dd.뀌()
        /// value without asking for a use case. Any other voucher looks up a use case keyed by a
        /// prefix joined to Codigo.
        /// </summary>
        public string GetUseCaseLiquidacion { get
            {
                string useCase;
                if (EsLiquidacionConsignada)
                {
                    if (EsLiquidacionDeCERDO)
                    {
                        useCase = Sis.GetUseCase(b.dd.뀻뀋(), b.dd.뀾끈()
                            , b.dd.뀌(), false, b.dd.뀌());
                        return useCase;
                    }
                    else if (EsLiquidacionDePOLLO)
                    {
                        useCase = Sis.GetUseCase(b.dd.뀻뀋(), b.dd.뀾끧()
                            , b.dd.뀌(), false, b.dd.뀌());
                        return useCase;
                    }
                    else if (EsLiquidacionDeCARNE)
                    {
                        useCase = Sis.GetUseCase(b.dd.뀻뀋(), b.dd.뀾끙()
                            , b.dd.뀌(), false, b.dd.뀌());
                        return useCase;
                    }
                    return b.dd.뀌();
                }
                useCase = Sis.GetUseCase(b.dd.뀻뀵(), b.dd.뀻뀴() + Codigo
                    , b.dd.뀌(), false, b.dd.뀌());
                return useCase;
            } }

        /// <summary>
        /// The totals below have private setters, so only code in this class can change them;
        /// outside callers only read them.
        /// </summary>
        decimal canArticulos_ = default(decimal);
        public decimal CanArticulos
        {
            get
            {
                return canArticulos_;
            }

            private set
            {
                canArticulos_ = value;
            }
        }

        decimal rentabilidad_ = default(decimal);
        public decimal Rentabilidad
        {
            get
            {
                return rentabilidad_;
            }

            private set
            {
                rentabilidad_ = value;
            }
        } 

        decimal canBultos_ = default(decimal);
        public decimal CanBultos
        {
            get
            {
                return canBultos_;
            }

            private set
            {
                canBultos_ = value;
            }
        }

        decimal canKilos_ = default(decimal);
        public decimal CanKilos
        {
            get
            {
                return canKilos_;
            }

            private set
            {
                canKilos_ = value;
            }
        }

        decimal canCajas_ = default(decimal);
        public decimal CanCajas
        {
            get
            {
                return canCajas_;
            }

            private set
            {
                canCajas_ = value;
            }
        }

        decimal totalAplicadoEnMonedaOriginal_ = default(decimal);
        public decimal TotalAplicadoEnMonedaOriginal
        {
            get
            {
                return totalAplicadoEnMonedaOriginal_;
            }

            private set
            {
                totalAplicadoEnMonedaOriginal_ = value;
            }
        }

        /// <summary>
        /// Created on first read and cached in ArtHelper_. DtDet also uses it to build composition
        /// tables.
        /// </summary>
        public BE_Stock.BEStock StockHelper
        {
            get
            {
                if (ArtHelper_ == null)
                    ArtHelper_ = new BE_Stock.BEStock(EN);
                return ArtHelper_;
            }
        }

        /// <summary>
        /// Created on first read and cached in TesoHelper_. CambioMoneda uses it to fetch the rate.
        /// </summary>
        public BE_Tesoreria.BETesoreria TesoreriaHelper
        {
            get
            {
                if (TesoHelper_ == null)
                    TesoHelper_ = new BE_Tesoreria.BETesoreria(EN);
                return TesoHelper_;
            }
        }

        /// <summary>
        /// Reloads MCaja before checking it. The box counts as open when a movement number is set
        /// and no closing date has been recorded, that is, FECCIE_ is still default(DateTime).
        /// </summary>
        public bool CajaAbierta { get
            {
                MCaja.Validar();
                return MCaja.NROMOV_ != 0 && MCaja.FECCIE_ == default(DateTime);
            } }

        private int idProxComp_ = 0;

        /// <summary>
        /// Calls DtReglas twice, first with true and then with false, for the same rule id. The
        /// answer is true only when the first call returns a table and the second one has rows.
        /// </summary>
        public bool HayReglasParaAplicar(int IDComproRegla = 0)
        {
            return DtReglas(true,IDComproRegla) != null && DtReglas(false,IDComproRegla).Rows.Count > 0;
        }

        /// <summary>
        /// CampoCtaParaListaPorDefecto picks the source. 0 gives list 0, 1 reads NUMER1_ of the
        /// account, and any other value, for example 2 or -1, reads NUMER2_.
        /// </summary>
        public short ListaXDefecto
        {
            get
            {
                switch (CampoCtaParaListaPorDefecto)
                {
                    case 0:
                        return 0;
                    case 1:
                        return import.NNInt16(Cta.NUMER1_);
                    default:
                        return import.NNInt16(Cta.NUMER2_);
                }
            }
        }

        /// <summary>
        /// Joins the formatted point of sale, cash-box number and movement number with a separator.
        /// The value therefore depends on the loaded MCaja.
        /// </summary>
        public string DefaultNroAutoriCupon { get
            {
                return PtoVta.ToString(b.dd.뀻뀿()) + b.dd.뀥()
                    + MCaja.NROCAJ_.ToString(b.dd.뀻뀿()) + b.dd.뀥()
                    + MCaja.NROMOV_.ToString().Trim();
            } }
        /// <summary>
        /// Built from the current local clock in the given format, so each call can return a
        /// different value.
        /// </summary>
        public string DefaultNroCupon { get
            {
                return System.DateTime.Now.ToString(b.dd.뀾뀙());
            } }

        /// <summary>
        /// With no separate holder (Tit.NUMINT_ is 0) the account is tested; otherwise the holder
        /// is tested. Both need REGIVA_ equal to 3 and a name containing the marker text.
        /// </summary>
        public bool EsConsumidorFinal { get
            {
                if (Tit.NUMINT_ == 0)
                {
                    return Cta.REGIVA_ == 3 & Cta.NOMBRE_.ToUpper().Contains(b.dd.뀨꿹());
                }
                else
                {
                    return Tit.REGIVA_ == 3 & Tit.NOMBRE_.ToUpper().Contains(b.dd.뀨꿹());
                }
            } }

        public bool HayCancelacion { get; private set; }
        /// <summary>
        /// True when the header total is greater than DEDTOT_. Equal or lower totals give false.
        /// </summary>
        public bool HayPagoACta { get
            {
                return Cab.TOTAL_ > Cab.DEDTOT_;
            } }

        /// <summary>
        /// The getter also writes the built number into Cab.NROCOM_, so reading it changes the
        /// header.
        /// </summary>
        public string NroComGraba { get
            {
                Cab.NROCOM_ = PtoVta.ToString(b.dd.뀻뀿()) + Numero.ToString(b.dd.끏() ) + Letra.Trim().ToUpper();
                return Cab.NROCOM_;
            }
        set {
                // Only a 13-character value is taken: 4 characters of point of sale, the next 8 of
                // number and 1 letter, for example "0001" + "00001234" + "A". Any other length is
                // ignored, and the header keeps its old number.
                if(value.Length== 13)
                {
                    PtoVta = import.NNInt16(import.Left(value, 4));
                    Numero = import.NNInt32(value.Substring(4, 8));
                    Letra = import.Right(value, 1);
                    Cab.NROCOM_ = value;
                }
            } }

        /// <summary>
        /// MV, RIV, RegIBR, Locali, Caja, MCaja, LIS, Cta, Tit and CEN below all follow one
        /// pattern. Each is created with EN on first read, and its setter can replace it, including
        /// with null, which makes the next read create a fresh one.
        /// </summary>
        private MOVVENTAS MV_;
        public MOVVENTAS MV { get
            {
                if (MV_ == null)
                {
                    MV_ = new MOVVENTAS(EN);
                }
                return MV_;
            } set {
                MV_ = value;
            } }

        private REGIVA RIV_;
        public REGIVA RIV
        {
            get
            {
                if (RIV_ == null)
                {
                    RIV_ = new REGIVA(EN);
                }
                return RIV_;
            }
            set
            {
                RIV_ = value;
            }
        }

        private REGIBR RIB_;
        public REGIBR RegIBR
        {
            get
            {
                if (RIB_ == null)
                {
                    RIB_ = new REGIBR(EN);
                }
                return RIB_;
            }
            set
            {
                RIB_ = value;
            }
        }

        private LOCALIDADES Loc_;
        public LOCALIDADES Locali {
            get {
                if (Loc_ == null)
                {
                    Loc_ = new LOCALIDADES(EN);
                }
                return Loc_;
            } set {
                Loc_ = value;
            } }


        /// <summary>
        /// Uses Locali as currently loaded. The NroCtaCte setter loads it only when there is no
        /// separate holder, so otherwise it may hold an older locality.
        /// </summary>
        public string DomicilioCompleto { get
            {
                return Cta.DOMICI_.Trim() + b.dd.꿼() + Cta.BARRIO_.Trim() + b.dd.꿼() + Locali.NOMBRE_.Trim();
            } }

        CAJAS Caja_ = null;
        

        public CAJAS Caja {
            get
            {
                if (Caja_ == null)
                {
                    Caja_ = new CAJAS(EN);
                }
                return Caja_;
            } set {
                Caja_ = value;
            } }

        MOVCAJAS MCaja_ = null;
        public MOVCAJAS MCaja
        {
            get
            {
                if (MCaja_ == null)
                {
                    MCaja_ = new MOVCAJAS(EN);
                }
                return MCaja_;
            }
            set
            {
                MCaja_ = value;
            }
        }

        /// <summary>
        /// The setter loads the movement first, because the cash-box number is taken from MCaja
        /// after its Validar. Caja is then loaded for that box. The getter does no lookup.
        /// </summary>
        public int TurnoCaja
        {
            get
            {
                return MCaja.NROMOV_;
            }
            set
            {
                MCaja.NROMOV_ = value;
                MCaja.Validar();
                Caja.NUMERO_ = MCaja.NROCAJ_;
                Caja.Validar();
            }
        }
        public event HayEventoEventHandler HayEvento;

        LISTAPRECIOS lis_ = null;
        public LISTAPRECIOS LIS {
            get
            {
                if (lis_ == null )
                {
                    lis_ = new LISTAPRECIOS(EN);
                }
                return lis_;
            } set {
                lis_ = value;
            } }

        private CUENTAS Cta_;
        public CUENTAS Cta
        {
            get
            {
                if (Cta_ == null)
                {
                    Cta_ = new CUENTAS(EN);
                }
                return Cta_;
            }
            set
            {
                Cta_ = value;
            }
        }

        private CUENTAS Tit_;
        public CUENTAS Tit
        {
            get
            {
                if (Tit_ == null)
                {
                    Tit_ = new CUENTAS(EN);
                }
                return Tit_;
            }
            set
            {
                Tit_ = value;
            }
        }

        /// <summary>
        /// The getter reloads Tit from the header holder number on every read.
        /// </summary>
        public int NroCtaCteTit
        {
            get
            {
                Tit.NUMINT_ = Cab.NUMTIT_;
                Tit.Validar();
                return Cab.NUMTIT_;
            }
            set
            {
                Cab.NUMTIT_ = value;
                Tit.NUMINT_ = value;
                // A failed lookup clears name and address so that the previous holder's data does
                // not stay on the record.
                if (!Tit.Validar())
                {
                    Tit.NOMBRE_ = b.dd.뀌();
                    Tit.DOMICI_ = b.dd.뀌();
                }
                // The header holder name is overwritten only when the holder differs from the
                // account or the name is still empty. This keeps a name already typed for the
                // account's own holder. The CUIT is always copied.
                if (Cab.CTACTE_ != Cab.NUMTIT_ || String.IsNullOrEmpty(Cab.TITULA_))
                {
                    Cab.TITULA_ = Tit.NOMBRE_;
                }
                Cab.CUIT_ = Tit.CUIT_;
            }
        }

        public int NroCtaCte
        {
            get
            {
                Cta.NUMINT_ = Cab.CTACTE_;
                Cta.Validar();
                return Cab.CTACTE_;
            }
            // Also clears the saldo flags, so balances are computed again for the new account.
            set
            {
                Cab.CTACTE_ = value;
                Cta.NUMINT_ = value;
                if (!Cta.Validar())
                {
                    Cta.NOMBRE_ = b.dd.뀌();
                    Cta.DOMICI_ = b.dd.뀌();
                }
                // With no holder set, the account becomes its own holder through NroCtaCteTit, and
                // its locality is loaded for DomicilioCompleto.
                if (Cab.NUMTIT_ == 0)
                {
                    NroCtaCteTit = value;
                    Locali.NUMERO_ = Cta.LOCALI_;
                    Locali.Validar();
                }
                YaDevolviSaldo = false;
                YaDevolviSaldoCheques = false;
            }
        }

        CENTROS_COSTO cen_ = null;
        public CENTROS_COSTO CEN {
            get
            {
                if (cen_ == null)
                {
                    cen_ = new CENTROS_COSTO(EN);
                }
                return cen_;
            } set {
                cen_ = value;
            } }

        public decimal Recargo { get; set; }
        public decimal Descuento { get; set; }

        /// <summary>
        /// Helper voucher that the cancellation report and style below read. They work only once
        /// AuxCom has been assigned.
        /// </summary>
        BEComprobantes AuxCom = null;
        /// <summary>
        /// Reloads the style record only when AuxCom.Estilo is positive and differs from the one
        /// loaded. With Estilo 0 or below it returns the report of whatever style Est already
        /// holds.
        /// </summary>
        public string ReporteCancelatorio {
            get
            {
                if (AuxCom.Estilo > 0)
                {
                    if (AuxCom.Est.NUMERO_ != AuxCom.Estilo)
                    {
                        AuxCom.Est.NUMERO_ = AuxCom.Estilo;
                        AuxCom.Est.Validar();
                    }
                }
                return AuxCom.Est.RPTXML_;
            }
        }
        /// <summary>
        /// Returns the talonario style when the voucher was not generated and its own style is not
        /// -1, or when its own style is 0. For example, not generated with style 5 gives the
        /// talonario style, generated with 5 gives 5, and not generated with -1 gives -1.
        /// </summary>
        public Int16 EstiloCancelatorio
        {
            get
            {
                if ((!AuxCom.EsGenerado && AuxCom.Com.ESTILO_ != -1) || AuxCom.Com.ESTILO_ == 0)
                {
                    return AuxCom.Tal.ESTILO_;
                }
                return AuxCom.Com.ESTILO_;
                
            }
        }

        BE_Stock.BEStock ArtHelper_ = null;
        BE_Tesoreria.BETesoreria TesoHelper_ = null;

        /// <summary>
        /// On first creation the header date is set to the server date. A header assigned through
        /// the setter keeps its own date.
        /// </summary>
        public MOVCONTABLES Cab
        {
            get
            {
                if (Cab_ == null)
                {
                    Cab_ = new MOVCONTABLES(EN);
                    Cab_.FECHA_ = EN.FechaServer();
                }
                return Cab_;
            }
            set
            {
                Cab_ = value;
            }
        }


        public ASIENTOS Asi
        {
            get
            {
                if (Asi_ == null)
                {
                    Asi_ = new ASIENTOS(EN);
                }
                return Asi_;
            }
            set
            {
                Asi_ = value;
            }
        }

        /// <summary>
        /// An omitted date means now. Rate and currency are written to the header only when the
        /// currency record validates; otherwise the header is left unchanged, although Mon.NUMERO_
        /// already holds the new id.
        /// </summary>
        public void CambioMoneda(int id,DateTime fec = default(DateTime))
        {
            if (Object.Equals(fec, default(DateTime)))
            {
                fec = System.DateTime.Now;
            }
            Mon.NUMERO_ = import.NNInt16(id);
            if (Mon.Validar())
            {
                Cab.TASA_ = TesoreriaHelper.ObtenerTasa(id, 1, fec);
                Cab.MONEDA_ = import.NNInt16(id);
            }
        }

        /// <summary>
        /// Caches for the methods below. Each is filled on its first call or replaced by a table
        /// the caller passes in.
        /// </summary>
        DataTable dtDet_;
        DataTable dtApli_ = null;
        DataTable dtCup_ ;
        DataTable dtCupLiq_;
        DataTable dtEfe_;
        DataTable dtPer_;
        DataTable dtCheP_;
        DataTable dtChe3_;
        DataTable dtTran_;
        DataTable dtRetDet_;
        DataTable dtRetDin_;
        DataTable dtDtos_;
        DataTable dtCar_;
        DataTable dtReglas_;
        DataTable dtDetImp_;
        DataRow[] arrayRet = null;

        DataSet dsComposiciones_;
        #region Métodos
        /// <summary>
        /// Calcula el recargo o la bonificación aplicados a un artículo.
        /// </summary>
        /// <param name="dr">La linea del detalle de comprobante para la cual calcular los dtos o recargos del articulo.</param>
        public void CalcularDtosYRecargos(DataRow dr, int ctacte,DateTime fechaCom, DateTime fecha, DateTime fecven)
        {
            // Only one of recargo or descuento ends up non-zero; the other is written as 0 to the
            // line.
            decimal recargo;
            decimal descuento;

            recargo = 0;
            descuento = 0;

            int DiasVenc;
            int DiasProntoPago;

            // Both counts are the voucher date minus the other date. DiasVenc is positive when the
            // voucher date is after the due date.
            DiasVenc = (fechaCom - fecven).Days;
            DiasProntoPago = (fechaCom - fecha).Days;

            if (dr != null)
            {
                string ssql = b.dd.뀨뀻();
                EN.DB.AddParameter(b.dd.뀨끮(), DiasProntoPago);
                EN.DB.AddParameter(b.dd.뀨뀟(), DiasVenc);
                EN.DB.AddParameter(b.dd.뀨꿿(), ctacte);
                EN.DB.AddParameter(b.dd.뀨뀧(), import.NNString(dr[b.dd.끮뀫()]));
                EN.DB.AddParameter(b.dd.뀨뀾(), Cta.TIPO_);
                DataTable t = EN.Query(ssql);
                // With no matching row the line keeps its current values.
                if (t != null && t.Rows.Count > 0)
                {
                    Decimal recdto = import.NNDecimal(t.Select().FirstOrDefault()[b.dd.뀨뀨()]);
                    Boolean Convierte = import.NNInt16(t.Select().FirstOrDefault()[b.dd.뀨끥()]) == 1; //1 es true, 0 es false
                    Decimal Monto = import.NNDecimal(dr[b.dd.뀟끎()]);
                    // When the convert flag is 1, the amount is taken from another column times
                    // the ratio of two line columns, rounded to 2 decimals. For example 50 times
                    // 4/2 gives 100.00.
                    if (Convierte)
                    {
                        Decimal Tasa = import.NNDecimal(dr[b.dd.뀨뀭()]) / import.NNDecimal(dr[b.dd.뀨뀂()]);
                        Decimal Fact = import.NNDecimal(dr[b.dd.뀨뀌()]) * Tasa;
                        Monto = Math.Round(Fact, 2);
                    }
                    if (import.NNInt16(t.Select().FirstOrDefault()[b.dd.뀨끣()]) == 1)
                    {
                        // Monto - (Monto - Monto*p/100) equals Monto*p/100. For example an amount
                        // of 200 at 5 gives 10.
                        recargo = Monto - (Monto - Monto * (recdto / 100));
                    }
                    else
                    {
                        descuento = Monto - (Monto - Monto * (recdto / 100));
                    }

                    dr[b.dd.끮뀿()]=(Math.Round(recargo,2));
                    dr[b.dd.끮뀝()]=(Math.Round(descuento,2));
                }
            }
        }
        

        /// <summary>
        /// A passed table replaces the cache. Otherwise a non-zero account or journal number forces
        /// a new query, while a call with all defaults returns the cached table.
        /// </summary>
        public DataTable DtApli(int nCta = 0, int nroAsiConsulta = 0,int nUni = 0 , int nSuc=0, DataTable dtApl= null)
        {
            if (dtApl != null)
            {
                dtApli_ = dtApl;
                return dtApli_;
            }
            if (dtApli_ == null || nroAsiConsulta != 0 || nCta != 0)
            {
                string psql;

                // Without a journal number, pending items are listed for account, branch and
                // server date. An extra filter from ListaCobPag is appended when it is not empty,
                // and a unit filter when nUni is non-zero.
                if (nroAsiConsulta == 0)
                {
                    EN.DB.AddParameter(b.dd.뀨뀣(), nCta);
                    EN.DB.AddParameter(b.dd.뀨끆(), nSuc);
                    EN.DB.AddParameter(b.dd.뀨뀤(), EN.FechaServer());
                    string ssqlLp = ListaCobPag;
                    psql = b.dd.뀨끄() + (!String.IsNullOrEmpty(ssqlLp)
                        ? b.dd.뀨끞() + ssqlLp + b.dd.뀨끌() 
                        : b.dd.뀌()).ToString();
                    if (nUni != 0)
                    {
                        EN.DB.AddParameter(b.dd.뀨꿸(), nUni);
                        psql += b.dd.뀨뀲();
                    }
                }
                else
                {
                    EN.DB.AddParameter(b.dd.뀨뀒(), nroAsiConsulta);
                    // For an existing journal, internal vouchers use one query. Others use another
                    // query that also passes the header date.
                    if (EsInterno)
                    {
                        psql = b.dd.뀨꿼();
                    }
                    else
                    {
                        EN.DB.AddParameter(b.dd.뀨뀤(), Cab.FECHA_);
                        psql = b.dd.뀨뀪();
                    }
                }
                dtApli_ = EN.Query(psql);
            }
            return dtApli_;
        }

        /// <summary>
        /// Returns the cached detail, or on the first call an empty table with the detail columns.
        /// </summary>
        public DataTable DtDet()
        {
            return DtDet(0,null);
        }

        public DataTable DtDet( int nAsi = 0,DataTable dtDetalle = null)
        {
            if (dtDetalle != null)
            {
                dtDet_ = dtDetalle;
                return dtDet_;
            }
            // With nAsi 0 the query is run only for its column layout, and its rows are cleared.
            // With a journal number the stored lines are loaded and reshaped below.
            if (dtDet_ == null || nAsi != 0)
            {
                string psql = b.dd.뀨끅();
                EN.DB.AddParameter(b.dd.뀨꿸(), MuestraColumnaEnUnidad);
                EN.DB.AddParameter(b.dd.뀨끠(), Cab.FECHA_);
                if (nAsi != 0)
                {
                    psql += b.dd.뀨끯();
                    EN.DB.AddParameter(b.dd.뀣(), nAsi);
                }

                dtDet_ = EN.Query(psql);
                dtDet_.TableName = b.dd.뀨뀆();
                if (nAsi == 0)
                    dtDet_.Rows.Clear();
                else
                {
                    DataRow dr;
                    
                    //Revisamos los renglones de opcionales
                    for (int i = dtDet_.Rows.Count - 1; i >= 0; i -= 1)
                    {
                        dr = dtDet_.Rows[i];
                        if (i > 0)
                        {
                            DataRow drAnt = dtDet_.Rows[i - 1];
                            // An optional row with a non-zero price is folded into the row before
                            // it. Its price is stored separately and also added to the previous
                            // price, so 100 followed by an optional 20 gives 120. Its code is
                            // copied and a marker set to 1, and then the row is removed.
                            if (import.NNBoolean(dr[b.dd.뀨끊()]) && import.NNDecimal(dr[b.dd.뀨끛()]) != 0)
                            {
                                //Se los aplicamos al anterior
                                decimal mPre = import.NNDecimal(dr[b.dd.뀨끛()]);
                                drAnt[b.dd.뀨뀝()] = mPre;
                                drAnt[b.dd.뀨끛()] = import.NNDecimal(drAnt[b.dd.뀨끛()]) + mPre;
                                drAnt[b.dd.뀨뀿()] = import.NNString(dr[b.dd.뀦()]);
                                drAnt[b.dd.뀨뀦()] = 1;
                                //Y lo quitamos
                                dtDet_.Rows.Remove(dr);
                            }
                        }
                    }
                    // Commits the removals so the rows are Unchanged. SetAdded below is only
                    // allowed on Unchanged rows.
                    dtDet_.AcceptChanges();

                    // Composition tables from a previous load are dropped so that components of
                    // two vouchers do not mix.
                    DsComposiciones.Tables.Clear();

                    //Revisamos los renglones de Compuestos
                    for (int i = dtDet_.Rows.Count - 1; i >= 0; i -= 1)
                    {
                        dr = dtDet_.Rows[i];

                        // A row with a parent id that is not itself flagged as a component gets a
                        // flag set to true.
                        if (import.NNInt32(dr[b.dd.뀨뀯()]) != 0 && !import.NNBoolean(dr[b.dd.뀨끋()]))
                        {
                            dr[b.dd.뀨뀘()] = true;
                        }

                        // A component row moves to a per-parent table named with a prefix plus the
                        // parent id. That table is created on first use from an empty composition
                        // query, and the row is then removed from the detail.
                        if (import.NNBoolean(dr[b.dd.뀨끋()] )&& import.NNInt32(dr[b.dd.뀨뀯()]) != 0)
                        {
                            if (!DsComposiciones.Tables.Contains(b.dd.뀨끃()+import.NNInt32(dr[b.dd.뀨뀯()]).ToString()))
                            {
                                StockHelper.DtComp = StockHelper.ConsultarComposicion(b.dd.뀌(), 0, b.dd.뀨끐(), decimal.One);
                                StockHelper.DtComp.TableName = b.dd.뀨끃() + import.NNInt32(dr[b.dd.뀨뀯()]).ToString();
                                DsComposiciones.Tables.Add(StockHelper.DtComp);
                            }

                            DataRow drComp = DsComposiciones.Tables[b.dd.뀨끃() + import.NNInt32(dr[b.dd.뀨뀯()]).ToString()].NewRow();
                            drComp[b.dd.뀦()] = dr[b.dd.뀦()];
                            drComp[b.dd.뀨뀥()] = dr[b.dd.뀨뀥()];
                            drComp[b.dd.뀨끉()] = dr[b.dd.뀨끛()];
                            drComp[b.dd.뀨뀚()] = dr[b.dd.뀨끛()];
                            drComp[b.dd.뀟뀫()] = dr[b.dd.뀟뀫()];
                            DsComposiciones.Tables[b.dd.뀨끃() + import.NNInt32(dr[b.dd.뀨뀯()]).ToString()].Rows.Add(drComp);

                            dtDet_.Rows.Remove(dr);
                        }
                    }
                    dtDet_.AcceptChanges();

                    // When VAT is not itemized, the price is rebuilt from the net price and rate,
                    // rounded to 4 places. For example 100 at 21 gives 121.0000.
                    bool descuentoAlTotal = !DiscrIVA();
                    foreach (DataRow drl in dtDet_.Rows)
                    {
                        // Marking each line as Added makes a later save treat the loaded lines as
                        // new. The listed columns are reset before CalcSubTot recomputes the line.
                        drl.SetAdded();
                        drl[b.dd.뀾끂()] = 0;
                        drl[b.dd.뀨뀏()] = 0;
                        drl[b.dd.뀨끀()] = 0;
                        drl[b.dd.뀟뀕()] = 0;
                        drl[b.dd.뀨꿽()] = 0;
                        if (descuentoAlTotal)
                        {
                            drl[b.dd.뀨끛()] = Math.Round(import.NNDecimal(drl[b.dd.뀨끱()]) * (1 + import.NNDecimal(drl[b.dd.꿿끂()])/100),4);
                        }
                        // For a foreign currency with a non-zero rate, both prices are divided by
                        // the rate. The VAT-inclusive price set just above is the one divided. For
                        // example, 1000 at a rate of 200 gives 5.
                        if (Cab.MONEDA_ != 1 && Cab.TASA_ != 0)
                        {
                            drl[b.dd.뀨끛()] = (descuentoAlTotal ? import.NNDecimal(drl[b.dd.뀨끛()]) : import.NNDecimal(drl[b.dd.뀨끱()])) / Cab.TASA_;
                            drl[b.dd.뀨끖()]  = import.NNDecimal(drl[b.dd.뀨뀩()]) / Cab.TASA_;
                        }
                        CalcSubTot(drl);
                    }
                }
            }

            return dtDet_;
        }

        public DataTable DtLiq { get; set; }
        public DataRow DrCheRec { get; set; }

        /// <summary>
        /// Replaces the settled-coupon cache with the given table.
        /// </summary>
        public DataTable SetDtCupLiq(DataTable dtCupLi)
        {
            return DtCupLiq( 0, 0, false,dtCupLi);
        }

        public DataTable DtCupLiq()
        {
            return DtCupLiq(0, 0, false, null);
        }

        /// <summary>
        /// A passed table replaces the cache. With nAsi 0 the cache is rebuilt only when Recargar
        /// is true or it is empty. A non-zero nAsi always reloads the coupons settled in that
        /// journal.
        /// </summary>
        public DataTable DtCupLiq(int nAsi = 0, int nTar = 0, bool Recargar = false, DataTable dtCupLi = null)
        {
            if (dtCupLi != null)
            {
                dtCupLiq_ = dtCupLi;
                return dtCupLiq_;
            }
            else if (nAsi == 0)
            {
                if (Recargar || dtCupLiq_ == null)
                {
                    // Uses a new tesoreria helper, not TesoreriaHelper. The filter carries the
                    // current TurnoCaja, fixed values, and the card number only when nTar is
                    // non-zero.
                    BE_Tesoreria.BETesoreria tesohelper = new BE_Tesoreria.BETesoreria(EN);
                    Dictionary<string, object> info = new Dictionary<string, object> {
                        { b.dd.끮꿷(), 1 }
                        ,{ b.dd.뀨끍(), TurnoCaja}
                        , { b.dd.뀨끫(), 0 }
                        , { b.dd.뀨뀵(), 1 }
                    };
                    if (nTar != 0)
                    {
                        info.Add(b.dd.뀟뀿(), nTar);
                    }
                    dtCupLiq_ = tesohelper.ConsultarDetalleTarjetas(info, EsPresupuesto, false, b.dd.뀨뀴());
                    // The added column exists only on this path; tables loaded by journal or
                    // passed in do not get it.
                    dtCupLiq_.Columns.Add(b.dd.뀟끎(), Type.GetType(b.dd.뀨뀋()));
                }
                return dtCupLiq_;
            
            }
            else
            {
                BE_Tesoreria.BETesoreria tesohelper = new BE_Tesoreria.BETesoreria(EN);
                dtCupLiq_ = tesohelper.ConsultarCuponesLiquidados(nAsi);
                return dtCupLiq_;
            }
        }

        public DataTable DtInfoPerIBR { get; set; }
        public DataTable DtInfoPerMun { get; set; }
        /// <summary>
        /// Public totals that stay at zero until some code assigns them.
        /// </summary>
        public decimal InfoPerIBRVtas = decimal.Zero;
        public decimal InfoPerIBRVtasNeto = decimal.Zero;
        public decimal InfoPerMunVtas = decimal.Zero;
        public decimal InfoPerMunVtasNeto = decimal.Zero;

        /// <summary>
        /// A passed table replaces the cache. Otherwise asiento 0 queries by voucher type Com.TIPO_
        /// and a non-zero asiento reloads that journal's tax detail.
        /// </summary>
        public DataTable DtDetImp(int asiento = 0,DataTable dtDetIm = null)
        {
            if (dtDetIm != null)
            {
                dtDetImp_ = dtDetIm;
                return dtDetImp_;
            }
            if (dtDetImp_ == null || asiento != 0)
            {
                string psql;
                if (asiento == 0)
                {
                    psql = b.dd.뀨뀎();
                    EN.DB.AddParameter(b.dd.뀨꿶(), Com.TIPO_);
                }
                else
                {
                    psql = b.dd.뀨끘();
                    EN.DB.AddParameter(b.dd.뀨뀺(), asiento);
                }
                dtDetImp_ = EN.Query(psql);
                // A null result is stored as is. A loaded table is named and committed so that its
                // rows start Unchanged.
                if (dtDetImp_ != null)
                {
                    dtDetImp_.TableName = b.dd.뀨뀷();
                    dtDetImp_.AcceptChanges();
                }
            }
            return dtDetImp_;
        }

        public string UseCase { get; set; }

        #endregion
    }
}
