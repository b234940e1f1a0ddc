/*
 * Wraps one voucher type (comprobante) and the talonario it is issued from, building its table
 * objects on first use and answering questions about it. It assigns numbers from database
 * generators and can check them against the CAE service. It runs listing queries for vouchers and
 * talonarios, and does transactional writes for batch voids, images, and copying or deleting a
 * voucher type. Almost everything depends on Codigo, whose setter validates the COMPROBANTES
 * record and raises CambiaCodigo. SetTalonario then loads the talonario, the letter, the print
 * style and IdTalona. Behaviour flags come from two sources: the key list in Com.COMPOR_, read
 * through Compor, and extra-reference records selected with EN.PH.Setear. Resetear drops the
 * cached table objects so the next access rebuilds them.
 */
namespace BE_Comprobantes {
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Globalization;
    using SylaVel;
    using BE_Stock;
    using Comunes;
    using StorageSystem;
    using static BE_Comprobantes.QueryComprobantes;
    using static SylaVel.Tabla;
    using static Comunes.FuncionesComunes;

    /// <summary>
    /// Help para generar y consultar comprobantes
    /// </summary>
    public partial class BEComprobantes {
        #region Campos
        /// <summary>
        /// Backing fields for the lazily built table objects behind Com, Tal, CxT, Est and Mon.
        /// Resetear sets exactly these five back to null. Uni_ and Dep_ are not touched by Resetear
        /// and survive a reset.
        /// </summary>
        private COMPROBANTES Com_;
        private TALONARIOS Tal_;
        private COMPROXTAL CxT_;
        private ESTILOIMPRESION Est_;
        private MONEDAS Mon_;
        /// <summary>
        /// Uni_ is built once and reused by MuestraColumnaEnUnidad_Nombre, which rewrites its
        /// NUMERO_ on every read. Dep_ can also be replaced from outside through the Dep setter.
        /// </summary>
        private UNIDADES Uni_;
        private DEPOSITOS Dep_;
        /// <summary>
        /// Cache for CtaXDifCambio. Only a non-empty result is kept, so an empty answer is asked of
        /// the database again on every read.
        /// </summary>
        private string CtaXDifCambio_;
        /// <summary>
        /// Cache for HayMonedas. Only true sticks: a false result is recomputed on each read, and
        /// once true it stays true for the life of this object.
        /// </summary>
        private bool HayMonedas_;

        /// <summary>
        /// Datatable con todos los talonarios solicitados
        /// </summary>
        public DataTable dtTal;

        /// <summary>
        /// Entorno general del sistema
        /// </summary>
        public Entorno EN;

        /// <summary>
        /// Help sistema general
        /// </summary>
        private Sistema Sis_;

        public short CentroDeCostoGral = 0;

        #endregion

        #region Constructor

        /// <summary>
        /// Constructor de la clase principal de comprobantes
        /// </summary>
        /// <param name="valEN"></param>
        public BEComprobantes(Entorno valEN) {
            // Only stores the environment. No table is read here; each table object is created and
            // loaded the first time its property is used.
            EN = valEN;
        }

        #endregion

        #region Properties

        /// <summary>
        /// Reads the R_SobreFacturacion extra reference. When EN.PH.Setear finds the record and
        /// BOOLE1_ is true, it returns TEXTO1_ trimmed; otherwise it returns nul.S. The next three
        /// properties repeat the same Setear and BOOLE1_ gate on the same record and differ only in
        /// which field they return. Each read calls Setear again, so the values are never cached
        /// here.
        /// </summary>
        public string CodArtSobreFac {
            get {
                string retorno = nul.S;
                if (EN.PH.Setear(GlobalesSistema.RefExtra.R_SobreFacturacion)) {
                    if (EN.PH.BOOLE1_) {
                        retorno = EN.PH.TEXTO1_.Trim();
                    }
                }
                return retorno;
            }
        }
        /// <summary>
        /// Same gate as CodArtSobreFac, returning TEXTO2_ trimmed.
        /// </summary>
        public string CodArtGastosSobreFac {
            get {
                string retorno = nul.S;
                if (EN.PH.Setear(GlobalesSistema.RefExtra.R_SobreFacturacion)) {
                    if (EN.PH.BOOLE1_) {
                        retorno = EN.PH.TEXTO2_.Trim();
                    }
                }
                return retorno;
            }
        }
        /// <summary>
        /// Same gate, returning NUMER1_ unchanged. It gives 0 when the record is absent or BOOLE1_
        /// is false, which cannot be told apart from a stored zero.
        /// </summary>
        public decimal PorcenSobreFac {
            get {
                decimal retorno = 0;
                if (EN.PH.Setear(GlobalesSistema.RefExtra.R_SobreFacturacion)) {
                    if (EN.PH.BOOLE1_) {
                        retorno = EN.PH.NUMER1_;
                    }
                }
                return retorno;
            }
        }
        /// <summary>
        /// Same gate, returning MEMO1_ trimmed.
        /// </summary>
        public string CodCOMSobreFac {
            get {
                string retorno = nul.S;
                if (EN.PH.Setear(GlobalesSistema.RefExtra.R_SobreFacturacion)) {
                    if (EN.PH.BOOLE1_) {
                        retorno = EN.PH.MEMO1_.Trim();
                    }
                }
                return retorno;
            }
        }
        

        /// <summary>
        /// GetProximoNro writes CCon or CNoC and Modo on this object and calls SolicitarUltNro on
        /// it without a null check. It must therefore be assigned before GetProximoNro runs with
        /// CheckAfip on a talonario for which TieneCAE holds and LlevaCAEA does not.
        /// </summary>
        public ICAE CAEHelper { get; set; }

        /// <summary>
        /// Help ma del sistema general
        /// </summary>
        public Sistema Sis {
            // Created on first access with the same environment. EsLiquidacion reads use cases
            // through it.
            get {
                if (Sis_ == null) {
                    Sis_ = new Sistema(EN);
                }

                return Sis_;
            }
        }

        /// <summary>
        /// Devuelve la versión de este ensamblado con respecto a la base
        /// de datos
        /// </summary>
        public string MyVersion { get { return GetType().Assembly.GetName().Version.ToString(); } }

        /// <summary>
        /// Tabla principal del help
        /// </summary>
        public COMPROBANTES Com {
            // Created on first access. Its CODIGO_ is set through the Codigo setter, which
            // validates the record, and nearly every flag in this class reads TABLA_, TIPO_,
            // COMPOR_ or another field of this object.
            get {
                if (Com_ == null) {
                    Com_ = new COMPROBANTES(EN);
                }

                return Com_;
            }
        }

        /// <summary>
        /// Tabla principal del help
        /// </summary>
        public TALONARIOS Tal {
            // Created on first access. SetTalonario sets NUMERO_ and validates it. PtoVta reads
            // and writes BOCA_ here, so after Resetear the point of sale reads from a fresh,
            // unloaded object.
            get {
                if (Tal_ == null) {
                    Tal_ = new TALONARIOS(EN);
                }

                return Tal_;
            }
        }

        /// <summary>
        /// Tabla principal del help
        /// </summary>
        public COMPROXTAL CxT {
            // Created on first access. SetTalonario loads it by COMPRO_ plus TALONA_, and Letra
            // lives in its LETRA_ field.
            get {
                if (CxT_ == null) {
                    CxT_ = new COMPROXTAL(EN);
                }

                return CxT_;
            }
        }

        /// <summary>
        /// Tabla principal del help
        /// </summary>
        public ESTILOIMPRESION Est {
            // Created on first access. SetTalonario and Reporte set NUMERO_ to Estilo and validate
            // it to obtain RPTXML_.
            get {
                if (Est_ == null) {
                    Est_ = new ESTILOIMPRESION(EN);
                }

                return Est_;
            }
        }

        /// <summary>
        /// Tabla principal del help
        /// </summary>
        public MONEDAS Mon {
            // Created on first access and dropped by Resetear like the other four cached tables.
            get {
                if (Mon_ == null) {
                    Mon_ = new MONEDAS(EN);
                }

                return Mon_;
            }
        }

        public string EsApartirDe { get; set; }
        /// <summary>
        /// Walks the TEXTO1_ template of the R91_ReglasDeNegocio record one value at a time. It
        /// returns true as soon as a value's last three characters equal Codigo. Unlike HayReglaCon
        /// and GetReglasCon, the value is neither trimmed nor upper-cased here, so trailing spaces
        /// or lower case prevent a match. It returns false when the record is absent.
        /// </summary>
        public bool HayReglasAVerificar {
            get {
                bool retorno = false;
                if (EN.PH.Setear(GlobalesSistema.RefExtra.R91_ReglasDeNegocio)) {
                    string sPlantilla = EN.PH.TEXTO1_;
                    // The loop ends only because ExtractValor, called with ref, removes the value
                    // it returns from sPlantilla. Once the template is consumed it is empty.
                    while (!string.IsNullOrEmpty(sPlantilla)) {
                        string sValor = ExtractValor(ref sPlantilla);
                        if (Right(sValor, 3) == Codigo) {
                            retorno = true;
                            break;
                        }
                    }
                }

                return retorno;
            }
        }

        /// <summary>
        /// Each template value is trimmed and upper-cased, then must start with Codigo and end with
        /// Destino. Example: the value " abcxyz " becomes "ABCXYZ", which matches when Codigo is
        /// "ABC" and Destino is "XYZ". Destino and Codigo are compared as given, so a lower-case
        /// argument never matches. It returns false when R91 is absent.
        /// </summary>
        public bool HayReglaCon(string Destino) {
            bool retorno = false;
            if (EN.PH.Setear(GlobalesSistema.RefExtra.R91_ReglasDeNegocio)) {
                string sPlantilla = EN.PH.TEXTO1_;
                while (!string.IsNullOrEmpty(sPlantilla)) {
                    string sValor = ExtractValor(ref sPlantilla).Trim().ToUpper();
                    if (Right(sValor, 3) == Destino && Left(sValor, 3) == Codigo) {
                        retorno = true;
                        break;
                    }
                }
            }
            return retorno;
        }

        /// <summary>
        /// Collects the last three characters of every template value whose first three equal
        /// Codigo, after trimming and upper-casing. The order follows the template and duplicates
        /// are kept. The list is empty when the record is absent or nothing matches.
        /// </summary>
        public List<string> GetReglasCon() {
            List<string> retorno = new List<string>();
            if (EN.PH.Setear(GlobalesSistema.RefExtra.R91_ReglasDeNegocio)) {
                string sPlantilla = EN.PH.TEXTO1_;
                while (!string.IsNullOrEmpty(sPlantilla)) {
                    string sValor = ExtractValor(ref sPlantilla).Trim().ToUpper();
                    if (Left(sValor, 3) == Codigo) {
                        retorno.Add(Right(sValor, 3));
                    }
                }
            }
            return retorno;
        }

        /// <summary>
        /// Devuelve el número con el que se imprime en pantalla
        /// </summary>
        public string NroComMostrar { get { return Letra + sti.guion + PtoVta.ToString(mysql.PADZERO_5) + sti.guion + Numero.ToString(mysql.PADZERO_8); } }

        /// <summary>
        /// Devuelve el número como se graba en la base de datos 
        /// </summary>
        public string NroComGrabacion { get { return PtoVta.ToString(mysql.PADZERO_5) + Numero.ToString(mysql.PADZERO_8) + Letra.Trim().ToUpper(); } }

        /// <summary>
        /// Booleano que indica si es contable
        /// </summary>
        public bool EsContable { get { return Com.TABLA_ == c.CONTABLES; } }


        /// <summary>
        /// Booleano que indica si es contable
        /// </summary>
        public bool EsNOContable { get { return Com.TABLA_ == c.NOCONTA; } }

        /// <summary>
        /// Booleano que indica si afecta stock
        /// </summary>
        public bool EsDeStock { get { return Com.TABLA_ == c.STOCK; } }
        public bool EsCancelatorio { get { return Com.TABLA_ == c.CANCELATORIOS; } }

        /// <summary>
        /// Devuelve la descripción correspondiente al help en formato
        /// corto
        /// </summary>
        public string DescriCorta { get { return Codigo + sti.guion + Com.LABEL_.Trim() + mysql.BlankConGuion + (EsPresupuesto ? tsDesc.q1_X_COM : nul.S).ToString(); } }

        /// <summary>
        /// Devuelve la descripción correspondiente al help en formato
        /// largo
        /// </summary>
        public string DescriLarga {
            // Starts from Codigo, DESCRI_ and a separator, then appends one suffix for each flag
            // that holds. The table kind (non-accounting or accounting) and the Tipo-based kind
            // each add their own text. Since Tipo is a single value, at most one of the stock,
            // internal, sales, purchases, collections and payments suffixes is added. EsStock here
            // tests Tipo, not TABLA_ as EsDeStock does.
            get {
                string sRetorno = Codigo + sti.guion + Com.DESCRI_.Trim() + mysql.BlankConGuion;
                if (EsNOContable) sRetorno += tsDesc.Op2_COM;
                // For an accounting voucher, the budget text (Op4) replaces the normal accounting
                // text (Op1) instead of being added to it.
                if (EsContable) { if (EsPresupuesto) sRetorno += tsDesc.Op4_COM; else sRetorno += tsDesc.Op1_COM; }
                if (EsStock) sRetorno += tsDesc.Op3_COM;
                if (EsInterno) sRetorno += tsDesc.Op6_COM;
                if (EsVentas) sRetorno += tsDesc.Op7_COM;
                if (EsCompras) sRetorno += tsDesc.Op8_COM;
                if (EsCobros) sRetorno += tsDesc.Op9_COM;
                if (EsPagos) sRetorno += tsDesc.Op10_COM;

                // Ends with the current user's name and the company name, each introduced by its
                // own separator constant.
                sRetorno = sRetorno + mysql.NRODEMUCAMA + EN.Usuario.NOMBRE_ + mysql.NRODEVEINTE + EN.Empresa.NOMBRE_;
                return sRetorno;
            }
        }

        /// <summary>
        /// Indica si es generado
        /// </summary>
        public bool EsGenerado { get { return Com.TIPNUM_ == 2; } }

        /// <summary>
        /// True only for the stored value 1. Any other PRESUP_ value counts as a normal voucher.
        /// </summary>
        public bool EsPresupuesto { get { return Com.PRESUP_ == 1; } }

        /// <summary>
        /// Indica si tiene CAE asociado
        /// </summary>
        public bool TieneCAE {
            // IdTalona is nonzero only after a successful SetTalonario. Checking it first keeps a
            // stale or empty Tal from answering. A CAE then also needs generated numbering, a
            // sales or purchases type, and CONCAE_ on the talonario.
            get {
                if (IdTalona == 0) { return false; }
                return (EsGenerado && (EsVentas || EsCompras) && Tal.CONCAE_);
            }
        }

        /// <summary>
        /// Indica si tiene CAE asociado
        /// </summary>
        public bool LlevaCAEA {
            // Same gate as TieneCAE, but reads ESCAEA_. When this is true, GetProximoNro skips the
            // last-number request, and VuelveNumerador may roll the generator back.
            get {
                if (IdTalona == 0) { return false; }

                return (EsGenerado && (EsVentas || EsCompras) && Tal.ESCAEA_);
            }
        }

        /// <summary>
        /// Indica si es comprobante fiscal
        /// </summary>
        public bool EsFiscal {
            // Needs a loaded talonario (IdTalona nonzero), a sales type and TIPIMP_ equal to 1.
            // Every other combination is non-fiscal.
            get {
                if (IdTalona == 0) { return false; }

                return EsVentas && Tal.TIPIMP_ == 1;
            }
        }

        /// <summary>
        /// Indica si debe enviar mail cuando cierra el comprobante
        /// </summary>
        public bool SeEnviaMail {
            get {
                // True only when the R55 record is found and its BOOLE1_ is set. The &&
                // short-circuits, so BOOLE1_ is read only after Setear succeeded.
                return ((EN.PH.Setear(GlobalesSistema.RefExtra.R55_EL_ComprobanteSeEnviaAlImprimir)) &&
                        (EN.PH.BOOLE1_));
            }
        }

        /// <summary>
        /// Same pattern on the R106 record.
        /// </summary>
        public bool SeSubePDF {
            get {
                return ((EN.PH.Setear(GlobalesSistema.RefExtra.R106_ElPDFSeSubeAutomaticamente)) &&
                        (EN.PH.BOOLE1_));
            }
        }

        /// <summary>
        /// Indica si debe enviar mail cuando cierra el comprobante
        /// </summary>
        public bool NoPreguntaSiEnviaMail {
            // Reads BOOLE2_ of the same R55 record as SeEnviaMail, independently of BOOLE1_. It
            // can be true even when mail is not sent.
            get {
                return ((EN.PH.Setear(GlobalesSistema.RefExtra.R55_EL_ComprobanteSeEnviaAlImprimir)) &&
                        (EN.PH.BOOLE2_));
            }
        }

        /// <summary>
        /// NUMER1_ of the R55 record must be exactly 1. Any other number means no copy to the
        /// seller.
        /// </summary>
        public bool EnviarCopiaAlVendedor {
            get {
                return ((EN.PH.Setear(GlobalesSistema.RefExtra.R55_EL_ComprobanteSeEnviaAlImprimir)) &&
                        (EN.PH.NUMER1_ == 1));
            }
        }

        /// <summary>
        /// Same record, but tests NUMER2_ equal to 1.
        /// </summary>
        public bool EnviarSoloCopiaAlVendedor {
            get {
                return ((EN.PH.Setear(GlobalesSistema.RefExtra.R55_EL_ComprobanteSeEnviaAlImprimir)) &&
                        (EN.PH.NUMER2_ == 1));
            }
        }

        /// <summary>
        /// Indica si imprime
        /// </summary>
        public bool SeImprime { get { return Tal.IMPRIM_ || ((!EsGenerado) && Estilo != 0); } }

        /// <summary>
        /// Mirrors SeImprime with PREGUN_ in place of IMPRIM_. For a non-generated voucher with a
        /// nonzero Estilo, both properties are true whatever the talonario says.
        /// </summary>
        public bool PreguntaSiImprime { get { return Tal.PREGUN_ || ((!EsGenerado) && Estilo != 0); } }

        /// <summary>
        /// Indica si envia a vista previa
        /// </summary>
        public bool ConVistaPrevia { get { return Tal.VISPRE_; } }

        /// <summary>
        /// Casts TIPO_ straight to ETipo. A stored number outside the enum still casts, and then
        /// every EsVentas, EsCompras and similar test is false.
        /// </summary>
        public ETipo Tipo { get { return (ETipo)Com.TIPO_; } }

        /// <summary>
        /// Indica si es de ventas
        /// </summary>
        public bool EsVentas { get { return Tipo == ETipo.Ventas; } }

        /// <summary>
        /// Indica si es de compras
        /// </summary>
        public bool EsCompras { get { return Tipo == ETipo.Compras; } }

        /// <summary>
        /// Incica si es liquidación (Liquidaciones para ciencias agonomicas)
        /// </summary>
        public bool EsLiquidacion {
            // Only accounting purchase vouchers can qualify. It first looks for a use case under
            // ABO_LIQUIDATOR with node ABO_VINCULA plus Codigo, and only if that is empty tries
            // ABO_COC with the same node. Either non-empty result makes it true, so a miss costs
            // two lookups through Sis.
            get {
                if (EsCompras && EsContable) {
                    string cdo = Sis.GetUseCase(UserCase.ABO_LIQUIDATOR, UserCase.ABO_VINCULA + Codigo).ToString();
                    if (!string.IsNullOrEmpty(cdo)) {
                        return true;
                    } else {
                        cdo = Sis.GetUseCase(UserCase.ABO_COC, UserCase.ABO_VINCULA + Codigo).ToString();
                        return (!string.IsNullOrEmpty(cdo));
                    }
                } else {
                    return false;
                }
            }
        }

        /// <summary>
        /// Indica si es de cobros
        /// </summary>
        public bool EsCobros { get { return Tipo == ETipo.Cobros; } }

        /// <summary>
        /// Indica si es de pagos
        /// </summary>
        public bool EsPagos { get { return Tipo == ETipo.Pagos; } }

        /// <summary>
        /// Indica si es de stock
        /// </summary>
        public bool EsStock { get { return Tipo == ETipo.Stock; } }

        /// <summary>
        /// Indica si es interno
        /// </summary>
        public bool EsInterno { get { return Tipo == ETipo.Modulo; } }

        /// <summary>
        /// Indica si es de cobros
        /// </summary>
        public bool EsRetCobro { get { return Tipo == ETipo.RetCobro; } }

        /// <summary>
        /// Indica si es de pagos
        /// </summary>
        public bool EsRetPago { get { return Tipo == ETipo.RetPago; } }

        /// <summary>
        /// Indica si afecta stock
        /// </summary>
        public bool AfectaStock { get { return Com.AFESTK_; } }

        /// <summary>
        /// Indica si compromete stock
        /// </summary>
        public bool ComprometeStock { get { return NNBoolean(Com.CPRSTK_); } }

        /// <summary>
        /// Indica si compromete stock
        /// </summary>
        public bool DescomprometeStock { get { return NNBoolean(Com.DESCPR_); } }

        /// <summary>
        /// Indica que el comprobante es sin detalle
        /// </summary>
        public bool EsSinDetalle { get { return Com.DETALL_ == (short)EDetalle.Sin; } }

        /// <summary>
        /// Indica que el comprobante es sin detalle
        /// </summary>
        public bool EsConDetalle { get { return Com.DETALL_ == (short)EDetalle.Con; } }
        /// <summary>
        /// DETALL_ is compared to three distinct EDetalle values, so at most one of EsSinDetalle,
        /// EsConDetalle and EsDeCargaComprobantes is true.
        /// </summary>
        public bool EsDeCargaComprobantes { get { return Com.DETALL_ == (short)EDetalle.ImportacionCsv; } }

        /// <summary>
        /// Indica el estilo que lleva el comprobante con respecto a la
        /// impresión
        /// </summary>
        public short Estilo {
            // The condition reduces to this: the talonario's style is used when the voucher is
            // generated, or when Com.ESTILO_ is -1 or 0; otherwise the voucher's own style is
            // used. Examples: non-generated with ESTILO_ 5 gives 5; generated with ESTILO_ 5 gives
            // Tal.ESTILO_; non-generated with -1 gives Tal.ESTILO_.
            get {
                if (!(!EsGenerado && Com.ESTILO_ != -1) || Com.ESTILO_ == 0) { // -1 es por los modulos BPro2
                    return Tal.ESTILO_;
                } else {
                    return Com.ESTILO_;
                }
            }
        }

        public IFiscal DriverFiscal { get; set; }

        /// <summary>
        /// Reporte que se debe usar para imprimir el comprobante de este tipo
        /// </summary>
        public String Reporte {
            // Reloads Est only when Estilo is positive and differs from the style already loaded,
            // avoiding a query on repeated reads. With Estilo zero or negative it returns whatever
            // RPTXML_ the current Est already holds.
            get {
                if (Estilo > nul.N) {
                    if (Est.NUMERO_ != Estilo) { //no pierdo tiempo trayendo el dato del estilo
                        Est.NUMERO_ = Estilo;
                        Est.Validar();
                    }
                }
                return Est.RPTXML_;
            }
        }

        /// <summary>
        /// Indica si el comprobante lleva percepciones
        /// </summary>
        public bool LlevaPercepciones { get { return Com.PERCEP_ != 0; } }

        /// <summary>
        /// Devuelve o fija el codigo del comprobante
        /// </summary>
        public String Codigo {
            get { return Com.CODIGO_; }
            // Assigns first and then validates. On success CambiaCodigo fires. On failure CODIGO_
            // is set back to nul.S, so Codigo reads empty afterwards and subscribers are not told.
            set {
                Com.CODIGO_ = value;
                if (Com.Validar()) {
                    CambiaCodigo?.Invoke();
                } else {
                    Com.CODIGO_ = nul.S;
                }
            }
        }

        /// <summary>
        /// Punto de venta de la factura
        /// </summary>
        public short PtoVta {
            // The point of sale is stored on Tal, so SetTalonario's failure path and Resetear both
            // reset what this returns.
            get { return Tal.BOCA_; }
            set { Tal.BOCA_ = value; }
        }

        /// <summary>
        /// Número de la factura
        /// </summary>
        public int Numero { get; set; }

        /// <summary>
        /// Letra de la factura
        /// </summary>
        public string Letra { get { return CxT.LETRA_; } set { CxT.LETRA_ = value; } }

        /// <summary>
        /// Propiedad para cuando no quiero problemas con las transacciones
        /// </summary>
        public bool NoAtomico { get; set; }

        /// <summary>
        /// identificador de la tabla de talonario
        /// </summary>
        public int IdTalona { get; set; }

        /// <summary>
        /// Depósito en el que se emitió el comprobante
        /// </summary>
        public DEPOSITOS Dep { get { if (Dep_ == null) { Dep_ = new DEPOSITOS(EN); } return Dep_; } set { Dep_ = value; } }

        /// <summary>
        /// Raised only by the Codigo setter, after the new code validated.
        /// </summary>
        public event CambiaCodigoEventHandler CambiaCodigo;

        public delegate void CambiaCodigoEventHandler();

        /// <summary>
        /// Raised at the end of Resetear, after the five cached tables were dropped, so handlers
        /// that touch Com or Tal get freshly built objects.
        /// </summary>
        public event ResetEventHandler Reset;

        public delegate void ResetEventHandler();

        /// <summary>
        /// Asks the database on first use and caches only a non-empty answer. HayMonedas uses an
        /// empty value to mean there are no currencies.
        /// </summary>
        public string CtaXDifCambio {
            get {
                if (string.IsNullOrEmpty(CtaXDifCambio_)) {
                    CtaXDifCambio_ = EN.DB.GetString(DBGetsProperties.CtaXDifCambio);
                }
                return CtaXDifCambio_;
            }
        }
        /// <summary>
        /// Queries the currency counts only when CtaXDifCambio is non-empty, and needs both
        /// CntMonedas and CntMonedasAdic above zero. Example: counts 3 and 0 give false, and the
        /// counts are queried again on the next read.
        /// </summary>
        public bool HayMonedas {
            get {
                if (!HayMonedas_) {
                    if (!string.IsNullOrEmpty(CtaXDifCambio)) {
                        HayMonedas_ = (EN.DB.GetNumber(DBGetsProperties.CntMonedas) > 0) && (EN.DB.GetNumber(DBGetsProperties.CntMonedasAdic) > 0);
                    }
                }
                return HayMonedas_;
            }
        }

        private BE_Ventas.BEVentas VentasHelper_;
        /// <summary>
        /// Built on first use with the same environment. The setter lets a caller supply an
        /// existing instance. SetDtoXVenta takes discount data from it.
        /// </summary>
        public BE_Ventas.BEVentas VentasHelper {
            get {
                if (VentasHelper_ == null) {
                    VentasHelper_ = new BE_Ventas.BEVentas(EN);
                }
                return VentasHelper_;
            }
            set {
                VentasHelper_ = value;
            }
        }
        public bool ClaveLimCred { get; set; }
        #endregion

        #region Subproperties ComprobantesIniciales
        /// <summary>
        /// Flags in this region come from Compor: the value stored for a key in Com.COMPOR_ is
        /// compared with mysql.FLAGAPROBADO. An absent key yields nul.S, so these flags default to
        /// false until Codigo points at a voucher that lists the key.
        /// </summary>
        public bool CerrarAlGrabar { get { return Compor(GlobalesFacturacion.CERRAR_AL_GRABAR) == mysql.FLAGAPROBADO; } }
        public bool TomarFocoDirectoDG { get { return Compor(GlobalesFacturacion.TOMAR_FOCO_DG) == mysql.FLAGAPROBADO; } }
        /// <summary>
        /// The stored text goes through NNInt32; a key absent from COMPOR_ yields nul.S before
        /// conversion.
        /// </summary>
        public int Color {
            get {
                return NNInt32(Compor(GlobalesFacturacion.COLOR_DG));
            }
        }
        /// <summary>
        /// Besides the flag, CONTRA_ must trim to exactly three characters. Note that SiEtapa1_2
        /// can overwrite CONTRA_ in memory.
        /// </summary>
        public bool AbreContraCompro { get { return Compor(GlobalesFacturacion.CONTRACOMPRO) == mysql.FLAGAPROBADO && Com.CONTRA_.Trim().Length == 3; } }
        /// <summary>
        /// Also true whenever Hace2daEtapa is set, even if the flag or the counter-voucher code is
        /// missing.
        /// </summary>
        public bool ContraComproSilencioso { get { return (Compor(GlobalesFacturacion.CONTRACOMPRO_SILENCIOSO) == mysql.FLAGAPROBADO && Com.CONTRA_.Trim().Length == 3) || (Hace2daEtapa); } }

        public int LimiteLineas { get { return NNInt32(Compor(GlobalesFacturacion.LIMITELINEAS)); } }
        /// <summary>
        /// Date blocking only applies to sales vouchers. For any other type both this and
        /// BloqueaFechaMenor are false whatever COMPOR_ holds.
        /// </summary>
        public bool BloqueaFechaMayor { get { return Compor(GlobalesFacturacion.FECHAMAYOR) == mysql.FLAGAPROBADO && EsVentas; } }
        public bool BloqueaFechaMenor { get { return Compor(GlobalesFacturacion.FECHAMENOR) == mysql.FLAGAPROBADO && EsVentas; } }
        public bool PrimeroArt { get { return Compor(GlobalesFacturacion.PRIMEROELARTICULO) == mysql.FLAGAPROBADO; } }
        public bool BajarLinea { get { return Compor(GlobalesFacturacion.BAJARLINEA) == mysql.FLAGAPROBADO; } }
        public bool BotonDescripcionMemo { get { return Compor(GlobalesFacturacion.BTN_MEMODESCRIP) == mysql.FLAGAPROBADO; } }
        public bool BotonBuscadorXAtributo { get { return Compor(GlobalesFacturacion.BTN_BuscarXatributo) == mysql.FLAGAPROBADO; } }
        public bool NoPasarObservaPorRegla { get { return Compor(GlobalesFacturacion.NO_PASAR_OBSERVA_POR_REGLA) == mysql.FLAGAPROBADO; } }
        /// <summary>
        /// Numeric id of a unit read from COMPOR_. MuestraColumnaEnUnidad_Nombre turns it into a
        /// name.
        /// </summary>
        public short MuestraColumnaEnUnidad { get { return NNInt16(Compor(GlobalesFacturacion.COL_PRECIO_EN_EU)); } }
        public bool MuestraPeso { get { return NNBoolean(Compor(GlobalesFacturacion.MostrarPesoUnitario) == mysql.FLAGAPROBADO); } }
        /// <summary>
        /// Reuses Uni_ and rewrites its NUMERO_ on every read. It validates only when the id is not
        /// nul.N, and returns NOMBRE_ on success or nul.S otherwise, so no database query is made
        /// for an unset id.
        /// </summary>
        public string MuestraColumnaEnUnidad_Nombre {
            get {
                if (Uni_ == null) {
                    Uni_ = new UNIDADES(EN);
                }
                Uni_.NUMERO_ = MuestraColumnaEnUnidad;
                if (Uni_.NUMERO_ != nul.N && Uni_.Validar()) {
                    return Uni_.NOMBRE_;
                } else {
                    return nul.S;
                }
            }
        }
        public bool ConCtaMadreN1 { get { return Compor(GlobalesFacturacion.MUESTRACTAMADREN1) == mysql.FLAGAPROBADO; } }
        /// <summary>
        /// GetTalUser uses this as its last fallback and compares it against the point-of-sale
        /// column of dtTal.
        /// </summary>
        public short TalonarioPorDefecto { get { return NNInt16(Compor(GlobalesFacturacion.TALONARIOPORDEFECTO)); } }
        public bool ValidaCtaAFIP { get { return NNString(Compor(GlobalesFacturacion.VALIDAARCHIVOAFIP_ICCUENTAS)) == mysql.FLAGAPROBADO; } }
        /// <summary>
        /// Returns null when the entry is empty. Otherwise it splits on commas without trimming, so
        /// "1, 2" yields "1" and " 2". Compor runs twice on the non-empty path.
        /// </summary>
        public string[] CajasHabili { get { if (NNString(Compor(GlobalesFacturacion.CajaHabilitadas)) == "") { return null; } else return NNString(Compor(GlobalesFacturacion.CajaHabilitadas)).Split(','); } }

        public bool MostrarOrden { get { return NNString(Compor(GlobalesFacturacion.MUESTRACAMPOORDEN)) == mysql.FLAGAPROBADO; } }

        public bool AceptaExcel { get { return NNString(Compor(GlobalesFacturacion.COPIAR_DESDE_EXCEL)) == mysql.FLAGAPROBADO; } }

        public bool MuestraModos { get { return NNString(Compor(GlobalesFacturacion.MUESTRA_MODOS_DIFER)) == mysql.FLAGAPROBADO; } }

        public int ReportePostGrabacion { get { return NNInt32(Compor(GlobalesFacturacion.REPORTE_POST_GRABAR)); } }
        public string ImpresoraParaReportePostGrabacion { get { return Compor(GlobalesFacturacion.IMPRESORA_REPORTE_POST_GRABAR); } }
        public bool EnviarPorAPI { get { return NNString(Compor(GlobalesFacturacion.ENVIAR_API)) == mysql.FLAGAPROBADO; } }
        public bool NoPasarNroPorRegla { get { return NNString(Compor(GlobalesFacturacion.No_Pasar_Numero_Por_Regla)) == mysql.FLAGAPROBADO; } }
        /// <summary>
        /// Sales only. EsModoSeguro requires this to be true before it touches the R1 record.
        /// </summary>
        public bool EsPtoVta { get { return ((Compor(GlobalesFacturacion.PuntoVenta) == mysql.FLAGAPROBADO) && EsVentas); } }
        public bool HeredaFecha { get { return ((Compor(GlobalesFacturacion.HeredaFecha) == mysql.FLAGAPROBADO)); } }
        public bool CampoCantidadEsSoloEnteros { get { return ((Compor(GlobalesFacturacion.CAMPO_CANTID_X_ENTEROS) == mysql.FLAGAPROBADO)); } }

        #endregion
        #region Subproperties ModoSeguro
        /// <summary>
        /// The &amp;&amp; order matters: Setear on R1_ModoSeguro runs only when EsPtoVta holds.
        /// ClaveModoSeguro and EsModoSeguroSilencioso read EN.PH fields right after calling this
        /// property, relying on the record it selected still being current.
        /// </summary>
        public bool EsModoSeguro { get { return EsPtoVta && EN.PH.Setear(GlobalesSistema.RefExtra.R1_ModoSeguro) && EN.PH.BOOLE1_; } }
        /// <summary>
        /// TEXTO1_ here belongs to the R1_ModoSeguro record selected inside EsModoSeguro. When
        /// EsModoSeguro is false, nul.S is returned without reading it.
        /// </summary>
        public string ClaveModoSeguro { get { return EsModoSeguro ? EN.PH.TEXTO1_ : nul.S; } }
        /// <summary>
        /// BOOLE2_ is read only after EsModoSeguro selected R1 and returned true.
        /// </summary>
        public bool EsModoSeguroSilencioso { get { if (EsModoSeguro) { return EN.PH.BOOLE2_; } else { return false; } } }
        #endregion
        #region Subrproperties ValoresAdicionales
        /// <summary>
        /// Returns TEXTO1_ of R85 only when the record is found and BOOLE1_ is set; otherwise
        /// nul.S.
        /// </summary>
        public string ValoresAdicionalesTitulo {
            get {
                string retorno = nul.S;
                if ((EN.PH.Setear(GlobalesSistema.RefExtra.R85_TituloValoresAdicionales)) &&
                    (EN.PH.BOOLE1_)) {

                    retorno = EN.PH.TEXTO1_;
                }
                return retorno;
            }
        }
        #endregion
        #region Subproperties ComprobantesFinales
        /// <summary>
        /// Sales only. The flag is ignored for every other type.
        /// </summary>
        public bool ConCantid1 { get { return Compor(GlobalesFacturacion.CONCANTID) == mysql.FLAGAPROBADO && EsVentas; } }
        public int HotKey { get { return NNInt32(Compor(GlobalesFacturacion.HOTANULAR)); } }
        public string CtaCteXDef { get { return Compor(GlobalesFacturacion.CTACTE); } }
        public bool AbreCajon { get { return Compor(GlobalesFacturacion.ABRECAJON) == mysql.FLAGAPROBADO; } }
        public string PregCobraCon { get { return Compor(GlobalesFacturacion.PREGUNTA); } }
        public bool MuestraVendedor { get { return Compor(GlobalesFacturacion.MUESTRAVENDEDOR) == mysql.FLAGAPROBADO; } }
        public bool ConVendedorPorDefecto { get { return Compor(GlobalesFacturacion.VENDEDOR) == mysql.FLAGAPROBADO; } }
        public int DiasVence { get { return NNInt32(Compor(GlobalesFacturacion.DIASVTO)); } }
        public short DiasVenceCampo { get { return NNInt16(Compor(GlobalesFacturacion.DIASPARAVEN)); } }
        /// <summary>
        /// Trims and upper-cases the stored value and tests StartsWith rather than equality. A
        /// value that merely begins with FLAGAPROBADO counts as set, and lower case is accepted.
        /// The perception flags below use the same test.
        /// </summary>
        public bool AvisaDeFacturasVencidas { get { return Compor(GlobalesFacturacion.VERIFICARFACVENCIDAS).Trim().ToUpper().StartsWith(mysql.FLAGAPROBADO); } }

        /// <summary>
        /// Propiedad que indica si calcula Percepciones
        /// </summary>
        public bool CalculaPercepIIBB { get { return Compor(GlobalesFacturacion.CALCULA_PERCEPCION_IB).Trim().ToUpper().StartsWith(mysql.FLAGAPROBADO); } }
        /// <summary>
        /// Same StartsWith test on TOMA_PERCEPCION_ORIGINAL.
        /// </summary>
        public bool TomaPercepOriginal { get { return Compor(GlobalesFacturacion.TOMA_PERCEPCION_ORIGINAL).Trim().ToUpper().StartsWith(mysql.FLAGAPROBADO); } }
        /// <summary>
        /// Propiedad que indica si Calcula Percepciones con No Locales Predefinidos
        /// </summary>
        public bool CalculaPercepIIBBNLP { get { return Compor(GlobalesFacturacion.CALCULA_PERCEPCION_IB_NOLOC_PRE).Trim().ToUpper().StartsWith(mysql.FLAGAPROBADO); } }
        /// <summary>
        /// Propiedad que indica si Calcula Percepciones Municipales
        /// </summary>
        public bool CalculaPercepMunicipal { get { return Compor(GlobalesFacturacion.CALCULA_PERCEPCION_IB_MUNI).Trim().ToUpper().StartsWith(mysql.FLAGAPROBADO); } }
        /// <summary>
        /// Propiedad que indica si calcula Percepciones de IVA
        /// </summary>
        public bool CalculaPercepIVA { get { return Compor(GlobalesFacturacion.CALCULA_PERCEPCION_IVA).Trim().ToUpper().StartsWith(mysql.FLAGAPROBADO); } }
        /// <summary>
        /// The key is a GlobalesArticulos constant, but it is still looked up in this voucher's
        /// COMPOR_.
        /// </summary>
        public bool PercibeArticulosPermitidos { get { return Compor(GlobalesArticulos.CALCULA_PERCEPCION_IVA_ART_PERMITIDOS).Trim().ToUpper().StartsWith(mysql.FLAGAPROBADO); } }

        /// <summary>
        /// Sales only, and uses the lenient StartsWith test.
        /// </summary>
        public bool MuestraRentabilidad { get { return ((EsVentas) && (Compor(GlobalesFacturacion.MOSTRAR_RENTABILIDAD).Trim().ToUpper().StartsWith(mysql.FLAGAPROBADO))); } }

        public bool MuestraListas { get { return Compor(GlobalesFacturacion.MUESTRALISTAPRECIO) == mysql.FLAGAPROBADO; } }
        public int CampoCtaParaListaPorDefecto { get { return NNInt32(Compor(GlobalesFacturacion.CAMPOCTALISTA)); } }
        public bool PrecioBloqueado { get { return Compor(GlobalesFacturacion.PRECIOBLOQ) == mysql.FLAGAPROBADO; } }
        public bool SoloSubePrecio { get { return Compor(GlobalesFacturacion.SOLOSUBE) == mysql.FLAGAPROBADO; } }
        /// <summary>
        /// NNDecimal of the stored text. An absent key converts from nul.S.
        /// </summary>
        public decimal MontoLimite { get { decimal retorno = NNDecimal(Compor(GlobalesFacturacion.MONTOLIMITE)); return retorno; } }
        /// <summary>
        /// When the converted value equals nul.N, it falls back to currency 1, so callers always
        /// get a currency number.
        /// </summary>
        public short MonedaXDefecto { get { short retorno = NNInt16(Compor(GlobalesFacturacion.MONEDAXDEF)); return retorno == nul.N ? (short)1 : retorno; } }
        public bool AceptaMontoCero { get { return Compor(GlobalesFacturacion.CERO) == mysql.FLAGAPROBADO; } }
        public int ForPagXDef { get { return NNInt32(Compor(GlobalesFacturacion.FORPAGOXDEFECTO)); } }
        public int ForPagXCta { get { return NNInt32(Compor(GlobalesFacturacion.FORPAGO_X_CTACTE)); } }

        public bool MuestraPrecioFinal { get { return Compor(GlobalesFacturacion.MUESTRA_PRECIO_FINAL) == mysql.FLAGAPROBADO; } }
        public bool BloqueaLineaEnCero { get { return Compor(GlobalesFacturacion.BASTA_DE_VENDER_CUANDO_STOCK_0) == mysql.FLAGAPROBADO; } }
        public bool ValidaMaximaBonificacion { get { return (Compor(GlobalesFacturacion.VALIDAR_MAXIMA_BONIFICACION) == mysql.FLAGAPROBADO); } }
        public bool ListasXLinea { get { return Compor(GlobalesFacturacion.LISTAS_POR_LINEA) == mysql.FLAGAPROBADO; } }

        public bool RecalPrecPorRegla { get { return Compor(GlobalesFacturacion.RECALCULAR_PRECIO) == mysql.FLAGAPROBADO; } }
        public bool RecalPrecAPartirDeOtro { get { return Compor(GlobalesFacturacion.RECALCULAR_PRECIO_A_PARTIR_DE_OTRO) == mysql.FLAGAPROBADO; } }

        /// <summary>
        /// Also true for purchases that are not generated, whatever the flag says.
        /// </summary>
        public bool PermiteDtosGenerales { get { return (Compor(GlobalesFacturacion.PERMITE_DTOS_GENERALES) == mysql.FLAGAPROBADO) || (EsCompras && !EsGenerado); } }
        public decimal RentabilidadMinima { get { return NNDecimal(Compor(GlobalesFacturacion.RENTABILIDAD_MIN)); } }

        public bool MostrarColumnaDeDescuentos { get { return Compor(GlobalesFacturacion.MOSTRARCAMPODESCUENTOS) == mysql.FLAGAPROBADO && EsVentas; } }
        public bool AlRecalcularNoTocarDtos { get { return Compor(GlobalesFacturacion.AlRecalcularPrecioNoTocarDtos) == mysql.FLAGAPROBADO; } }
        public bool TraerSoloNoVencidosPorRegla { get { return (Compor(GlobalesFacturacion.TraerSoloLasOfertasNOVencidas) == mysql.FLAGAPROBADO); } }
        public bool SoloListasXTipoPresupuesto { get { return Compor(GlobalesFacturacion.SOLO_LISTAS_X_TIPO_PRESUPUESTO) == mysql.FLAGAPROBADO; } }
        public bool SolapaHijos { get { return Compor(GlobalesFacturacion.SOLAPA_HIJOS_DESHABILITADO) == mysql.FLAGAPROBADO; } }

        public bool ModiHijos { get { return Compor(GlobalesFacturacion.MODIPADREHIJOS) == mysql.FLAGAPROBADO; } }

        public bool NOImprimeHijos { get { return Compor(GlobalesFacturacion.NO_IMPRIME_HIJOS) == mysql.FLAGAPROBADO; } }

        public bool NOImprimePadres { get { return Compor(GlobalesFacturacion.NO_IMPRIME_PADRES) == mysql.FLAGAPROBADO; } }

        public bool SignoHijosOpuesto { get { return Compor(GlobalesFacturacion.SIGNOHIJOSOPUESTO) == mysql.FLAGAPROBADO; } }

        public bool PasaSoloHijos { get { return Compor(GlobalesFacturacion.PASAR_SOLO_LOS_HIJOS) == mysql.FLAGAPROBADO; } }

        public bool NoDuplicarArticulos { get { return Compor(GlobalesFacturacion.NODUPLICAR_ARTICULOS) == mysql.FLAGAPROBADO; } }
        public bool ResumirYOcultarArticulos { get { return Compor(GlobalesFacturacion.RESUMIR_Y_OCULTAR_ARTICULOS) == mysql.FLAGAPROBADO; } }

        public bool BuscadorArtNoExacto { get { return Compor(GlobalesFacturacion.BUSQ_NO_EXACTO) == mysql.FLAGAPROBADO; } }

        public bool Pasar_a_Historico { get { return Compor(GlobalesFacturacion.PASAR_a_HISTORICO) == mysql.FLAGAPROBADO; } }

        public bool NoAgregarLineasPorRegla { get { return Compor(GlobalesFacturacion.No_Agregar_lineas) == mysql.FLAGAPROBADO; } }

        public bool SoloCantidadesMenorIgualPorRegla { get { return Compor(GlobalesFacturacion.SOLO_CANTIDADES_MENOR_IGUAL) == mysql.FLAGAPROBADO; } }

        public bool MuestraDepositos { get { return Compor(GlobalesFacturacion.MUESTRA_DEPOSITOS) == mysql.FLAGAPROBADO; } }
        public int DepositoXDef { get { return NNInt32(Compor(GlobalesFacturacion.DEPOSITO_X_DEFECTO)); } }

        public bool SinCtrlStock { get { return Compor(GlobalesFacturacion.SIN_CONTROLSTK) == mysql.FLAGAPROBADO; } }
        public bool BotonStkDep { get { return Compor(GlobalesFacturacion.BOTON_STOCKDEP) == mysql.FLAGAPROBADO; } }
        public bool CargaPrecioXBulto { get { return Compor(GlobalesFacturacion.CARGAPRECIOXBULTO) == mysql.FLAGAPROBADO; } }
        /// <summary>
        /// Needs both the SERIES_EN_GRILLA key in COMPOR_ and the R15 extra reference with BOOLE1_.
        /// ControlarSerialesNegativos shares the first two conditions but reads BOOLE2_.
        /// </summary>
        public bool ConNrosSerie { get { return (Compor(GlobalesFacturacion.SERIES_EN_GRILLA) == mysql.FLAGAPROBADO) && (EN.PH.Setear(GlobalesSistema.RefExtra.R15_VentasPorSeriales) && EN.PH.BOOLE1_); } }
        /// <summary>
        /// Devuelve TRUE si se debe controlar serial Negativo
        /// </summary>
        public bool ControlarSerialesNegativos { get { return (Compor(GlobalesFacturacion.SERIES_EN_GRILLA) == mysql.FLAGAPROBADO) && (EN.PH.Setear(GlobalesSistema.RefExtra.R15_VentasPorSeriales) && EN.PH.BOOLE2_); } }

        public bool ConNroDespacho { get { return Compor(GlobalesFacturacion.DESPACHO_EN_GRILLA) == mysql.FLAGAPROBADO; } }
        public bool AceptaCantidadDePresentacion { get { return Compor(GlobalesFacturacion.CANTIDADESXPRESENTACION) == mysql.FLAGAPROBADO; } }



        public bool MuestraStkEnReglas { get { return (Compor(GlobalesFacturacion.MUESTRA_STOCK_X_REGLAS) == mysql.FLAGAPROBADO); } }
        public bool ValidaStkEnReglas { get { return (Compor(GlobalesFacturacion.VALIDA_STOCK_X_REGLAS) == mysql.FLAGAPROBADO); } }
        #region Subproperties PropiasDeStock
        public bool VerUbicacionXLinea { get { return Compor(GlobalesFacturacion.VER_UBICACION_X_LINEA) == mysql.FLAGAPROBADO; } }
        #endregion
        #region Subproperties PropiasDeContabilidad
        public bool CenCosXLinea { get { return Compor(GlobalesContabilidad.CENTROS_X_LINEA) == mysql.FLAGAPROBADO; } }
        public bool CenCosGral { get { return Compor(GlobalesContabilidad.CENTROS_GLOBAL) == mysql.FLAGAPROBADO; } }
        public bool FiltraCentrosPorCuenta { get { return Compor(GlobalesContabilidad.FILTRA_CAMPO_X_CUENTA_PRE) == mysql.FLAGAPROBADO; } }
        public bool FiltraCentrosPorTipo { get { return Compor(GlobalesContabilidad.FILTRA_CAMPOCENCOS_X_TIPO) == mysql.FLAGAPROBADO; } }
        public bool CenCosDelAuto { get { return Compor(GlobalesContabilidad.CENTROS_DEL_AUTO) == mysql.FLAGAPROBADO; } }
        public bool PideNroCAI { get { return Compor(GlobalesContabilidad.PIDE_NRO_CAI) == mysql.FLAGAPROBADO; } }
        /// <summary>
        /// Needs the ACT_COSTO key and the R_ActualizaCosto record with BOOLE1_; Setear runs only
        /// when the key is approved.
        /// </summary>
        public bool MuestraCheckActCosto { get { return Compor(GlobalesContabilidad.ACT_COSTO) == mysql.FLAGAPROBADO && EN.PH.Setear(GlobalesSistema.RefExtra.R_ActualizaCosto) && EN.PH.BOOLE1_; } }
        public bool NoHaceRetencion { get { return Compor(GlobalesContabilidad.NO_HACER_RETENCION) == mysql.FLAGAPROBADO; } }
        /// <summary>
        /// Returns the raw stored text, not a flag. It is nul.S when the key is absent.
        /// ComproDescuento works the same way.
        /// </summary>
        public string ComproRecargo { get { return Compor(GlobalesContabilidad.COM_RENGLON_AJUSTE_RECARGO); } }
        public string ComproDescuento { get { return Compor(GlobalesContabilidad.COM_RENGLON_AJUSTE_DTO); } }
        /// <summary>
        /// Turns a comma list from COMPOR_ into a list of quoted SQL literals. Blank entries are
        /// skipped, each remaining item goes through SQLTexto untrimmed, and each is followed by
        /// COMA. Example: "AAA,,BBB" gives SQLTexto("AAA") COMA SQLTexto("BBB"). An empty list
        /// gives nul.S.
        /// </summary>
        public string ListaCobPag {
            get {
                string[] ListaStringCobroPago;
                string ListaCobroPago;

                ListaStringCobroPago = NNString(Compor(GlobalesContabilidad.LISTA_CODIGOS_X_COBRO_PAGO)).Split(',');
                ListaCobroPago = nul.S;
                foreach (string item in ListaStringCobroPago) {
                    if (!string.IsNullOrEmpty(item.Trim())) {
                        ListaCobroPago = ListaCobroPago + SQLTexto(item) + mysql.COMA;
                    }
                }
                if (!string.IsNullOrEmpty(ListaCobroPago)) {
                    // Every item was followed by COMA, so cutting from the last COMA to the end
                    // drops exactly the trailing separator.
                    ListaCobroPago = ListaCobroPago.Remove(ListaCobroPago.LastIndexOf(mysql.COMA));
                }
                return ListaCobroPago;

            }
        }
        #endregion
        #region
        public bool AceptaDtosConIVA { get { return Compor(GlobalesFacturacion.ACEPTA_DESCUENTOS_CONIVA) == mysql.FLAGAPROBADO; } }
        public string AplicaACuentaEspecifica { get { return NNString(Compor(GlobalesFacturacion.En_esta_cuenta_solo_aplica_lo_siguiente)); } }
        public bool AplicaDtosORecargosAuto { get { return Compor(GlobalesFacturacion.AplicaDtosORecargosAutomaticamente) == mysql.FLAGAPROBADO; } }
        /// <summary>
        /// NNInt16 of the stored value.
        /// </summary>
        public short CajaXDefecto { get { return NNInt16(Compor(GlobalesFacturacion.CARTAENBLANCO)); } }
        public bool GrabaVendedor { get { return Compor(GlobalesFacturacion.GRABA_VENDEDOR) == mysql.FLAGAPROBADO; } }

        public bool MuestraFecVen {
            get {
                return Compor(GlobalesFacturacion.MUESTRA_FEC_VIAJANTE) == mysql.FLAGAPROBADO;
            }
        }

        public bool ConFechaDeEntrega {
            get {
                return (Compor(GlobalesFacturacion.Con_Fecha_De_Entrega) == mysql.FLAGAPROBADO);
            }
        }

        public bool ControlaLimiteCreditoCtaCte { get { return Compor(GlobalesFacturacion.CONTROL_LIM_CRED_CTACTE) == mysql.FLAGAPROBADO; } }

        public bool ConTransportes { get { return Compor(GlobalesTransportes.TRANSPORTES) == mysql.FLAGAPROBADO; } }

        /// <summary>
        /// En que campo del transporte voy a cargar los datos:
        /// 1 Matriculas/Modelo
        /// 2 Datos
        /// </summary>
        public short CampoDelTransporte { get { return NNInt16(Compor(GlobalesTransportes.CAMPODATOS)); } }
        /// <summary>
        /// Plain COMPOR_ flag; the same comparison as the other Compor-based properties.
        /// </summary>
        public bool PideDomicilioCuenta { get { return Compor(GlobalesFacturacion.PIDE_DOMICILIO) == mysql.FLAGAPROBADO; } }

        /// <summary>
        /// booleano para determinar si se debe pedir Obra y Ubicacion de la obra
        /// </summary>
        public bool PideObra { get { return Compor(GlobalesFacturacion.PIDEOBRA) == mysql.FLAGAPROBADO; } }
        /// <summary>
        /// si oculta precios 
        /// </summary>
        public bool OcultaPrecios { get { return Compor(GlobalesFacturacion.OCULTAPRECIOS) == mysql.FLAGAPROBADO; } }
        /// <summary>
        /// Que estados muestra
        /// </summary>
        public string MuestraEstados { get { return Compor(GlobalesStock.ESTADOS); } }
        /// <summary>
        /// Estado que puedo modificar
        /// </summary>
        public string EstadoPermitido { get { return Compor(GlobalesStock.ESTADOPERMITIDO); } }

        /// <summary>
        /// indica el estado que va a llevar el comprobante en el momento de imprimir
        /// </summary>
        public int EstadoDeImpresion { get { return NNInt32(Compor(GlobalesStock.DETERMINAESTADOAIMPRIMIR)); } }
        /// <summary>
        /// indica si la opcion de solo preparados esta habilitada o no
        /// </summary>
        public bool SoloPreparadosPorRegla { get { return Compor(GlobalesFacturacion.SOLO_PREPARADOS) == mysql.FLAGAPROBADO; } }

        public bool AceptaRemitoCarnico { get { return (Compor(GlobalesFacturacion.ACEPTA_REMITO_CARNICO) == mysql.FLAGAPROBADO); } }

        /// <summary>
        /// Besides the flag, the running system must be one of two specific SystemInfo values; for
        /// any other BSys.SysInfo it is false.
        /// </summary>
        public bool ActualizaCarrito {
            get {
                return ((Compor(GlobalesFacturacion.ACTUALIZA_CARRITO) == mysql.FLAGAPROBADO) &&
                    ((BSys.SysInfo == SystemInfo.Norrevan) || (BSys.SysInfo == SystemInfo.Calvivik)));
            }
        }
        /// <summary>
        /// NNInt16 of the GlobalesStock key; it is looked up in this voucher's COMPOR_ like the
        /// facturation keys.
        /// </summary>
        public short EstadoACambiar { get { return NNInt16(Compor(GlobalesStock.ESTADOACAMBIAR)); } }
        #endregion
        #region Subproperties Doble Velbelio

        /// <summary>
        /// Indica si debe hacer dos Etapas de Facturacion originales
        /// 1 solamente original
        /// 2 original y copia dentro del mismo comprobante
        /// </summary>
        public int Etapas_Fac {
            // Returns 0 unless the R48 record is found with BOOLE1_ set. Then Codigo equal to
            // TEXTO1_ gives 1, equal to TEXTO2_ gives 2, and anything else gives 0. If both texts
            // equal Codigo, 1 wins. The comparison is exact, with no trimming or case folding.
            get {
                if ((EN.PH.Setear(GlobalesSistema.RefExtra.R48_ModoVelbeLio)) && (EN.PH.BOOLE1_)) {
                    if (Codigo == EN.PH.TEXTO1_ || Codigo == EN.PH.TEXTO2_) {
                        return (Codigo == EN.PH.TEXTO1_ ? 1 : 2);
                    } else {
                        return 0;
                    }
                } else {
                    return 0;
                }
            }
        }
        /// <summary>
        /// nos determina si el comprobante que estoy procesando es etapa 1 o 2
        /// En la etapa 1 pasa directamente a etapa 2	    
        /// En caso de tener etapa 1 y 2 deshabilitamos IVA Y COMPROBANTE
        /// </summary>		
        public bool SiEtapa1_2 {
            // A getter with a side effect. When Codigo appears anywhere inside TEXTO1_ (Contains,
            // not equality), it writes three characters of TEXTO1_ into Com.CONTRA_ and returns
            // true. AbreContraCompro and ContraComproSilencioso read that value.
            get {
                if ((EN.PH.Setear(GlobalesSistema.RefExtra.R48_ModoVelbeLio)) && (EN.PH.BOOLE1_) && (EN.PH.TEXTO1_.Contains(Codigo))) {
                    string sCodCont = EN.PH.TEXTO1_;
                    int i = InStr(1, sCodCont, Codigo);
                    // InStr and Mid are both 1-based. For a three-character Codigo found at
                    // position i, positions i+3 and i+4 are skipped and i+5 to i+7 become CONTRA_.
                    // Example: a match at 1 copies characters 6 to 8.
                    Com.CONTRA_ = Mid(sCodCont, i + 5, 3);
                    return true;
                } else {
                    return false;
                }
            }
        }

        /// <summary>
        /// Indica si TRUE hace dos comprobantes Origina y Duplicado dentro del 
        /// mismo comprobante
        /// </summary>
        public bool Hace2daEtapa { get; set; }
        #endregion
        #region Getters GlobalCheck      
        public bool MuestraDtosXPagoATermino { get { return Compor(GlobalesFacturacion.MUESTRA_DTOS_X_PAGO_A_TERMINO) == mysql.FLAGAPROBADO; } }

        public bool MuestraColores { get { return Compor(GlobalesFacturacion.MUESTRA_COLOR) == mysql.FLAGAPROBADO; } }
        #endregion
        #endregion



        /// <summary>
        /// Devuelve el ID de una importacion de comprobantes, basado en el lote de importacion
        /// </summary>
        /// <param name="lote"></param>
        /// <returns></returns>
        public int GetIdImportacion(int lote) {
            // Appends the lot number and a closing parenthesis to a fixed query prefix, and
            // returns the single number the query yields.
            string sql = qlhYQ_LoteDatid + lote.ToString() + ")";
            return EN.DB.GetNumber(sql);
        }

        /// <summary>
        /// Metodo copia de la funcion del help para generar un numero de 
        /// comprobante
        /// </summary>
        public void Resetear() {
            // Drops only the five cached table objects. Numero, IdTalona, Dep_, Uni_,
            // VentasHelper_ and the currency caches keep their values, so callers that need those
            // reset must do it themselves.
            Com_ = null;
            Tal_ = null;
            CxT_ = null;
            Est_ = null;
            Mon_ = null;
            Reset?.Invoke();
        }

        /// <summary>
        /// Does nothing unless numbering is generated. It locates the talonario from the current
        /// Letra and PtoVta, or from IDTal when that is nonzero. The number comes from the
        /// generator named "GENERA_" plus the talonario number, which is created if it does not
        /// exist. The result is treated as the last of i numbers, so Numero is the first one.
        /// Examples: i 0 with 41 returned gives 42; i 3 with 44 returned gives 42. A talonario that
        /// is not found sets Numero to 0 and throws.
        /// </summary>
        public void GetProximoNro(int i = 0, short IDTal = 0, bool CheckAfip = false) // i es para un Gen_ID de múltiples colaboradores
        {
            //si no es generado no hace nada
            if (EsGenerado) {
                if (SetTalonario(Letra, PtoVta, IDTal)) {
                    string sGenNombre = "GENERA_" + Tal.NUMERO_.ToString();
                    if (!EN.DB.ExisteGenerador(sGenNombre)) {
                        EN.DB.CrearGenerador(sGenNombre);
                    }
                    int NroMinimo = EN.DB.Gen_ID(sGenNombre, i) + 1 - i;
                    // A negative computed start is clamped to 0.
                    if (NroMinimo < 0) { NroMinimo = 0; }
                    Numero = NroMinimo;

                    // The external last-number check runs only for CAE talonarios, when the caller
                    // asks for it, and never for CAEA. CAEHelper gets this object through CCon or
                    // CNoC according to its runtime subclass.
                    if ((TieneCAE) && (CheckAfip) && !LlevaCAEA) {
                        if (this is BEComproCon) { CAEHelper.CCon = this as BEComproCon; }
                        if (this is BEComproNoCon) { CAEHelper.CNoC = this as BEComproNoCon; }

                        // Testing mode is chosen while a debugger is attached or when the database
                        // name contains DBrefname.hgtde; otherwise production is used.
                        if (System.Diagnostics.Debugger.IsAttached || EN.Base.Contains(DBrefname.hgtde)) {
                            CAEHelper.Modo = ModosCAE.Testing;
                            CAEHelper.ConDebug = true;
                        } else {
                            CAEHelper.Modo = ModosCAE.Produccion;
                        }
                        // The answer is ignored when it is -1 or nul.N. Otherwise it overrides the
                        // local generator in either direction. Examples: Numero 42 with service
                        // reply 45 gives 46; reply 40 gives 41. Each time the generator is set to
                        // the new Numero.
                        int Nro = CAEHelper.SolicitarUltNro(PtoVta, Letra, Codigo);
                        if (Nro != -1 && Nro != nul.N && ((Nro + 1) != Numero)) {
                            Numero = Nro + 1;
                            EN.DB.SetGenerator(sGenNombre, Numero);
                        }
                    }
                } else {
                    Numero = 0;
                    throw new Exception(nul.S + nul.BlankConGuion16);
                }
            }
        }

        /// <summary>
        /// Gives a number back only for generated collections, payments or CAEA talonarios, and
        /// only if the generator still equals Numero, meaning no other number was drawn meanwhile.
        /// Example: Numero 42 with the generator at 42 sets it to 41; at 43 it is left alone. Tal
        /// must still hold the talonario used by GetProximoNro. Any exception is swallowed, so this
        /// method never throws.
        /// </summary>
        public void VuelveNumerador() {
            try {
                if (EsGenerado && (EsCobros || EsPagos || LlevaCAEA))
                {
                    string sGenerador = "GENERA_" + Tal.NUMERO_.ToString();
                    if (Numero == EN.DB.Gen_ID(sGenerador, 0)) {
                        EN.DB.SetGenerator(sGenerador, Numero - 1);
                    }
                }
            } catch (Exception) { }
        }

        /// <summary>
        /// Looks up TBL_COMPRO_IVA by the current Letra and Codigo and returns its CODIGO_, or
        /// nul.N when no row validates.
        /// </summary>
        public short GetCodComAFIP() {
            TBL_COMPRO_IVA reg_CMP = new TBL_COMPRO_IVA(EN);
            reg_CMP.LETRA_ = Letra;
            reg_CMP.CODCOM_ = Codigo;
            if (reg_CMP.Validar()) {
                return reg_CMP.CODIGO_;
            } else {
                return nul.N;
            }
        }


        /// <summary>
        /// Este metodo ha sido reconfigurado por yomisma para la emision de
        /// varios comprobantes  este metodo en el generico no existe pero si
        /// en cada uno de los tipos especificos de comprobantes
        /// </summary>
        public DataTable ConsultarComprobantes(Dictionary<string, object> cp) {
            // Builds a positional argument list for the query prefix mysql.QUERYDESDEMOV. Every
            // slot is either a value followed by COMA or a placeholder constant. Adding or
            // removing a slot shifts every later argument. Tipo, Unineg, PreImpre and NroFactura
            // are read with the indexer, so missing keys throw. Those exceptions, like any other,
            // end in a null return.
            try {
                string R_SQL = nul.S;
                string sNvo = nul.S;
                sNvo += mysql.VA_UNA_COMA;
                sNvo = sNvo + 0 + mysql.COMA;
                // An optional key fills its slot with the converted value; an absent key leaves
                // the placeholder mysql.VA_UNA_COMA.
                if (cp.ContainsKey(QueryComprobantes.Where.Asiento)) {
                    sNvo = sNvo + SQLNumero(NNInt32(cp[QueryComprobantes.Where.Asiento])) + mysql.COMA;
                } else {
                    sNvo += mysql.VA_UNA_COMA;
                }
                if (cp.ContainsKey(QueryComprobantes.Where.Compro)) {
                    // Only the first three characters of the requested code are passed.
                    sNvo = sNvo + SQLTexto(Left(cp[QueryComprobantes.Where.Compro].ToString(), 3)) + mysql.COMA;
                } else {
                    sNvo += mysql.VA_UNA_COMA;
                }
                // Tipo 1 selects the accounting table code, 2 the non-accounting one, and anything
                // else leaves the slot empty.
                if (NNInt32(cp[QueryComprobantes.Where.Tipo]) == 1) {
                    sNvo = sNvo + SQLTexto(c.CONTABLES) + mysql.COMA;
                } else if (NNInt32(cp[QueryComprobantes.Where.Tipo]) == 2) {
                    sNvo = sNvo + SQLTexto(c.NOCONTA) + mysql.COMA;
                } else
                    sNvo += mysql.VA_UNA_COMA;

                sNvo += mysql.VA_UNA_COMA; // DEPSTOV
                // A business unit of 0 means no filter and leaves the placeholder.
                if (NNInt32(cp[QueryComprobantes.Where.Unineg]) == 0) {
                    sNvo += mysql.VA_UNA_COMA;
                } else
                    sNvo = sNvo + SQLNumero(NNInt32(cp[QueryComprobantes.Where.Unineg])) + mysql.COMA;
                if (cp.ContainsKey(QueryComprobantes.Where.Fecha)) {
                    sNvo = sNvo + SQLFecha(NNDateTime(cp[QueryComprobantes.Where.Fecha])) + mysql.COMA;
                } else
                    sNvo += mysql.VA_UNA_COMA;
                if (cp.ContainsKey(QueryComprobantes.Where.FechaVence)) {
                    sNvo = sNvo + SQLFecha(NNDateTime(cp[QueryComprobantes.Where.FechaVence])) + mysql.COMA;
                } else
                    sNvo += mysql.VA_UNA_COMA;

                // PreImpre 1 puts VA_PARENTESIS in this slot instead of the usual empty slot.
                if (NNInt32(cp[QueryComprobantes.Where.PreImpre]) == 1)
                    sNvo += mysql.VA_PARENTESIS;
                else
                    sNvo += mysql.VA_UNA_COMA;
                sNvo += mysql.VA_UNA_COMA; // NUMORI
                sNvo += mysql.VA_UNA_COMA; // CODORI
                sNvo += mysql.VA_UNA_COMA; // FECORI
                sNvo = sNvo + SQLNumero(NNInt32(cp[QueryComprobantes.Where.NroFactura])) + mysql.COMA;
                sNvo += mysql.VA_UNA_COMA; //clave referencia
                sNvo += mysql.VA_UNA_COMA; //claveref
                sNvo += mysql.VA_UNA_COMA; //talori
                sNvo += mysql.VA_UNA_COMA;
                // This slot and the next are always filled with fixed values, 2 and 0.
                sNvo = sNvo + SQLNumero(2) + mysql.COMA;//uninop
                sNvo = sNvo + 0.ToString() + mysql.COMA;//RENGORI
                if (cp.ContainsKey(QueryComprobantes.Where.Deposi)) {
                    sNvo = sNvo + SQLNumero(NNInt32(cp[QueryComprobantes.Where.Deposi])) + mysql.COMA;
                } else
                    sNvo += mysql.VA_UNA_COMA;
                sNvo += mysql.VACOMAN; //dato
                sNvo += mysql.VACOMAN; //LOTE
                sNvo += mysql.VACOMAN; //NROSERI
                sNvo += mysql.VACOMAN; //NROSERI
                // The system name is passed quoted. The remaining trailing slots use VACOMAN
                // placeholders.
                sNvo = sNvo + SQLTexto(SysNombre) + mysql.COMA;//ORIGENLOG
                sNvo = sNvo + 0.ToString() + mysql.COMA; //AGRUPA
                sNvo += mysql.VACOMAN; // SERIE
                sNvo += mysql.VACOMAN; // CODFIS
                sNvo += mysql.VACOMAN;
                sNvo += mysql.VACOMAN;
                sNvo += mysql.VACOMAN; //flag
                sNvo += mysql.VACOMAN; //modo
                sNvo += mysql.VACOMAN; //presup
                sNvo += mysql.VACOMAN; //CONTA_
                sNvo += mysql.VACOMAN; //imagen
                sNvo += mysql.VACOMAN; //estado
                // FIN_PAREN closes the argument list and VA_PARENTESIS follows it, before the FROM
                // part is appended.
                sNvo += mysql.FIN_PAREN;
                sNvo += mysql.VA_PARENTESIS;
                sNvo = sNvo ?? nul.S;
                sNvo = sNvo ?? nul.S;
                sNvo += mysql.FROMDETMOCONTA;
                // The final text is the fixed prefix followed by the argument list and
                // FROMDETMOCONTA, and it is run directly.
                string R_SQL3 = mysql.QUERYDESDEMOV + sNvo;
                return EN.Query(R_SQL3);

            }
            catch (Exception) {
                return null;
            }
        }

        /// <summary>
        /// Works in two stages. First it builds a positional argument list in the same style as
        /// ConsultarComprobantes. That list is wrapped as subquery TMPCA and then as derived table
        /// V inside a SqlKata query compiled for Firebird, which adds joins, filters, columns,
        /// ordering and paging. Tipo is read with the indexer, so it must be present. Any failure
        /// returns null.
        /// </summary>
        public DataTable ConsultarComprobantesFarma(Dictionary<string, object> cp, string filtroCom = "", int tipoCta = 0, bool SoloCantidad = false, int nroPagina = 0, int nRegistros = 100) {
            try {
                string R_SQL = nul.S;
                if (cp.ContainsKey(QueryComprobantes.Where.Tipo)) {
                    R_SQL = R_SQL + SQLNumero(NNInt32(cp[QueryComprobantes.Where.Tipo])) + mysql.COMA;
                } else {
                    R_SQL += mysql.VA_UNA_COMA; // Codigo tipo
                }
                // The talonario slot is always 1 here, whereas ConsultarComprobantesPaginados
                // chooses 0 or 1.
                R_SQL = R_SQL + SQLNumero(1) + mysql.COMA; // Talonario (depende del partido)
                if (cp.ContainsKey(QueryComprobantes.Where.Asiento)) {
                    R_SQL = R_SQL + SQLNumero(NNInt32(cp[QueryComprobantes.Where.Asiento])) + mysql.COMA; // ID tabla
                } else {
                    R_SQL += mysql.VA_UNA_COMA;
                }
                if (cp.ContainsKey(QueryComprobantes.Where.Compro)) {
                    R_SQL = R_SQL + SQLTexto(Left(cp[QueryComprobantes.Where.Compro].ToString(), 3)) + mysql.COMA; // Codigo de Comprobante
                } else {
                    R_SQL += mysql.VA_UNA_COMA;
                }
                R_SQL += mysql.VA_UNA_COMA; // Codigo de Cliente
                if (cp.ContainsKey(QueryComprobantes.Where.NroCuenta)) {
                    R_SQL = R_SQL + SQLNumero(NNInt32(cp[QueryComprobantes.Where.NroCuenta])) + mysql.COMA; // Numero del cliente
                } else {
                    R_SQL += mysql.VA_UNA_COMA;
                }

                R_SQL += mysql.VA_UNA_COMA; // Vendedor
                if (cp.ContainsKey(QueryComprobantes.Where.Fecha)) {
                    R_SQL = R_SQL + SQLFecha(NNDateTime(cp[QueryComprobantes.Where.Fecha])) + mysql.COMA; // Fecha del comprobante
                } else {
                    R_SQL += mysql.VA_UNA_COMA;
                }
                if (cp.ContainsKey(QueryComprobantes.Where.FechaVence)) {
                    R_SQL = R_SQL + SQLFecha(NNDateTime(cp[QueryComprobantes.Where.FechaVence])) + mysql.COMA; // Fecha de vencimiento
                } else {
                    R_SQL += mysql.VA_UNA_COMA;
                }
                R_SQL += mysql.VA_UNA_COMA; // Fecha de confirmación
                if (cp.ContainsKey(QueryComprobantes.Where.MonetaryUnit)) {
                    R_SQL = R_SQL + SQLTexto(NNString(NNString(cp[QueryComprobantes.Where.MonetaryUnit])).Trim(new char[] { ' ' })) + mysql.COMA; // Moneda
                } else {
                    R_SQL += mysql.VA_UNA_COMA;
                }
                if (cp.ContainsKey(QueryComprobantes.Where.Observacion)) {
                    R_SQL = R_SQL + SQLTexto(mysql.GABY + NNString(NNString(cp[QueryComprobantes.Where.Observacion])).Trim(new char[] { ' ' }) + mysql.GABY) + mysql.COMA; // Observacion
                } else
                    R_SQL += mysql.VA_UNA_COMA;
                if (cp.ContainsKey(QueryComprobantes.Where.CliCuit)) {
                    R_SQL = R_SQL + SQLTexto(mysql.GABY + NNString(NNString(cp[QueryComprobantes.Where.CliCuit])).Trim(new char[] { ' ' }) + mysql.GABY) + mysql.COMA; // Cuit
                } else
                    R_SQL += mysql.VA_UNA_COMA;
                if (cp.ContainsKey(QueryComprobantes.Where.TipoCredito)) {
                    R_SQL = R_SQL + SQLNumero(NNInt32(cp[QueryComprobantes.Where.TipoCredito])) + mysql.COMA; // Tipo credito
                } else {
                    R_SQL += mysql.VA_UNA_COMA;
                }
                if (cp.ContainsKey(QueryComprobantes.Where.CliNombre)) {
                    R_SQL = R_SQL + SQLTexto(NNString(cp[QueryComprobantes.Where.CliNombre])) + mysql.COMA; // Nombre
                } else {
                    R_SQL += mysql.VA_UNA_COMA;
                }
                if (cp.ContainsKey(QueryComprobantes.Where.CliDomicilio)) {
                    R_SQL = R_SQL + SQLTexto(mysql.GABY + NNString(cp[QueryComprobantes.Where.CliDomicilio]) + mysql.GABY) + mysql.COMA; // Domicilio
                } else {
                    R_SQL += mysql.VA_UNA_COMA;
                }
                if (cp.ContainsKey(QueryComprobantes.Where.Localidad)) {
                    R_SQL = R_SQL + SQLNumero(NNInt32(cp[QueryComprobantes.Where.Localidad])) + mysql.COMA; // Localidad
                } else {
                    R_SQL += mysql.VA_UNA_COMA;
                }
                R_SQL += mysql.VA_UNA_COMA; // Lista de precios

                // Two fixed zeros fill these slots regardless of the filters.
                R_SQL = R_SQL + SQLNumero(0) + mysql.COMA; // Neto a letra
                R_SQL = R_SQL + 0.ToString() + mysql.COMA; // Para que dispara el proceso de envio de mails

                // Totalizadores
                if (cp.ContainsKey(QueryComprobantes.Where.ImpTot)) {
                    // A missing total is written as a literal NULL followed by COMA, not as the
                    // usual placeholder.
                    R_SQL = R_SQL + SQLNumero(NNInt32(cp[QueryComprobantes.Where.ImpTot])) + mysql.COMA;
                } else {
                    R_SQL += "NULL" + mysql.COMA;
                }
                if (cp.ContainsKey(QueryComprobantes.Where.IVA1)) {
                    R_SQL = R_SQL + SQLNumero(NNInt32(cp[QueryComprobantes.Where.IVA1])) + mysql.COMA;
                } else {
                    R_SQL += mysql.VACOMAN;
                }
                if (cp.ContainsKey(QueryComprobantes.Where.IVA2)) {
                    R_SQL = R_SQL + SQLNumero(NNInt32(cp[QueryComprobantes.Where.IVA2])) + mysql.COMA;
                } else {
                    R_SQL += mysql.VACOMAN;
                }
                if (cp.ContainsKey(QueryComprobantes.Where.IVA3)) {
                    R_SQL = R_SQL + SQLNumero(NNInt32(cp[QueryComprobantes.Where.IVA3])) + mysql.COMA;
                } else {
                    R_SQL += mysql.VACOMAN;
                }
                if (cp.ContainsKey(QueryComprobantes.Where.IVA4)) {
                    R_SQL = R_SQL + SQLNumero(NNInt32(cp[QueryComprobantes.Where.IVA4])) + mysql.COMA;
                } else {
                    R_SQL += mysql.VACOMAN;
                }
                R_SQL += mysql.VA_UNA_COMA; // retencion
                R_SQL += mysql.VA_UNA_COMA; // caja retencion (serie retencion)
                R_SQL += mysql.VA_UNA_COMA; // numero retencion (nrar_retencion)
                R_SQL += mysql.VA_UNA_COMA;
                R_SQL += mysql.VA_UNA_COMA; // tot_percep (viene con el comprobante)

                // The last slot is the quoted sti.guion constant before the list is closed.
                R_SQL = R_SQL + SQLTexto(sti.guion) + mysql.COMA;
                R_SQL = R_SQL ?? nul.S;
                R_SQL = R_SQL ?? nul.S;
                R_SQL += mysql.FIN_PAREN;
                // The argument list is closed and wrapped so it can be used as the FROM source
                // below.
                string R_SQL32 = $"SELECT * FROM ({R_SQL}) TMPCA";
                // Puts the requested type into EN.DB's parameters before the SqlKata query is
                // compiled.
                EN.DB.AddParameter<int>(df.ComprobanteTipo, NNInt32(cp[QueryComprobantes.Where.Tipo]), typeof(int));
                SqlKata.Compilers.FirebirdCompiler compiler = new SqlKata.Compilers.FirebirdCompiler();
                SqlKata.Query query = new SqlKata.Query().FromRaw($"({R_SQL32}) V");
                // Every row gets its client through df.VistaEmiteRecibe and its seller through
                // V.VENDED_. These are left joins, so vouchers without either are kept.
                query.LeftJoin(ds.Cliente, df.VistaEmiteRecibe, dbrefname.ClienteNumero).LeftJoin(ds.Vendedor, "V.VENDED_", "VENDED_.NUMERO_");
                // The account-type join and filter are added only when this key is present,
                // filtering df.TipoCredito by the given number.
                if (cp.ContainsKey(QueryComprobantes.Where.ImporteDiferentePorTipoCuenta)) {
                    query.LeftJoin(ds.tipocta, "V.CLIENTE_TIPO_CUENTA", "tipocta.NUMERO_");
                    query.Where(df.TipoCredito, NNInt32(cp[QueryComprobantes.Where.ImporteDiferentePorTipoCuenta]));
                }

                query.WhereRaw("V.TIPO = ?");
                if (cp.ContainsKey(QueryComprobantes.Where.Compro)) {
                    query.WhereRaw(SQLTexto(NNString(cp[QueryComprobantes.Where.Compro])) + " = ? OR " + SQLTexto(NNString(cp[QueryComprobantes.Where.Compro])) + " = ? ");
                }
                if (cp.ContainsKey(QueryComprobantes.Where.Desde)) {
                    // Desde and Hasta both filter df.AsientoDesde, with the operators QCO and QCOM
                    // respectively; either bound alone is allowed.
                    query.Where(df.AsientoDesde, QCO, cp[QueryComprobantes.Where.Desde]);
                }
                if (cp.ContainsKey(QueryComprobantes.Where.Hasta)) {
                    query.Where(df.AsientoDesde, QCOM, cp[QueryComprobantes.Where.Hasta]);

                }

                if (!string.IsNullOrEmpty(filtroCom)) {
                    // The filter is split on ';' and used as an IN list on the entry number. Empty
                    // segments are kept as empty strings.
                    string[] filtroArray = filtroCom.Split(new char[] { ';' });
                    query.WhereIn(df.NroAsiento, filtroArray);
                }

                string Campos;
                // In count mode only the count expression is selected, and neither ordering nor
                // paging is applied.
                if (SoloCantidad) {
                    Campos = QRY_COUNT_COMPROBANTES;
                    query.SelectRaw(Campos);
                } else {
                    query.Select(nd.ComprobanteID, nd.ComprobanteFecha, nd.Comprobante, nd.NroAsiento, nd.NroReferencia, nd.ClienteNumero, nd.ClienteCuenta, nd.ClienteNombre).SelectRaw($"CASE WHEN vendedor.NOMBRE_ is NULL THEN 'Sin vendedor' ELSE vendedor.NOMBRE_ END VENDEDOR").SelectRaw($@"CASE WHEN tipor.ESDECONTADO_ IS NULL THEN 'Sin asignar' WHEN tipor.ESDECONTADO_ = 0 THEN 'Sin asignar' ELSE 'CONTADO' END FORPAG").Select(nd.ClienteDireccion, nd.ClienteCUIT, nd.ClienteLocalidadNombre, nd.ClienteProvinciaNombre, nd.SituacionFiscalDescri).SelectRaw($@"CASE WHEN tipocta.DESCRI_ IS NULL THEN 'Sin asignar' WHEN TIPOCTA.DESCRI_ = '' THEN 'Sin asignar' ELSE tipocta.DESCRI_ END TIPOCTA").Select(nd.MonedaNombre, nd.DepositoNombre, nd.ContramostrarNroComprobanteDestino, nd.ContramostrarFechaDestino, nd.ContramostrarDescriLarga);
                    query.OrderBy(nd.Comprobante).OrderBy(nd.ComprobanteID);
                    // Page 0 means no paging. SqlKata's ForPage skips (page - 1) times the page
                    // size, so page 3 with 100 rows per page returns rows 201 to 300.
                    if (nroPagina != 0) {
                        query.ForPage(nroPagina, nRegistros);
                    }
                }
                SqlKata.SqlResult result = compiler.Compile(query);
                string sql = result.Sql;
                // The named bindings produced by the compiler are handed to EN.DB, so the SQL's
                // parameters are supplied when EN.Query runs it.
                EN.DB.ImportParameters(result.NamedBindings);
                return EN.Query(sql);
            }
            catch (Exception) {
                return null;
            }
        }

        /// <summary>
        /// Takes the SQL text from MEMO1_ of the R73 extra reference and replaces the
        /// nul.XQAsientoNumero token with the entry number. It returns null when the record is
        /// absent or empty. A failure is logged with the inner message and also yields null.
        /// </summary>
        public DataTable ConsultarComprobante(int asi) {
            try {
                //hay un asiento para hacer un select con cadenita sql para hacer un select pq cada uno hace un select distinto por ej en ventas hay un select y un registro sobre el q leo la cadena de select q corresponde al comprobante
                if ((EN.PH.Setear(GlobalesSistema.RefExtra.R73_Numero_del_Asiento_X_SQL_Comprobante)) && !string.IsNullOrEmpty(EN.PH.MEMO1_)) {
                    string Sql = EN.PH.MEMO1_;
                    return EN.Query(Sql.Replace(nul.XQAsientoNumero, asi.ToString()));
                }
                return null;
            }
            catch (Exception e) {
                MyLogger.logger.Error("El asiento no tiene asociado qry " + e.Message + " - " + e.InnerException?.Message);
                return null;
            }
        }

        /// <summary>
        /// ConPedidoFriar above zero adds the detail join and, for an accounting type, its first
        /// detail column to the result.
        /// </summary>
        public DataTable ConsultarComprobantesPaginados(Dictionary<string, object> cp, int tipoCta = 0, bool SoloCantidad = false, int nroPagina = 0, int nRegistros = 100, long ConPedidoFriar = 0) {
            // sql is declared outside the try because the query runs after it. A failure while
            // building the query returns null, but a failure while executing it reaches the
            // caller.
            string sql;
            try {
                string R_SQL = nul.S;
                // The whole argument list below is positional, as in ConsultarComprobantes.
                // Besides the optional keys tested with ContainsKey, the indexer reads Tipo,
                // Deposi, PreImpre, Empresa and the WhereExtra keys. A dictionary without them
                // throws, and that failure returns null.
                if (cp.ContainsKey(QueryComprobantes.Where.Tipo)) {
                    R_SQL = R_SQL + SQLNumero(NNInt32(cp[QueryComprobantes.Where.Tipo])) + mysql.COMA;
                } else {
                    R_SQL += mysql.VA_UNA_COMA; // Codigo tipo
                }
                // The talonario slot is 1 when the DGCentroController flag is set, and 0
                // otherwise.
                if (NNBoolean(cp[WhereExtra.DGCentroController])) {
                    R_SQL = R_SQL + 1.ToString() + mysql.COMA; // Talonario (depende del partido)
                } else {
                    R_SQL = R_SQL + 0.ToString() + mysql.COMA; // Talonario (depende del partido)
                }
                if (cp.ContainsKey(QueryComprobantes.Where.Asiento)) {
                    R_SQL = R_SQL + SQLNumero(NNInt32(cp[QueryComprobantes.Where.Asiento])) + mysql.COMA; // ID tabla
                } else {
                    R_SQL += mysql.VA_UNA_COMA;
                }
                if (cp.ContainsKey(QueryComprobantes.Where.Compro)) {
                    // A side effect: Codigo is set from the first three characters of Compro. That
                    // validates Com, may raise CambiaCodigo, and decides the EsContable and
                    // EsNOContable tests used for the joins below. Without Compro, the previous
                    // Codigo stays in force.
                    Codigo = Left(cp[QueryComprobantes.Where.Compro].ToString(), 3);
                    R_SQL = R_SQL + SQLTexto(Codigo) + mysql.COMA; // Codigo de Comprobante
                } else {
                    R_SQL += mysql.VA_UNA_COMA;
                }
                // The accounting table code goes in when Tipo is 1 or when the caller is listing
                // collections, current-account sales or payments. Tipo 2 gives the non-accounting
                // code, and anything else leaves the placeholder.
                if (NNInt32(cp[QueryComprobantes.Where.Tipo]) == 1 || NNBoolean(cp[WhereExtra.DGCobrar]) ||
                    NNBoolean(cp[WhereExtra.DGEsVentasCuentaCorriente]) || NNBoolean(cp[WhereExtra.DGPago])) // solo necesito si estoy  buscando comprobantes con cuenta corriente o cobros/pagos
                {
                    R_SQL = R_SQL + SQLTexto(c.CONTABLES) + mysql.COMA; // Codigo de Cliente
                } else if (NNInt32(cp[QueryComprobantes.Where.Tipo]) == 2) {
                    R_SQL = R_SQL + SQLTexto(c.NOCONTA) + mysql.COMA; // Codigo de Cliente
                } else {
                    R_SQL += mysql.VA_UNA_COMA;
                }
                if (cp.ContainsKey(QueryComprobantes.Where.NroCuenta)) {
                    R_SQL = R_SQL + SQLNumero(NNInt32(cp[QueryComprobantes.Where.NroCuenta])) + mysql.COMA; // Numero del cliente
                } else {
                    R_SQL += mysql.VA_UNA_COMA;
                }
                // Deposi 0 leaves the placeholder; any other number is passed in this slot.
                if (NNInt32(cp[QueryComprobantes.Where.Deposi]) == 0) {
                    R_SQL += mysql.VA_UNA_COMA; // Vendedor
                } else {
                    R_SQL = R_SQL + SQLNumero(NNInt32(cp[QueryComprobantes.Where.Deposi])) + mysql.COMA; // Vendedor
                }
                if (cp.ContainsKey(QueryComprobantes.Where.Fecha)) {
                    R_SQL = R_SQL + SQLFecha(NNDateTime(cp[QueryComprobantes.Where.Fecha])) + mysql.COMA; // Fecha del comprobante
                } else {
                    R_SQL += mysql.VA_UNA_COMA;
                }
                if (cp.ContainsKey(QueryComprobantes.Where.FechaVence)) {
                    R_SQL = R_SQL + SQLFecha(NNDateTime(cp[QueryComprobantes.Where.FechaVence])) + mysql.COMA; // Fecha de vencimiento
                } else {
                    R_SQL += mysql.VA_UNA_COMA;
                }
                if (NNInt32(cp[QueryComprobantes.Where.PreImpre]) == 1)
                    R_SQL += mysql.VA_PARENTESIS;
                else
                    R_SQL += mysql.VA_UNA_COMA;
                if (cp.ContainsKey(QueryComprobantes.Where.MonetaryUnit)) {
                    R_SQL = R_SQL + SQLTexto(NNString(NNString(cp[QueryComprobantes.Where.MonetaryUnit])).Trim(new char[] { ' ' })) + mysql.COMA; // Moneda
                } else {
                    R_SQL += mysql.VA_UNA_COMA;
                }
                if (cp.ContainsKey(QueryComprobantes.Where.Observacion)) {
                    R_SQL = R_SQL + SQLTexto(NNString(NNString(cp[QueryComprobantes.Where.Observacion])).Trim(new char[] { ' ' })) + mysql.COMA; // Observacion
                } else
                    R_SQL += mysql.VA_UNA_COMA;
                if (cp.ContainsKey(QueryComprobantes.Where.CliCuit)) {
                    R_SQL = R_SQL + SQLTexto(mysql.GABY + NNString(NNString(cp[QueryComprobantes.Where.CliCuit])).Trim(new char[] { ' ' }) + mysql.GABY) + mysql.COMA; // Cuit
                } else
                    R_SQL += mysql.VA_UNA_COMA;
                if (cp.ContainsKey(QueryComprobantes.Where.TipoCredito)) {
                    R_SQL = R_SQL + SQLNumero(NNInt32(cp[QueryComprobantes.Where.TipoCredito])) + mysql.COMA; // Tipo credito
                } else {
                    R_SQL += mysql.VA_UNA_COMA;
                }
                if (cp.ContainsKey(QueryComprobantes.Where.CliNombre)) {
                    R_SQL = R_SQL + SQLTexto(NNString(cp[QueryComprobantes.Where.CliNombre])) + mysql.COMA; // Nombre
                } else {
                    R_SQL += mysql.VA_UNA_COMA;
                }
                if (cp.ContainsKey(QueryComprobantes.Where.CliDomicilio)) {
                    R_SQL = R_SQL + SQLTexto(mysql.GABY + NNString(cp[QueryComprobantes.Where.CliDomicilio]) + mysql.GABY) + mysql.COMA; // Domicilio
                } else {
                    R_SQL += mysql.VA_UNA_COMA;
                }
                if (cp.ContainsKey(QueryComprobantes.Where.Localidad)) {
                    R_SQL = R_SQL + SQLNumero(NNInt32(cp[QueryComprobantes.Where.Localidad])) + mysql.COMA; // Localidad
                } else {
                    R_SQL += mysql.VA_UNA_COMA;
                }
                // The price list slot is always filled, defaulting through NNInt16.
                R_SQL = R_SQL + NNInt16(cp[WhereExtra.DGListaUsadaEnCM]).ToString() + mysql.COMA; // Lista de precios
                // A flag written as 1 or 0 in its slot.
                if (NNBoolean(cp[WhereExtra.DGTotFacturaEnPesos])) {
                    R_SQL = R_SQL + 1.ToString() + mysql.COMA;
                } else {
                    R_SQL = R_SQL + 0.ToString() + mysql.COMA;
                }

                // Totalizadores
                if (cp.ContainsKey(QueryComprobantes.Where.ImpTot)) {
                    R_SQL = R_SQL + SQLNumero(NNInt32(cp[QueryComprobantes.Where.ImpTot])) + mysql.COMA;
                } else {
                    R_SQL += "NULL" + mysql.COMA;
                }
                if (cp.ContainsKey(QueryComprobantes.Where.IVA1)) {
                    R_SQL = R_SQL + SQLNumero(NNInt32(cp[QueryComprobantes.Where.IVA1])) + mysql.COMA;
                } else {
                    R_SQL += mysql.VACOMAN;
                }
                if (cp.ContainsKey(QueryComprobantes.Where.IVA2)) {
                    R_SQL = R_SQL + SQLNumero(NNInt32(cp[QueryComprobantes.Where.IVA2])) + mysql.COMA;
                } else {
                    R_SQL += mysql.VACOMAN;
                }
                if (cp.ContainsKey(QueryComprobantes.Where.IVA3)) {
                    R_SQL = R_SQL + SQLNumero(NNInt32(cp[QueryComprobantes.Where.IVA3])) + mysql.COMA;
                } else {
                    R_SQL += mysql.VACOMAN;
                }
                if (cp.ContainsKey(QueryComprobantes.Where.IVA4)) {
                    R_SQL = R_SQL + SQLNumero(NNInt32(cp[QueryComprobantes.Where.IVA4])) + mysql.COMA;
                } else {
                    R_SQL += mysql.VACOMAN;
                }


                R_SQL += mysql.VA_UNA_COMA; // retencion
                R_SQL += mysql.VA_UNA_COMA; // caja retencion (serie retencion)
                R_SQL += mysql.VA_UNA_COMA; // numero retencion (nrar_retencion)
                R_SQL += mysql.VA_UNA_COMA;
                R_SQL += mysql.VA_UNA_COMA; // tot_percep (viene con el comprobante)
                // Both supply flags give the accounting code. Accounting supply alone gives
                // mysql.SALESINVOICE. Otherwise the quoted GABY constant is passed.
                if (NNBoolean(cp[WhereExtra.DGInsumoDeStock]) && NNBoolean(cp[WhereExtra.DGInsumoDeContabilidad])) {
                    R_SQL = R_SQL + SQLTexto(c.CONTABLES) + mysql.COMA;
                } else if (NNBoolean(cp[WhereExtra.DGInsumoDeContabilidad])) {
                    R_SQL = R_SQL + SQLTexto(mysql.SALESINVOICE) + mysql.COMA;
                } else {
                    R_SQL = R_SQL + SQLTexto(mysql.GABY) + mysql.COMA;
                }
                R_SQL = R_SQL + SQLNumero(NNInt32(cp[WhereExtra.DGListaUsada])) + mysql.COMA;
                // When Empresa is present and reads true, QRY_TODOS_COMPROBANTES is appended
                // directly after the last slot.
                if (cp.ContainsKey(QueryComprobantes.Where.Empresa)) {
                    if (NNBoolean(cp[QueryComprobantes.Where.Empresa])) {
                        R_SQL = R_SQL + QRY_TODOS_COMPROBANTES;
                    }
                }

                SqlKata.Compilers.FirebirdCompiler compiler = new SqlKata.Compilers.FirebirdCompiler();
                SqlKata.Query query = new SqlKata.Query().FromRaw($"({R_SQL}) V");
                query.LeftJoin(ds.Cliente, df.VistaEmiteRecibe, dbrefname.ClienteNumero).LeftJoin(ds.Vendedor, "V.VENDED_", "VENDED_.NUMERO_");
                // With a positive ConPedidoFriar, the detail join follows the table kind of the
                // current Codigo: non-accounting vouchers join MOVNOCONART and accounting ones
                // join the entry detail lines. These are inner joins, so vouchers without detail
                // drop out.
                if (ConPedidoFriar > 0) {
                    if (this.EsNOContable) query.Join(ds.MOVNOCONART, df.NMovimientoDesde, "MOVNOCONART.NMOV_", "MOVNOCONART.NUMITE_");
                    if (this.EsContable) query.Join(sn.DetMovReglonDeAsiento, df.ASIENTO, "MOVCONTABLE.ASIENT_", "MOVCONTABLE.NRCO_");
                }
                // An Empresa value of 0 adds no filter, 1 adds the QRAT condition, and any other
                // value restricts V to TIPO 1 and EMITE_ 9.
                if (NNInt32(cp[QueryComprobantes.Where.Empresa]) != 0) {
                    if (NNInt32(cp[QueryComprobantes.Where.Empresa]) == 1) {
                        query.WhereRaw(mysql.QRAT);
                    } else {
                        query.WhereRaw("V.TIPO = 1 AND V.EMITE_ = 9");
                    }
                }
                // For accounting listings, Hasta is also matched for equality against the entry
                // date, on top of the Hasta range applied further down.
                if (NNInt32(cp[QueryComprobantes.Where.Tipo]) == 1 && cp.ContainsKey(QueryComprobantes.Where.Hasta)) {
                    query.Where(df.AsientoFecha, NNDateTime(cp[QueryComprobantes.Where.Hasta]));
                }

                if (cp.ContainsKey(QueryComprobantes.Where.Compro)) {
                    query.WhereRaw($"{SQLTexto(NNString(cp[QueryComprobantes.Where.Compro]))} = ? OR {SQLTexto(NNString(cp[QueryComprobantes.Where.Compro]))} NOT LIKE ? "); // solo quiero comprobantes de cuenta corriente s
                }
                // Reads the restriction text, consuming it with ExtractValor. Each code is bound
                // to its own placeholder, and the alternatives are put in parentheses so the OR
                // does not mix with the other AND conditions. Example: three codes give "(V.COMPRO
                // = ? OR V.COMPRO = ? OR V.COMPRO = ?)" with three bindings.
                if (!string.IsNullOrEmpty(NNString(NNString(cp[WhereExtra.ComproRestriccion])).Trim(new char[] { ' ' }))) {
                    string queryData = null;
                    int intCont = 0;
                    queryData = NNString(NNString(cp[WhereExtra.ComproRestriccion])).Trim(new char[] { ' ' });
                    intCont = 0;
                    string QFiltro = nul.S;
                    List<object> codigos = new List<object>();
                    // At most ten restricting codes are applied, any one of them matching. Anything
                    // after the tenth in the text is ignored.
                    while (!string.IsNullOrEmpty(queryData) && intCont <= 9) {
                        QFiltro += (intCont == 0 ? nul.S : " OR ") + "V.COMPRO = ?";
                        codigos.Add(ExtractValor(ref queryData));
                        intCont++;
                    }
                    query.WhereRaw($"({QFiltro})", codigos.ToArray());
                }

                // Same pair of bounds on df.AsientoDesde as in ConsultarComprobantesFarma.
                if (cp.ContainsKey(QueryComprobantes.Where.Desde)) {
                    query.Where(df.AsientoDesde, QCO, cp[QueryComprobantes.Where.Desde]);
                }
                if (cp.ContainsKey(QueryComprobantes.Where.Hasta)) {
                    query.Where(df.AsientoDesde, QCOM, cp[QueryComprobantes.Where.Hasta]);
                }

                string Campos;
                if (SoloCantidad) {
                    Campos = QRY_COUNT_COMPROBANTES;
                    query.SelectRaw(Campos);
                } else {
                    query.Select(nd.ComprobanteID, nd.ComprobanteFecha, nd.Comprobante, nd.NroAsiento, nd.NroReferencia, nd.ClienteNumero, nd.ClienteCuenta, nd.ClienteNombre).SelectRaw($"CASE WHEN vendedor.NOMBRE_ is NULL THEN 'Sin vendedor' ELSE vendedor.NOMBRE_ END VENDEDOR").SelectRaw($"CASE WHEN tipor.ESDECONTADO_ IS NULL THEN 'Sin asignar' WHEN tipor.ESDECONTADO_ = 0 THEN 'Sin asignar' ELSE 'CONTADO' END FORPAG").Select(nd.ClienteDireccion, nd.ClienteCUIT, nd.ClienteLocalidadNombre, nd.ClienteProvinciaNombre, nd.SituacionFiscalDescri).SelectRaw($@"CASE WHEN tipocta.DESCRI_ IS NULL THEN 'Sin asignar' WHEN TIPOCTA.DESCRI_ = '' THEN 'Sin asignar' ELSE tipocta.DESCRI_ END TIPOCTA").Select(nd.MonedaNombre, nd.DepositoNombre, nd.ContramostrarNroComprobanteDestino, nd.ContramostrarFechaDestino, nd.ContramostrarDescriLarga).OrderBy(nd.Comprobante).OrderBy(nd.ComprobanteID).SelectRaw(WhereExtra.VerPedido);
                    // DETAL1_ comes from the accounting detail join added above, so it is selected
                    // only under the same conditions as that join.
                    if (ConPedidoFriar > 0 && this.EsContable) {
                        query.Select("MOVCONTABLE.DETAL1_");
                    }
                    query.OrderBy(nd.Comprobante).OrderBy(nd.ComprobanteID);
                    // Page 0 returns all rows. Any other value pages through SqlKata's ForPage.
                    if (nroPagina != 0) {
                        query.ForPage(nroPagina, nRegistros);
                    }
                }

                SqlKata.SqlResult result = compiler.Compile(query);
                sql = result.Sql;

                // Bindings are imported before the try ends, so the EN.Query call after it sees
                // them.
                EN.DB.ImportParameters(result.NamedBindings);
            } catch (Exception) {
                return null;
            }

            return EN.Query(sql);

        }



        /// <summary>
        /// Consulta los comprobantes de un lote de comprobantes
        /// </summary>
        /// <param name="cp"></param>
        /// <returns></returns>
        public DataTable ConsultarLoteComprobantes(Dictionary<string, object> cp) {
            // Every entry of cp is imported as a parameter. NRIT is then added with the lot id
            // formatted by mysql.PADZERO_5, so the query receives the lot both as passed and
            // padded.
            string sOrdenDeLaConsulta = qlh_LoteCambiosAsientoOrigen;
            EN.DB.ImportParameters(cp);
            EN.DB.AddParameter<string>(NRIT, NNInt32(cp[Loteimportacion.Loteimportacion_LoteId]).ToString(mysql.PADZERO_5));//DICTIONARY PARA PONER QUE ME TRAIGO DEL FORMULARIO DE PARAMETROS
            return EN.Query(sOrdenDeLaConsulta);
        }

        /// <summary>
        /// Graba las anulaciones de lote de comprobantes
        /// </summary>
        /// <param name="cp"></param>
        /// <returns></returns>
        public int GrabarAnulacionLote(Dictionary<string, object> cp) {
            // Writes one voided movement for each number from FacturaDesde to Hasta inclusive, all
            // inside one transaction. Example: 10 to 12 voids three numbers, and a start above the
            // end voids none. Codigo is set from Compro first, which decides the accounting or
            // non-accounting branch. The Deposi and NroCuenta keys carry the point of sale and the
            // letter. The return value is the number written; after any failure the transaction is
            // rolled back and 0 is returned.
            string sRetorno = null;
            int cantidadAnulados = 0;

            try {

                EN.InicioTransaccion();
                Codigo = cp[QueryComprobantes.Where.Compro].ToString();
                if (EsContable) {
                    MOVCONTABLES movC = new MOVCONTABLES(EN);
                    ASIENTOS asiento = new ASIENTOS(EN);
                    // The same ASIENTOS and MOVCONTABLES objects are reused on every pass. Each
                    // field they need is reassigned in the loop before Agregar.
                    for (int i = NNInt32(cp[Loteimportacion.Loteimportacion_FacturaDesde]); i <= NNInt32(cp[QueryComprobantes.Where.Hasta]); i++) {
                        PtoVta = NNInt16(cp[QueryComprobantes.Where.Deposi]);
                        Letra = NNString(cp[QueryComprobantes.Where.NroCuenta]);
                        Numero = i;

                        // Each voided voucher gets its own new entry number from GEN_ASIENTOS, and
                        // the movement below is attached to it.
                        asiento.NUMERO_ = EN.DB.Gen_ID("GEN_ASIENTOS", 1);
                        asiento.ASINUM_ = asiento.NUMERO_;
                        asiento.FECHA_ = EN.FechaServer();
                        // DescriCorta and NroComMostrar read Codigo, PtoVta, Letra and Numero,
                        // which is why those are assigned at the top of each pass.
                        asiento.CONCEP_ = this.DescriCorta + mysql.BlankConGuion + NroComMostrar + mysql.ANULADOESPACIO;
                        asiento.OCULTA_ = false;
                        asiento.FECING_ = EN.FechaServer();
                        asiento.PRESUP_ = false;
                        asiento.SUBTIP_ = 0;
                        asiento.HORA_ = EN.HoraServer();
                        asiento.DEPOSI_ = EN.Usuario.DEPOSI_;
                        asiento.ASIDEP_ = EN.Usuario.DEPOSI_;
                        asiento.TIPO_ = NNInt16(FuncionesComunes.ETipoAsientos.Manual);
                        asiento.RESPON_ = EN.Usuario.NUMERO_;
                        asiento.UNINEG_ = EN.Usuario.UNINEG_;
                        if (!asiento.Agregar(false, ref sRetorno)) {
                            throw new Exception(sRetorno);
                        }

                        movC.ASIENT_ = asiento.NUMERO_;
                        movC.UNINEG_ = EN.Usuario.UNINEG_;
                        movC.COMPRO_ = Codigo;
                        // The first current account is queried again on every pass and used as
                        // both account and holder.
                        movC.CTACTE_ = ConsultarPrimerCtaCte();
                        movC.FORPAG_ = NNInt16(FuncionesComunes.EForPag.Contado);
                        movC.NUMTIT_ = movC.CTACTE_;
                        movC.MONEDA_ = 1;
                        movC.LISPRE_ = 1;
                        movC.OBSERV_ = mysql.ANULADO;
                        movC.FECHA_ = EN.FechaServer();
                        movC.FECVEN_ = EN.FechaServer();
                        movC.FECANU_ = EN.FechaServer();
                        // Built in the same form as NroComGrabacion.
                        movC.NROCOM_ = PtoVta.ToString(mysql.PADZERO_5) + Numero.ToString(mysql.PADZERO_8) + Letra.Trim().ToUpper();
                        if (!movC.Agregar(false, ref sRetorno)) {
                            throw new Exception(sRetorno);
                        }
                        cantidadAnulados++;
                    }
                }
                if (EsNOContable) {
                    MOVNOCONTABLES movnoC = new MOVNOCONTABLES(EN);
                    // The non-accounting branch writes a MOVNOCONTABLES row per number with fixed
                    // seller, state, currency and price list values.
                    for (int i = NNInt32(cp[Loteimportacion.Loteimportacion_FacturaDesde]); i <= NNInt32(cp[QueryComprobantes.Where.Hasta]); i++) {
                        PtoVta = NNInt16(cp[QueryComprobantes.Where.Deposi]);
                        Letra = NNString(cp[QueryComprobantes.Where.NroCuenta]);
                        Numero = i;
                        movnoC.NUMINT_ = 0;
                        movnoC.UNINEG_ = EN.Usuario.UNINEG_;
                        movnoC.COMPRO_ = Codigo;
                        movnoC.VENDED_ = 1;
                        movnoC.CTACTE_ = ConsultarPrimerCtaCte();
                        movnoC.RESPON_ = EN.Usuario.NUMERO_;
                        movnoC.DEPOSI_ = EN.Usuario.DEPOSI_;
                        movnoC.DEPORI_ = EN.Usuario.DEPOSI_;
                        movnoC.ESTADO_ = 1;
                        movnoC.FORPAG_ = NNInt16(FuncionesComunes.EForPag.Contado);
                        movnoC.MONEDA_ = 1;
                        movnoC.LISPRE_ = 1;
                        movnoC.OBSERV_ = mysql.ANULADO;
                        if (!movnoC.Agregar(false, ref sRetorno)) {
                            throw new Exception(sRetorno);
                        }
                        cantidadAnulados++;
                    }
                }
                // The commit happens only after every number in both branches succeeded, so a
                // partly voided range is never kept.
                EN.FinTransaccion();
            }
            catch (Exception) {
                EN.RollbackTransaccion();
                cantidadAnulados = 0;
            }

            return cantidadAnulados;
        }

        /// <summary>
        /// Consulta cual es la primer cuenta corriente parametrizado en no
        /// contable
        /// </summary>
        /// <returns></returns>
        public int ConsultarPrimerCtaCte() {
            // Returns the single number the fixed query yields. GrabarAnulacionLote uses it as the
            // account of every voided movement.
            string sSql = qlh_LoteaID1;
            return EN.GetNumber(sSql);
        }

        /// <summary>
        /// Devuelve la letra emisora de un comprobante
        /// </summary>
        /// <param name="emite"></param>
        /// <param name="recibe"></param>
        /// <returns></returns>
        public string GetLetraEmisora(int emite, int recibe) {
            // A side effect: Letra is set to "A" on CxT before the query. The letter returned by
            // the query is not assigned to Letra.
            Letra = "A";
            EN.DB.AddParameter<int>(mysql.UNINEGOC, emite);
            EN.DB.AddParameter<int>(mysql.CTAC, recibe);
            string Sql = qlh_Q1_;
            return EN.DB.GetString(Sql);
        }

        /// <summary>
        /// Busca los campos necesarios sobre la tabla de talonarios
        /// </summary>
        /// <returns></returns>
        public bool SetTalonario(string sLetra = nul.S, short nPtoVta = nul.N, short id = nul.N) {

            // With no id, the talonario is looked up by Codigo, and the letter and point-of-sale
            // filters are appended only when those arguments are given. All three parameters are
            // still added after clearing the old ones, so leftover parameters from earlier calls
            // do not leak in.
            if (id == nul.N) {
                string sSql = qlh_YQ_Ta;
                if (!string.IsNullOrEmpty(sLetra))
                    sSql = sSql + qlh_Yw;
                if (nPtoVta != nul.N)
                    sSql += qlh_LoteBD48;

                EN.DB.ClearAllParameters();
                EN.DB.AddParameter<string>(mysql.COMPRO, Codigo);
                EN.DB.AddParameter<string>(mysql.LETRA, sLetra);
                EN.DB.AddParameter<short>(mysql.BOCA, nPtoVta);
                Tal.NUMERO_ = NNInt16(EN.DB.GetNumber(sSql));
            } else {
                Tal.NUMERO_ = id;
            }
            // When no talonario validates, the number, name, point of sale (Tal.BOCA_), letter
            // (CxT.LETRA_) and IdTalona are all cleared. TieneCAE, LlevaCAEA and EsFiscal then
            // report false.
            if (!Tal.Validar()) {
                Tal.NUMERO_ = nul.N;
                Tal.NOMBRE_ = nul.S;
                PtoVta = nul.N;
                Letra = nul.S;
                IdTalona = nul.N;
                return false;
            } else {
                // On success, CxT is loaded for this voucher and talonario, which supplies Letra.
                // Est is loaded for Estilo, which can only be computed now that Tal holds ESTILO_.
                // IdTalona is recorded last.
                CxT.COMPRO_ = Codigo;
                CxT.TALONA_ = Tal.NUMERO_;
                CxT.Validar();

                Est.NUMERO_ = Estilo;
                Est.Validar();

                IdTalona = Tal.NUMERO_;
                return true;
            }
        }

        /// <summary>
        /// Limpia los pendientes que le lleguen al metodo en un grillado
        /// </summary>
        /// <returns></returns>
        public bool LimpiarPendientes(DataTable dt) {
            // For each row with positive master and detail ids whose DETMOVNOCONART line
            // validates, CANTID_ becomes nCantEntrega minus nCantPedida. Example: 4 and 10 give
            // -6. Rows whose line does not validate are skipped without error. Everything runs in
            // one transaction; any failure rolls back and throws a wrapped exception. It returns
            // true when at least one line was updated, and false for a null or empty table.
            DETMOVCONTABLES detCon = new DETMOVCONTABLES(EN);
            DETMOVNOCONART detNoC = new DETMOVNOCONART(EN);
            string Mensaje = nul.S;
            bool boRetorno = false;
            try {
                if (dt != null && dt.Rows.Count > 0) {
                    EN.DB.InicioTransaccion();
                    foreach (DataRow rw in dt.Rows) {
                        decimal nCantPedida = 0;
                        decimal nCantEntrega = 0;
                        int nNumInt = nul.N;
                        short nVta = nul.N;

                        int nMasterID = nul.N;
                        int nDetailID = nul.N;
                        if (rw[XQAsientoNumero] != null) {
                            nCantPedida = NNDecimal(rw[XQAsientoNumero]);
                            nNumInt = NNInt32(rw[qryq1]);
                            nVta = NNInt16(rw[qr4r]);
                            nCantEntrega = NNDecimal(rw[q4r]);
                            nMasterID = NNInt32(rw[qk_qk_MASTERID]);
                            nDetailID = NNInt32(rw[QK_qk_DETAILID]);
                            if (nMasterID > 0 && nDetailID > 0) {
                                detNoC.NUMERO_ = nMasterID;
                                detNoC.NUMINT_ = nDetailID;
                                detNoC.CODART_ = NNString(rw[qrk_qk_CODART]);
                                // The article code is set together with both ids before Validar,
                                // so the line must match on all three.
                                if (detNoC.Validar()) {
                                    detNoC.CANTID_ = NNDecimal(nCantEntrega - nCantPedida);
                                    if (detNoC.Modificar(nul.S, ref Mensaje)) {
                                        // Each modified line is logged with its detail id before
                                        // the next row is processed.
                                        EN.GrabarLog("EXEC_COMP_FF", "DETMOVNOCONART", nDetailID, nul.S);
                                        boRetorno = true;
                                    }
                                    else {
                                        throw new Exception("QRY1:" + Mensaje);
                                    }
                                }
                            }
                        }
                    }
                    // The commit runs only after all rows; a single failed Modificar undoes the
                    // earlier updates too.
                    EN.DB.FinTransaccion();
                }
            }
            catch (Exception e) {
                EN.DB.RollbackTransaccion();
                throw new Exception("Error al descomprometer los comprobantes", e);
            }
            return boRetorno;
        }

        /// <summary>
        /// Chooses a talonario number from dtTal, which GetTalonarios must have filled, by trying
        /// three points of sale in order. First the user's PTOVTA_, then the user's deposit BOCA_
        /// (BOCFAC_ for accounting vouchers), then TalonarioPorDefecto. The first row whose
        /// point-of-sale column matches wins. With a null dtTal or no match at all it returns 0.
        /// </summary>
        public short GetTalUser() {
            short retorno;
            if (EN.Usuario.PTOVTA_ != 0 && dtTal != null) {
                foreach (DataRow row in dtTal.Rows) {
                    if (NNInt16(row[qrety.blank191noPTOVTA]) == EN.Usuario.PTOVTA_) {
                        return NNInt16(row[QRYTALONAconNumero]);
                    }
                }
            }
            Dep.NUMERO_ = EN.Usuario.DEPOSI_;
            if (Dep.Validar()) {
                retorno = NNInt16(Dep.BOCA_);
                // Accounting vouchers take the deposit's BOCFAC_ and ignore BOCA_.
                if (EsContable) {
                    retorno = NNInt16(Dep.BOCFAC_);
                }
                if (retorno != 0 && dtTal != null) {
                    foreach (DataRow row in dtTal.Rows) {
                        if (NNInt16(row[qrety.blank191noPTOVTA]) == retorno) {
                            return NNInt16(row[QRYTALONAconNumero]);
                        }
                    }
                }
            }
            // The configured default is compared against the same point-of-sale column as the
            // previous two steps.
            retorno = TalonarioPorDefecto;
            if (retorno > 0 && dtTal != null) {
                foreach (DataRow row in dtTal.Rows) {
                    if (NNInt16(row[qrety.blank191noPTOVTA]) == retorno) {
                        return NNInt16(row[QRYTALONAconNumero]);
                    }
                }
            }
            return 0;
        }

        public DataTable GetTalonariosFiscales() {
            return EN.Query(QRY_CC_CAE);
        }
        /// <summary>
        /// Consultar talonarios por su codigo
        /// </summary>
        /// <param name="sletra"></param>
        /// <param name="todos">el filtro en sucursal se hace adelante en rpta_Q_</param>
        /// <returns></returns>
        public DataTable GetTalonarios(string sletra = nul.S, bool todos = false, string sCod = nul.S) {
            string str = qrys_CC_CAE4;
            if (!todos)
                str += qrys_CaeHomo;
            else
                str += qry_LoteBD58;
            if (!string.IsNullOrEmpty(sletra))
                str += qrysCaejert;
            str += qrysSuc;

            EN.DB.AddParameter<string>(mysql.COMPRO, (string.IsNullOrEmpty(sCod) ? Codigo : sCod).ToString());
            EN.DB.AddParameter<string>(mysql.LETRA, sletra);
            dtTal = EN.Query(str);
            // Each row's montoXmedios column is overwritten with the current value of that
            // talonario's "GENERA_" generator, read with step 0, or 0 when that generator does not
            // exist.
            if (dtTal.Rows.Count > 0) {
                foreach (DataRow rw in dtTal.Rows) {
                    string s = "GENERA_" + NNString(rw[QRYTALONAconNumero]);
                    if (EN.DB.ExisteGenerador(s)) {
                        rw[montoXmedios] = EN.DB.Gen_ID(s, 0);
                    } else {
                        rw[montoXmedios] = 0;
                    }
                }
            }
            return dtTal;
        }

        /// <summary>
        /// A business unit of nul.N means the current user's UNINEG_. The account is looked up for
        /// that unit, the current Codigo and the requested imputation.
        /// </summary>
        public string GetCuenta(FuncionesComunes.EImputaciones imp, int uni = nul.N) {
            if (uni == nul.N) {
                uni = EN.Usuario.UNINEG_;
            }
            EN.DB.AddParameter<int>(mysql.UNINEGOC, uni);
            EN.DB.AddParameter<string>(mysql.CTAC, Codigo);
            EN.DB.AddParameter<FuncionesComunes.EImputaciones>(nul.queryhedx, imp);
            string sSql = qrys_Q_COMPRO;
            return EN.DB.GetString(sSql);
        }

        /// <summary>
        /// Este metodo me devuelve el valor de la constante compor
        /// </summary>
        /// <param name="sCod"></param>
        /// <returns></returns>
        public string Compor(string sCod) {
            // The key is looked for case-insensitively anywhere in COMPOR_. When present, its
            // value is extracted from an upper-cased copy with ExtractTexto, so returned values
            // are upper case. An absent key gives nul.S, which is why the flag properties default
            // to false. Nothing is cached, so each flag property re-parses COMPOR_.
            if (Com.COMPOR_.ToUpper().Contains(sCod.ToUpper())) {
                string sComprobantes = Com.COMPOR_.ToUpper();
                return ExtractTexto(ref sComprobantes, sCod.ToUpper(), mysql.FLAGAPROBADO, mysql.PUNTOYCOMA, mysql.XQAsientoNumero);
            } else {
                return nul.S;
            }
        }

        /// <summary>
        /// Verifica si hay rango de comprobante, si no hay no puedo hacer toda 
        /// la consulta de comprobante que hayguardada y mostarr la letra que 
        /// corresponde a cada asiento
        /// </summary>
        /// <returns></returns>
        public bool ConRangoCom() {
            // True when the fixed query counts at least one row.
            return EN.DB.GetNumber(qry_UNIR58) > 0;
        }

        /// <summary>
        /// Verifica la existencia de una imagen dada por parámetro, si aun no existe devuelve 0
        /// </summary>
        /// <param name="nombre"></param>
        /// <returns></returns>
        public int ImgYaExiste(string nombre) {
            // Single quotes in the name are doubled before it is placed inside the SQL literal,
            // and a null name is treated as nul.S.
            return EN.DB.GetNumber(qry_LoteBD61 + (nombre ?? nul.S).Replace("'", "''") + mysql.COMILLA2MAS2);
        }

        /// <summary>
        /// Elimino una imagen asociada a un movimiento no contable
        /// </summary>
        /// <param name="noCon"></param>
        /// <param name="img"></param>
        /// <param name="Log"></param>
        /// <returns></returns>
        public bool EliminarImagenNoContable(int noCon, IMAGENES img, LOGS Log) {
            // Removes only the link between the non-accounting movement and the image, inside its
            // own transaction. It returns false after rolling back when Eliminar fails.
            IMG_MOVNOCONTA noConImagen = new IMG_MOVNOCONTA(EN);
            string Mensaje = nul.S;
            try {
                EN.DB.InicioTransaccion();
                noConImagen.NCONTA_ = noCon;
                noConImagen.IMAGEN_ = img.NUMERO_;
                if (!noConImagen.Eliminar(nul.S, false, ref Mensaje)) {
                    throw new Exception(ErrorEnCarga_ + Mensaje);
                }
                EN.DB.FinTransaccion();
                return true;
            }
            catch (Exception) {
                EN.DB.RollbackTransaccion();
                return false;
            }
        }

        /// <summary>
        /// Ingresa una imagen asociada a un movimiento no contable
        /// </summary>
        /// <param name="noCon"></param>
        /// <param name="im"></param>
        /// <param name="Log"></param>
        /// <returns></returns>
        public bool GrabarImagenNoContable(int noCon, IMAGENES img, LOGS Log, bool continuar = false) {
            // With continuar false, the image row is inserted first and then the link to the
            // movement, both in one transaction. With continuar true, the image must already exist
            // (Validar) and only the link is added. Any failure rolls back and returns false.
            IMG_MOVNOCONTA noConImagen = new IMG_MOVNOCONTA(EN);
            string Mensaje = nul.S;
            try {
                EN.DB.InicioTransaccion();
                if (!continuar) {
                    if (!img.Agregar(false, ref Mensaje, Log)) {
                        throw new Exception(Mensaje);
                    }
                    noConImagen.NCONTA_ = noCon;
                    noConImagen.IMAGEN_ = img.NUMERO_;
                    if (!noConImagen.Agregar(false, ref Mensaje)) {
                        throw new Exception(Mensaje);
                    }
                    EN.DB.FinTransaccion();
                }
                else {
                    if (img.Validar()) {
                        noConImagen.NCONTA_ = noCon;
                        noConImagen.IMAGEN_ = img.NUMERO_;
                        if (!noConImagen.Agregar(false, ref Mensaje)) {
                            throw new Exception(Mensaje);
                        }
                        EN.DB.FinTransaccion();
                        return true;
                    }
                    else
                        throw new Exception("Error al cargar la imagen pestaña movimientos no contables");
                }
                return true;
            }
            catch (Exception) {
                EN.DB.RollbackTransaccion();
                return false;
            }
        }


        /// <summary>
        /// Ingresa una imagen asociada a un movimiento no contable
        /// </summary>
        /// <param name="contable"></param>
        /// <param name="im"></param>
        /// <param name="Log"></param>
        /// <returns></returns>
        public bool GrabarImagenContable(int contable, IMAGENES img, LOGS log, bool continuar = false) {
            // Same two modes as GrabarImagenNoContable, linking the image to an accounting
            // movement through IMG_MOVCONTA.
            IMG_MOVCONTA contImagen = new IMG_MOVCONTA(EN);
            string sRetorno = nul.S;
            try {
                EN.DB.InicioTransaccion();
                if (!continuar) {
                    if (!img.Agregar(false, ref sRetorno, log)) {
                        throw new Exception(sRetorno);
                    }
                    contImagen.CONTA_ = contable;
                    contImagen.IMAGEN_ = img.NUMERO_;
                    if (!contImagen.Agregar(false, ref sRetorno)) {
                        throw new Exception(sRetorno);
                    }
                    EN.DB.FinTransaccion();
                    return true;
                }
                else {
                    if (img.Validar()) {
                        contImagen.CONTA_ = contable;
                        contImagen.IMAGEN_ = img.NUMERO_;
                        if (!contImagen.Agregar(false, ref sRetorno)) {
                            throw new Exception(sRetorno);
                        }
                        EN.DB.FinTransaccion();
                        return true;
                    }
                    else
                        throw new Exception("Error al cargar la imagen pestaña movimientos no contables");
                }
            }
            catch (Exception) {
                EN.DB.RollbackTransaccion();
                return false;
            }
        }

        /// <summary>
        /// Elimina una imagen asociada a un movimiento contable
        /// </summary>
        /// <param name="contable"></param>
        /// <param name="img"></param>
        /// <param name="log"></param>
        /// <returns></returns>
        public bool EliminarImagenContable(int contable, IMAGENES img, LOGS log) {
            // Removes only the link row, not the image. It returns false after a rollback.
            IMG_MOVCONTA contImagen = new IMG_MOVCONTA(EN);
            string sRetorno = nul.S;
            try {
                EN.DB.InicioTransaccion();
                contImagen.CONTA_ = contable;
                contImagen.IMAGEN_ = img.NUMERO_;
                if (!contImagen.Eliminar(nul.S, false, ref sRetorno)) {
                    throw new Exception(ErrorEnCarga_ + sRetorno);
                }
                EN.DB.FinTransaccion();
                return true;
            }
            catch (Exception) {
                EN.DB.RollbackTransaccion();
                return false;
            }
        }

        /// <summary>
        /// si no es contable es el asiento en cambiocuenta
        /// si es contable es el asiento del movcontable 
        /// </summary>
        /// <param name="asiento"></param>
        /// <param name="esContable"></param>
        /// <returns></returns>
        public int ObtenerImagen(int asiento, bool esContable) {
            // The query prefix depends on whether the entry is accounting or not, and the number
            // is appended as text. Exceptions from GetEscalar reach the caller unchanged.
            string sql = nul.S;
            if (esContable) {
                sql = qry_Q_Im + asiento.ToString();
            }
            else {
                sql = qry_ + asiento.ToString();
            }
            try {
                return EN.GetEscalar(sql);
            }
            catch (Exception) {
                throw;
            }
        }

        /// <summary>
        /// Este método retorna todos los talonarios asociados a un comprobante
        /// según los parámetros, puedo hacer una búsqueda total de todos los talonarios
        /// de un comprobante sin los tres parámetros definidos
        /// </summary>
        public DataTable ConsultarTalonarios(string ACompro = nul.S, string ALetra = nul.S, int ABoca = nul.N, int AUniNeg = nul.N) {
            // Each filter fragment is appended only for an argument that was supplied, with single
            // quotes doubled in the texts. With no arguments only the base query runs. Any
            // exception is swallowed and yields an empty DataTable.
            DataTable dtRetorno = new DataTable();
            string sql = nul.S;

            try {
                if (!string.IsNullOrEmpty(ACompro)) {
                    sql = qrys_LoteDespa + ACompro.Replace("'", "''") + qry_LoteBD58;
                }

                if (!string.IsNullOrEmpty(ALetra)) {
                    sql = sql + qrys_Q3_ + ALetra.Replace("'", "''") + qry_LoteBD58;
                }

                if (ABoca != nul.N) {
                    sql = sql + qrys_LoteDespa3 + ABoca.ToString();
                }

                if (AUniNeg != nul.N) {
                    sql = sql + qrys_LoteDespa4 + AUniNeg.ToString() + qrys_LoteDespaN;
                }
                string sSql = qrys_LoteDespa5 + sql;
                dtRetorno = EN.Query(sSql);
            }
            catch (Exception) {
            }
            return dtRetorno;
        }

        /// <summary>
        /// Este método trae todos los talonarios para hacer informe de cierre Z
        /// </summary>
        public DataTable ConsultarTalonariosCierreZ(int Boca) {
            // A Boca of 0 omits the qrysCopia3 fragment, though the parameter is still added.
            // Failures are replaced by an exception with a fixed message and no inner exception.
            DataTable dtRetorno = new DataTable();
            string sql = qrysCopia + (Boca != 0 ? qrysCopia3 : nul.S) + qrysCopia44;
            try {
                EN.DB.ClearAllParameters();
                EN.DB.AddParameter<int>(qryqp1, Boca);
                dtRetorno = EN.Query(sql);
            }
            catch (Exception) {
                throw new Exception("Error en BEComprobantes.ConsultarTalonariosCierreZ");
            }
            return dtRetorno;
        }

        /// <summary>
        /// Este método copia un comprobante
        /// </summary>
        /// <param name="cod">Comprobante a copiar</param>
        /// <param name="newCod">Nuevo código</param>
        /// <returns></returns>
        public bool CopiarCom(string oriCom, string newCod) {
            // Runs in one transaction. The source voucher is validated, its CODIGO_ is changed in
            // memory, and Agregar inserts a copy with every other field unchanged. Then each
            // automatic entry row and each talonario link is copied under the new code. Last, the
            // use case is copied, with a prefix chosen by TABLA_. An unknown source code throws,
            // rolls back and returns false.
            try {
                EN.DB.InicioTransaccion();
                COMPROBANTES oCom = new COMPROBANTES(EN) { CODIGO_ = oriCom };
                if (oCom.Validar()) {
                    //inserto el comprobante
                    oCom.CODIGO_ = newCod;
                    oCom.Agregar();
                    //copio asientos automáticos (DIARIB4)            

                    //agarro los asientos automáticos
                    EN.DB.ClearAllParameters();
                    // Parameters are cleared before each Consultar, so the second query does not
                    // also receive the first one's parameters.
                    EN.DB.AddParameter<string>(qrqr3, oriCom);

                    AUTOASIENTO asiAut = new AUTOASIENTO(EN);
                    asiAut.Consultar(asiAut.dt, qrssrr3);

                    foreach (DataRow rw in asiAut.dt.Rows) {
                        asiAut.SetProperty(rw);
                        asiAut.COMPRO_ = newCod;
                        asiAut.Agregar();
                    }

                    //copio el talonario       
                    EN.DB.ClearAllParameters();
                    EN.DB.AddParameter<string>(qrqr3, oriCom);
                    COMPROXTAL comxtal = new COMPROXTAL(EN);
                    comxtal.Consultar(comxtal.dt, qrssrr3);

                    foreach (DataRow rw in comxtal.dt.Rows) {
                        comxtal.SetProperty(rw);
                        comxtal.COMPRO_ = newCod;
                        comxtal.Agregar();
                    }
                    //copio la usecase
                    USECASE Use = new USECASE(EN);
                    // TABLA_ is still the source's value, since only CODIGO_ was changed, so old
                    // and new use cases get the same prefix.
                    if (oCom.TABLA_ == c.NOCONTA) {
                        Use.CODIGO_ = tsDesc.qrPBveel + oriCom;
                    } else {
                        Use.CODIGO_ = tsDesc.qrrrr + oriCom;
                    }
                    if (Use.Validar()) {
                        if (oCom.TABLA_ == c.NOCONTA) {
                            Use.CODIGO_ = tsDesc.qrPBveel + newCod;
                        } else {
                            Use.CODIGO_ = tsDesc.qrrrr + newCod;
                        }
                        // NODO_ is set equal to the new use-case code before inserting.
                        Use.NODO_ = Use.CODIGO_;
                        Use.Agregar();
                    }
                } else {
                    throw new Exception("No existe el código en la tabla comprobante");
                }
                EN.DB.FinTransaccion();
                return true;
            } catch (Exception) {
                EN.DB.RollbackTransaccion();
                return false;
            }
        }

        /// <summary>
        /// Este método elimina un comprobante con todas sus subtablas
        /// </summary>
        /// <param name="cod">Comprobante a eliminar</param>
        /// <returns></returns>
        public bool EliminarCom(string cod) {
            // Deletes the children first (automatic entries, talonario links, use case) and the
            // COMPROBANTES row last, all in one transaction. An unknown code deletes nothing and
            // still commits and returns true.
            try {
                EN.DB.InicioTransaccion();
                COMPROBANTES oCom = new COMPROBANTES(EN) { CODIGO_ = cod };
                if (oCom.Validar()) {

                    EN.DB.ClearAllParameters();
                    EN.DB.AddParameter<string>(qrqr3, cod);

                    AUTOASIENTO asiAut = new AUTOASIENTO(EN);
                    asiAut.Eliminar(qrssrr3);

                    EN.DB.ClearAllParameters();
                    EN.DB.AddParameter<string>(qrqr3, cod);
                    COMPROXTAL comxtal = new COMPROXTAL(EN);
                    comxtal.Eliminar(qrssrr3);

                    USECASE Use = new USECASE(EN);
                    if (oCom.TABLA_ == c.NOCONTA) {
                        Use.CODIGO_ = tsDesc.qrPBveel + cod;
                    } else {
                        Use.CODIGO_ = tsDesc.qrrrr + cod;
                    }
                    if (Use.Validar()) {
                        Use.Eliminar();
                    }
                    oCom.Eliminar();
                }
                EN.DB.FinTransaccion();
                return true;
            } catch (Exception) {
                EN.DB.RollbackTransaccion();
                return false;
            }
        }

        /// <summary>
        /// Consulta la letra de una factura emitida entre dos números de centros
        /// </summary>
        /// <param name="emite"></param>
        /// <param name="recibe"></param>
        /// <returns></returns>
        public string ConsultarLetra(int emite, int recibe) {
            // The query must return exactly one row. Zero or several rows both throw, and the
            // result is wrapped in an exception about the letter.
            string sRetorno;
            try {
                EN.DB.ClearAllParameters();
                EN.DB.AddParameter<int>(mysql.DBEMITE, emite);
                EN.DB.AddParameter<int>(mysql.DBRECIBE, recibe);
                DataTable dt = EN.Query(qrysqrtr);
                if (dt.Rows.Count != 1)
                    throw new Exception("Existe más de un centro de costo");
                sRetorno = NNString(dt.Rows[0][mysql.FLAGN]);
            }
            catch (Exception e) {
                throw new Exception("Error al obtener la letra comprobante", e);
            }
            return sRetorno;
        }

        /// <summary>
        /// A category of 0 returns 0 without querying, although the parameter is still added.
        /// </summary>
        public int ConsultarListaPrecios(int Catego) {
            int sRetorno = 0;
            try {
                EN.DB.ClearAllParameters();
                EN.DB.AddParameter<int>(mysql.DBCATEGO, Catego);
                if (Catego != 0) {
                    string Q1Oc = qrys2;
                    sRetorno = EN.GetNumber(Q1Oc);
                }
            }
            catch (Exception e) {
                throw new Exception("Error al obtener la lista de precios", e);
            }
            return sRetorno;
        }

        /// <summary>
        /// Este método controla la parametrización de comprobantes que se utilizan en la
        /// pantalla de facturación masiva
        /// </summary>
        /// <param name="Casous"></param>
        /// <returns>Datatable con mensajes de control</returns>
        public DataTable ControlarFacMasiva(string Casous, string NomArch) {
            // Returns whatever rows the control query produces for the given case and file name.
            // Errors are wrapped with a fixed message.
            DataTable boRetorno = new DataTable();
            try {
                EN.DB.ClearAllParameters();
                EN.DB.AddParameter<string>(mysql.CASOUS, Casous);
                EN.DB.AddParameter<string>(mysql.NOMBREARCHIVO, NomArch);
                string Q1Oc = qryrrt;
                boRetorno = EN.Query(Q1Oc);
            }
            catch (Exception e) {
                throw new Exception("Error al obtener la lista de control", e);
            }
            return boRetorno;
        }

        /// <summary>
        /// Este método devuelve una query con los movimientos de seriales
        /// </summary>
        /// <param name="Tipo"></param>
        /// <param name="ExclEstado"></param>
        /// <param name="Filtros"></param>
        /// <returns></returns>
        public DataTable ConsultarComprobantesSeriales(short Tipo, int ExclEstado, Dictionary<string, object> Filtros) {
            // Each recognised filter key fills one local, and unknown keys are ignored. The query
            // is then built as one positional list: slots are separated by qryqry2, and qy_ stands
            // for an absent value. Numeric filters go through ValorNumerico, text through
            // SQLTexto, and dates become yyyyMMdd padded with BLANCOS. Any failure, including a
            // non-numeric filter, becomes an exception with a fixed message.
            DataTable dt = new DataTable();
            string sCod = nul.S;
            string sDescri = nul.S;
            string Fec1 = nul.S;
            string Num1 = nul.S;
            string Fec2 = nul.S;
            string Num2 = nul.S;
            string sCliCod = nul.S;
            string sCliCUIT = nul.S;
            string sVenCod = nul.S;
            string sSerie = nul.S;
            string sTipoCta = nul.S;
            string sAccion = nul.S;
            bool SerieNula = false;
            bool SerieNoNula = false;
            string NroOrden = nul.S;
            bool MovimientoCancel = false;
            try {
                if (Filtros.Count > 0) {
                    foreach (string s in Filtros.Keys) {
                        switch (s) {
                            case qs_qs_QUERYCGENER:
                                sCod = NNString(Filtros[s]);
                                break;
                            case qsqs_CliCod:
                                sDescri = NNString(Filtros[s]);
                                break;
                            case qs_qs_Qs1:
                                Fec1 = NNString(Filtros[s]);
                                break;
                            case qsqs_Fec1:
                                Num1 = NNString(Filtros[s]);
                                break;
                            case qseq_s_qsr44__Fec2:
                                Fec2 = NNString(Filtros[s]);
                                break;
                            case qsw_q_wq_TipoCta:
                                // The date is formatted as yyyyMMdd and surrounded by BLANCOS. The
                                // time of day is kept here but dropped with .Date in the other
                                // date filter.
                                Num2 = mysql.BLANCOS + NNDateTime(Filtros[s]).ToString("yyyyMMdd") + mysql.BLANCOS;
                                break;
                            case qryqry:
                                sCliCod = NNString(Filtros[s]);
                                break;
                            case qs_qs_QUERYSERIE:
                                sCliCUIT = NNString(Filtros[s]);
                                break;
                            case QUERYVENCMER:
                                sVenCod = mysql.BLANCOS + NNDateTime(Filtros[s]).Date.ToString("yyyyMMdd") + mysql.BLANCOS;
                                break;
                            case querytiposelect:
                                sSerie = NNString(Filtros[s]);
                                break;
                            case QUERYSELECTPARAM:
                                sTipoCta = NNString(Filtros[s]);
                                break;
                            case queryaccionsrs:
                                sAccion = NNString(Filtros[s]);
                                break;
                            case queryseriehsh:
                                SerieNula = NNBoolean(Filtros[s]);
                                break;
                            case queryqryqry33:
                                SerieNoNula = NNBoolean(Filtros[s]);
                                break;
                            case queryorderco:
                                NroOrden = NNString(Filtros[s]);
                                // The order text is upper-cased and SPACEOUTSPACE is replaced by
                                // ANDBLANK before it is quoted into the query.
                                NroOrden = NroOrden.ToUpper().Replace(mysql.SPACEOUTSPACE, mysql.ANDBLANK);
                                break;
                            case queryseriehshhs:
                                MovimientoCancel = NNBoolean(Filtros[s]);
                                break;
                        }
                    }
                }
                // SerieNula and SerieNoNula both true or both false leave the slot empty;
                // otherwise it is 1 when SerieNula and 0 when SerieNoNula. The Fec1, Num1 and Fec2
                // slots are emitted only when sDescri is also non-empty, and Num1 and Fec2 are
                // wrapped in PORCENTAJEGanacias on both sides. sSerie is used only for Tipo 1,
                // ExclEstado 0 means no exclusion, and a missing account type gives mysql.Based
                // rather than qy_.
                string sQuery = qrys + (!string.IsNullOrEmpty(sCliCod) ? ValorNumerico(sCliCod) : qy_).ToString() + qryqry2 + Tipo.ToString() + qryqry2 + (!string.IsNullOrEmpty(sCod) ? SQLTexto(sCod) : qy_).ToString() + qryqry2 + (SerieNula == SerieNoNula ? qy_ : (SerieNula ? 1 : 0).ToString()).ToString() + qryqry2 + (!string.IsNullOrEmpty(Num2) ? Num2 : qy_).ToString() + qryqry2 + (!string.IsNullOrEmpty(sVenCod) ? sVenCod : qy_).ToString() + qryqry2 + (!(string.IsNullOrEmpty(sDescri) || string.IsNullOrEmpty(Fec1)) ? SQLTexto(Fec1) : qy_).ToString() + qryqry2 + (!(string.IsNullOrEmpty(sDescri) || string.IsNullOrEmpty(Num1)) ? SQLTexto(mysql.PORCENTAJEGanacias + Num1 + mysql.PORCENTAJEGanacias) : qy_).ToString() + qryqry2 + (!(string.IsNullOrEmpty(sDescri) || string.IsNullOrEmpty(Fec2)) ? SQLTexto(mysql.PORCENTAJEGanacias + Fec2 + mysql.PORCENTAJEGanacias) : qy_).ToString() + y.ToString() + (!string.IsNullOrEmpty(sCliCUIT) ? SQLTexto(sCliCUIT) : qy_).ToString() + qryqry2 + (!string.IsNullOrEmpty(sSerie) && Tipo == 1 ? ValorNumerico(sSerie) : qy_).ToString() + qryqry2 + (!string.IsNullOrEmpty(sAccion) ? ValorNumerico(sAccion) : qy_).ToString() + qryqry2 + (MovimientoCancel ? mars.BlankSelectedBlank : qy_).ToString() + qryqry2 + (!string.IsNullOrEmpty(NroOrden) ? SQLTexto(NroOrden) : qy_).ToString() + qryqry2 + (ExclEstado != 0 ? NNString(ExclEstado) : qy_).ToString() + qryqry2 + (!string.IsNullOrEmpty(sTipoCta) ? ValorNumerico(sTipoCta) : mysql.Based).ToString() + qryqry27;
                dt = EN.Query(sQuery);
            }
            catch (Exception) {
                throw new Exception("Error en Documentum.ConsultarComprobantesSeriales");
            }

            return dt;
        }

        /// <summary>
        /// Devuelve el valor numérico recibido como filtro, listo para
        /// incluirse en la consulta
        /// </summary>
        private static string ValorNumerico(string valor) {
            // Accepts a number with surrounding spaces, a leading sign and a decimal point in
            // invariant culture; thousands separators and exponents are rejected. It returns the
            // caller's trimmed text, not a reformatted number. Example: " -12.5 " gives "-12.5",
            // while "1,000" throws ArgumentException.
            decimal numero;
            if (!decimal.TryParse(valor, NumberStyles.AllowLeadingWhite | NumberStyles.AllowTrailingWhite | NumberStyles.AllowLeadingSign | NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, out numero)) {
                throw new ArgumentException("Valor de filtro no numérico");
            }
            return valor.Trim();
        }

        /// <summary>
        /// Busca en la columna que le mando( por defecto CODART) si hay artículos 
        /// repetidos, y me devuelve el artículo repetido
        /// </summary>
        /// <param name="dt"></param>
        /// <returns></returns>
        public string HayDuplicados(DataTable dt, string campo = "CODART") {
            // Returns the first value seen for the second time in the given column, compared
            // case-sensitively after NNString. It returns nul.S when none repeats, so a repeated
            // value equal to nul.S cannot be told apart from no duplicate.
            List<string> lis = new List<string>();
            foreach (DataRow rw in dt.Rows) {
                string s = NNString(rw[campo]);
                if (lis.Contains(s)) {
                    return (s);
                }
                lis.Add(s);
            }
            return nul.S;
        }

        /// <summary>
        /// Getter del máximo de días vencidos para la cuenta de un cliente
        /// </summary>
        /// <param name="Cuenta"></param>
        /// <returns></returns>
        public int GetMaxDiasVencidos(int Cuenta, bool PorFechaEmision = false) {
            // The date basis fragment is chosen by PorFechaEmision. The account number travels in
            // the UNINEGOC parameter, and failures are wrapped with a fixed message.
            int retorno = 0;
            try {
                EN.DB.ClearAllParameters();
                EN.DB.AddParameter<int>(mysql.UNINEGOC, Cuenta);
                string Add = PorFechaEmision ? qryr : qryq;
                string sSql = qryrt2 + Add + qrsdg;
                retorno = EN.GetNumber(sSql);
            }
            catch (Exception e) {
                throw new Exception("Error al obtener los días vencidos", e);
            }
            return retorno;
        }

        /// <summary>
        /// Evalúa descuentos por renglón de venta para mostrar en el datagridview o cuando consulta cantidades a vender
        /// </summary>
        /// <param name="row"></param>
        /// <param name="cliente"></param>
        /// <param name="sinCantid"></param>
        /// <returns></returns>
        public void SetDtoXVenta(DataRow row, int cliente, bool sinCantid = false) {
            // Rows whose QRYD_qryd_Shor column is 1 are left unchanged. For the others, the
            // customer's discount list for the article is fetched. The quantity passed is -1 when
            // sinCantid is set, or the row's quantity otherwise.
            if (NNInt16(row[QRYD_qryd_Shor]) == 1) {
                return;
            }
            string sCodArt = NNString(row[QRYDfdCOD_qryd_string]);
            if (sinCantid) {
                row[COLCODDTODESGLOSE] = VentasHelper.GetDtos_Clientes(cliente, sCodArt, -1);
            } else {
                row[COLCODDTODESGLOSE] = VentasHelper.GetDtos_Clientes(cliente, sCodArt, NNDecimal(row[NOM1]));
            }
            // The discounts compound rather than add: dMasterDto starts at 100 and is multiplied
            // by (1 - p/100) for each one. Example: 10 and 5 give 100 × 0.90 = 90, then 90 × 0.95
            // = 85.5, so the row shows 14.5.
            decimal dMasterDto = 100;
            string Dtos = NNString(row[COLCODDTODESGLOSE]);
            while (!string.IsNullOrEmpty(Dtos)) {
                // Each value is taken with ExtractValor using the separator qry_LoteBDdvww.
                // PUNTNYCOMA is replaced by VDDU before Val parses it, and the loop ends once the
                // list is consumed.
                decimal nPor = NNDecimal(Val(ExtractValor(ref Dtos, qry_LoteBDdvww).Replace(mysql.PUNTNYCOMA, mysql.VDDU)));
                dMasterDto = dMasterDto * (1 - (nPor / 100));
            }
            // The stored figure is the combined discount, 100 minus what remains of the price.
            row[OWPD] = 100 - dMasterDto;
            // These detail columns are optional, and each is filled from VentasHelper only when
            // the row's table has it.
            if (row.Table.Columns.Contains(QRYDESCTICPDESGLOSE)) row[QRYDESCTICPDESGLOSE] = VentasHelper.idDescuentosObtenidos();
            if (row.Table.Columns.Contains(QRYPOS4TIPDESCDESGLOSE)) row[QRYPOS4TIPDESCDESGLOSE] = VentasHelper.idTiposDescuentosObtenidos();
            if (row.Table.Columns.Contains(QRYDESCDESC1DESGLOSE)) row[QRYDESCDESC1DESGLOSE] = VentasHelper.ObtenerNombresOfertas();
            if (row.Table.Columns.Contains(COLOROFERTA)) row[COLOROFERTA] = VentasHelper.ObtenerColorOferta();
        }
    }
}
