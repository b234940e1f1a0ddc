/*
 * Saves accounting vouchers and the operations built on them: a full voucher with its journal
 * entry, rejections of third-party and own cheques, zero-adjustments of livestock settlements
 * through the AFIP services, and creation and deletion of "cancelatorios" that offset open
 * balances against each other. Each write runs inside a database transaction that is committed at
 * the end or rolled back when any step throws. Errors are turned into return values (false, 0 or a
 * message) and usually also reported through strErr, HayEvento and the log. Smaller helpers choose
 * cost centres, keep dates within configured limits and test perception rules; Grabar uses
 * FechaValida, and the cheque-rejection methods call Grabar.
 */
using System;
using System.Data;
using System.Diagnostics;

namespace BE_Comprobantes
{
    public partial class BEComproCon : BEComprobantes
    {
        /// <summary>
        /// Saves this rejection voucher and an optional companion voucher, then rejects the
        /// third-party cheque in DrCheRec, all in one transaction. Any failure throws inside the
        /// try, which rolls back, copies the message into strErr and returns false. A voucher that
        /// already exists is refused before anything is written.
        /// </summary>
        public bool GrabarRechazoCheque(BEComproCon ComproHelperCom, ref string strErr)
        {
            strErr = string.Empty;
            bool grabado;
            try
            {
                this.EN.DB.InicioTransaccion();
                if (this.YaExiste())
                {
                    throw new Exception("El comprobante " + this.DescriCorta  + " ya existe en la base de datos.");
                }
                if (this.Grabar(ref strErr) <= 0)
                {
                    throw new Exception("Error al intentar grabar el cheque: " + strErr);
                }
                // The companion voucher is optional; when null, only this voucher is saved before
                // the cheque is rejected.
                if (ComproHelperCom != null)
                {
                    if (ComproHelperCom.YaExiste())
                    {
                        throw new Exception("El comprobante " + ComproHelperCom.DescriCorta + " " + ComproHelperCom.NroComMostrar + " ya existe en la base de datos.");
                    }
                    if (ComproHelperCom.Grabar(ref strErr) <= 1)
                    {
                        throw new Exception("Error al intentar grabar el cheque: " + strErr);
                    }
                }
                // The rejection needs the journal entry number of the original cheque receipt, so
                // a missing row or a zero NROINT_ASI aborts the whole transaction, including the
                // vouchers already saved.
                if (this.DrCheRec == null || Comunes.FuncionesComunes.NNInt32(this.DrCheRec["NROINT_ASI"]) == 0)
                {
                    throw new Exception("El cheque no pudo ser encontrado para generar el rechazo con éxito");
                }
                this.RechazarCheque3ro();
                this.EN.DB.FinTransaccion();
                grabado = true;
            }
            catch (Exception ex)
            {
                this.EN.DB.RollbackTransaccion();
                strErr = ex.Message;
                return false;
            }
            return grabado;
        }

        /// <summary>
        /// Overload for callers that do not need the error text; the message is discarded and only
        /// the success flag is returned.
        /// </summary>
        public bool GrabarRechazoChequePropio()
        {
            string strErr = string.Empty;
            return this.GrabarRechazoChequePropio(ref strErr);
        }

        /// <summary>
        /// Same flow as GrabarRechazoCheque but for the company's own cheque: there is no companion
        /// voucher, and the cheque row must carry a non-zero NROINT_ASI2 instead of NROINT_ASI
        /// before RechazarChequePropio runs.
        /// </summary>
        public bool GrabarRechazoChequePropio(ref string strErr)
        {
            strErr = string.Empty;
            bool grabado;
            try
            {
                this.EN.DB.InicioTransaccion();
                if (this.YaExiste())
                {
                    throw new Exception("El comprobante " + this.DescriCorta + " ya existe en la base de datos.");
                }
                if (this.Grabar(ref strErr) <= 0)
                {
                    throw new Exception("Error al intentar grabar el cheque: " + strErr);
                }
                if (this.DrCheRec == null || Comunes.FuncionesComunes.NNInt32(this.DrCheRec["NROINT_ASI2"]) == 0)
                {
                    throw new Exception("El cheque no pudo ser encontrado para generar el rechazo con éxito");
                }
                this.RechazarChequePropio();
                this.EN.DB.FinTransaccion();
                grabado = true;
            }
            catch (Exception ex)
            {
                this.EN.DB.RollbackTransaccion();
                strErr = ex.Message;
                return false;
            }
            return grabado;
        }

        /// <summary>
        /// Reads the cost centre registered for this voucher's company code; when the query gives
        /// nothing or zero, cost centre 1 is used. For example, no row in CENTROS_COSTO gives 0,
        /// which becomes 1.
        /// </summary>
        public short GetCenCosDefault()
        {
            string sql = "SELECT NUMERO_ FROM CENTROS_COSTO WHERE CODEMP_ = @PARAMETER";
            this.EN.DB.AddParameter("@PARAMETER", this.Com.CODIGO_, null);
            short cenCos = Comunes.FuncionesComunes.NNInt16(this.EN.GetNumber(sql));
            if (cenCos == 0)
            {
                cenCos = 1;
            }
            return cenCos;
        }

        /// <summary>
        /// Picks a cost centre either from the company row for sCod or, when CenCosDelAuto is set,
        /// from the automatic-entry settings for the user's business unit, this voucher type and
        /// the purchase or sales imputation. If the automatic-entry lookup does not validate, the
        /// result stays 0.
        /// </summary>
        public short GetCenCos(string sCod)
        {
            string sql = "SELECT CENCOS_ FROM EMPRESAS WHERE CODIGO_ = @CODIGO_";
            this.EN.DB.AddParameter("@CODIGO_", sCod, null);
            short cenCos = 0;
            if (!this.CenCosDelAuto)
            {
                cenCos = Comunes.FuncionesComunes.NNInt16(this.EN.GetNumber(sql));
            }
            else
            {
                AUTOASIENTO autoasiento = new AUTOASIENTO(this.EN)
                {
                    UNINEG_ = this.EN.Usuario.UNINEG_,
                    COMPRO_ = this.Com.CODIGO_,
                    CODIMP_ = Comunes.FuncionesComunes.NNInt16(this.EsCompras ? Comunes.FuncionesComunes.EImputaciones.Compras : Comunes.FuncionesComunes.EImputaciones.Ventas)
                };
                if (autoasiento.Validar())
                {
                    cenCos = autoasiento.CENCOS_;
                }
            }
            // The chosen number is also loaded into CEN and validated, so CEN reflects the result;
            // the number is returned whatever Validar answers.
            this.CEN.NUMERO_ = cenCos;
            this.CEN.Validar();
            return cenCos;
        }

        /// <summary>
        /// Reads the cost centre of the movement concept linked to Cab.ASIENT_, so it is only
        /// meaningful once the header has its entry number, as set during Grabar.
        /// </summary>
        public short GetCenCos()
        {
            string sql = "SELECT CENCOS_ FROM CONCEPTOSMOVIMIENTOS WHERE ASIENT_ = @PARAMETER";
            this.EN.DB.AddParameter("@PARAMETER", this.Cab.ASIENT_, null);
            return Comunes.FuncionesComunes.NNInt16(this.EN.GetNumber(sql));
        }

        /// <summary>
        /// Returns a voucher date clamped to the configured limits. A null date becomes the server
        /// date. Only purchase and sales vouchers are clamped, between FECHA1_ and FECHA2_ of the
        /// "LIM" parameter; other voucher kinds keep the given date.
        /// </summary>
        public DateTime FechaValida(DateTime? fec = null)
        {
            if (fec == null)
            {
                fec = new DateTime?(this.EN.FechaServer());
            }
            if (this.EsCompras || this.EsVentas)
            {
                // Setear loads the "LIM" parameter into the shared EN.PH object, and the limit
                // fields are read from it afterwards; a missing parameter stops the operation with
                // an exception.
                if (!this.EN.PH.Setear("LIM"))
                {
                    throw new Exception("No se encontró parámetro de Límites de Fecha de Comprobante");
                }
                DateTime? fecCopia = fec;
                DateTime fechaLimite = this.EN.PH.FECHA1_;
                // Lower bound first, then upper bound: a date three days before FECHA1_ becomes
                // FECHA1_, a date after FECHA2_ becomes FECHA2_, and a date between them is
                // returned unchanged.
                if (fecCopia != null && fecCopia.GetValueOrDefault() < fechaLimite)
                {
                    fec = new DateTime?(this.EN.PH.FECHA1_);
                }
                fecCopia = fec;
                fechaLimite = this.EN.PH.FECHA2_;
                if (fecCopia != null && fecCopia.GetValueOrDefault() > fechaLimite)
                {
                    fec = new DateTime?(this.EN.PH.FECHA2_);
                }
            }
            return Comunes.FuncionesComunes.NNDate(fec);
        }

        /// <summary>
        /// Tells whether a product type is in a comma-separated list of allowed types. An empty or
        /// null list allows every type, so it returns true.
        /// </summary>
        public bool EsProductoDePercepcion(int tipoProd, string tiposPermitidos)
        {
            if (string.IsNullOrEmpty(tiposPermitidos))
            {
                return true;
            }
            string tiposRestantes = tiposPermitidos;
            // ExtractValor takes the remaining text by ref and is called until nothing is left, so
            // each pass tests the next value; with "3,7" and tipoProd 7 the first value fails and
            // the second matches.
            while (!string.IsNullOrEmpty(tiposRestantes))
            {
                if (Comunes.FuncionesComunes.Val(Comunes.FuncionesComunes.ExtractValor(ref tiposRestantes, ",")) == tipoProd)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Tells whether a tax item may receive perception. When PercibeArticulosPermitidos is off,
        /// every item qualifies. When it is on, an empty list allows none, the opposite of
        /// EsProductoDePercepcion, and otherwise idImpuesto must appear in the comma-separated
        /// list.
        /// </summary>
        public bool EsArticuloDePercepcion(int idImpuesto, string tiposPermitidos)
        {
            if (!this.PercibeArticulosPermitidos)
            {
                return true;
            }
            if (string.IsNullOrEmpty(tiposPermitidos))
            {
                return false;
            }
            string tiposRestantes = tiposPermitidos;
            while (!string.IsNullOrEmpty(tiposRestantes))
            {
                if (Comunes.FuncionesComunes.Val(Comunes.FuncionesComunes.ExtractValor(ref tiposRestantes, ",")) == idImpuesto)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Returns true when the holder's VAT regime (Tit.REGIVA_) equals one of the
        /// comma-separated excluded codes; an empty list excludes nobody. With "1,4" and REGIVA_ 4,
        /// the second entry matches.
        /// </summary>
        public bool EsSujetoExcluidoPercep(string excluidos)
        {
            if (string.IsNullOrEmpty(excluidos))
            {
                return false;
            }
            string[] regimenesExcluidos = excluidos.Split(new char[]
            {
                ','
            });
            for (int i = 0; i < regimenesExcluidos.Length; i++)
            {
                if (this.Tit.REGIVA_ == Comunes.FuncionesComunes.NNInt16(regimenesExcluidos[i]))
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Overload that discards the error text; it returns the new journal entry number, or 0
        /// when the save fails.
        /// </summary>
        public int Grabar()
        {
            string strErr = string.Empty;
            return this.Grabar(ref strErr);
        }

        /// <summary>
        /// Saves the whole voucher: a new journal entry (ASIENTOS), the header, and every dependent
        /// record, then prints on the fiscal printer or requests electronic authorization when
        /// needed. It returns the entry number on success. It returns 0 when validation fails or
        /// any step throws; after a throw the transaction is rolled back and the number sequence is
        /// restored. When NoAtomico is set, no transaction is opened, committed or rolled back
        /// here, so the caller controls it.
        /// </summary>
        public int Grabar(ref string strErr)
        {
            strErr = string.Empty;
            // A cancellation requested on the background worker throws before anything is written,
            // and again after validation, so a cancelled save never starts the transaction.
            if (this.EN.Worker != null && this.EN.Worker.CancellationPending)
            {
                throw new Exception("Operación Cancelada");
            }
            if (this.EN.Worker != null)
            {
                this.EN.Worker.ReportProgress(0, "Validando grabación de " + this.Com.CODIGO_ + "...");
            }
            if (this.ValidarGrabacion(ref strErr))
            {
                if (this.EN.Worker != null && this.EN.Worker.CancellationPending)
                {
                    throw new Exception("Operación Cancelada");
                }
                if (this.EN.Worker != null)
                {
                    this.EN.Worker.ReportProgress(0, "Grabando " + this.Com.CODIGO_ + "...");
                }
                try
                {
                    if (!this.NoAtomico)
                    {
                        this.EN.DB.InicioTransaccion();
                    }
                    // The entry number comes from the GEN_ASIENTOS generator, and the entry date
                    // is the header date clamped by FechaValida to the allowed range.
                    this.Asi.NUMERO_ = this.EN.DB.Gen_ID("GEN_ASIENTOS", 1);
                    this.Asi.FECHA_ = this.FechaValida(new DateTime?(this.Cab.FECHA_));
                    // The entry concept joins voucher code, label, shown number, holder and
                    // remarks with single spaces; it is later trimmed for the transaction record
                    // and repeated in the log.
                    this.Asi.CONCEP_ = string.Concat(new string[]
                    {
                        this.Cab.COMPRO_,
                        " ",
                        this.Com.LABEL_,
                        " ",
                        this.NroComMostrar,
                        " ",
                        this.Cab.TITULA_,
                        " ",
                        this.Cab.OBSERV_
                    });
                    this.Asi.TIPO_ = Comunes.FuncionesComunes.NNInt16(1);
                    this.Asi.OCULTA_ = false;
                    // The deposit is filled from the user only when none was set, while ASIDEP_
                    // always takes the user's deposit.
                    if (this.Asi.DEPOSI_ == 0)
                    {
                        this.Asi.DEPOSI_ = this.EN.Usuario.DEPOSI_;
                    }
                    this.Asi.ASIDEP_ = this.EN.Usuario.DEPOSI_;
                    this.Asi.ASINUM_ = this.Asi.NUMERO_;
                    this.Asi.RESPON_ = this.EN.Usuario.NUMERO_;
                    this.Asi.UNINEG_ = this.Cab.UNINEG_;
                    this.Asi.FECING_ = this.EN.FechaServer();
                    this.Asi.PRESUP_ = this.EsPresupuesto;
                    this.Asi.SUBTIP_ = 0;
                    this.Asi.HORA_ = DateTime.Now.TimeOfDay;
                    if (!this.Asi.Agregar(false, ref strErr))
                    {
                        throw new Exception("Error al querer generar ASIENTOS: " + strErr);
                    }
                    // The header can only be written after the entry exists, because it points to
                    // it through ASIENT_; the voucher number is also assigned here, inside the
                    // transaction, so it is taken only when the save proceeds.
                    this.Cab.ASIENT_ = this.Asi.NUMERO_;
                    this.Cab.FECHA_ = Comunes.FuncionesComunes.NNDate(this.Cab.FECHA_);
                    this.Cab.FECVEN_ = Comunes.FuncionesComunes.NNDate(this.Cab.FECVEN_);
                    this.GetProximoNro(1, 0, true);
                    this.Cab.NROCOM_ = this.NroComGraba;
                    this.AplicarTasa();
                    if (!this.Cab.Agregar(false, ref strErr))
                    {
                        throw new Exception("Error al querer generar la cabecera del comprobante: " + strErr);
                    }
                    // The link between entry and cash shift is recorded only when a cash shift is
                    // open (TurnoCaja not zero).
                    if (this.TurnoCaja != 0)
                    {
                        ASIXCAJA asixcaja = new ASIXCAJA(this.EN)
                        {
                            ASIENT_ = this.Asi.NUMERO_,
                            NROMOV_ = this.TurnoCaja
                        };
                        if (!asixcaja.Agregar(false, ref strErr))
                        {
                            throw new Exception("Error al generar ASIXCAJA: " + strErr);
                        }
                    }
                    this.GenerarDetalleAutoAsiento();
                    // Pending orders are moved to history only when this voucher both releases
                    // stock and is marked to pass them on.
                    if (this.DescomprometeStock && this.Pasar_a_Historico)
                    {
                        this.PasarPedidosAHistoricos(this.Cab.ASIENT_);
                    }
                    this.GenerarRecargoYDescuento();
                    this.GrabarAplicaciones();
                    // A sales-agent movement is stored only when a seller is set, and it is tied
                    // to the new entry number.
                    if (this.MV.VENDED_ != 0)
                    {
                        this.MV.ASIENT_ = this.Asi.NUMERO_;
                        if (!this.MV.Agregar(false, ref strErr))
                        {
                            throw new Exception("Error al querer generar MOVVENTAS: " + strErr);
                        }
                    }
                    this.GrabarDetLiq();
                    this.GrabarPercepciones();
                    this.GrabarInfoPercepciones();
                    // Fiscal vouchers need a driver. The handlers are removed before being added
                    // so that repeated saves on the same object subscribe them only once.
                    if (this.EsFiscal)
                    {
                        if (this.DriverFiscal == null)
                        {
                            throw new Exception("No se encontró el driver fiscal: " + this.Estilo.ToString());
                        }
                        this.DriverFiscal.HayAviso -= this.HayErrorFiscal;
                        this.DriverFiscal.HayAviso += this.HayErrorFiscal;
                        this.DriverFiscal.HayError -= this.HayErrorFiscal;
                        this.DriverFiscal.HayError += this.HayErrorFiscal;
                        // With the "CAJ" parameter's BOOLE1_ on and a payment form above 1, a
                        // non-fiscal copy is printed. If BOOLE2_ is also on, only the non-fiscal
                        // copy is printed. Otherwise the fiscal voucher is printed first and the
                        // non-fiscal copy after it.
                        bool noFiscalPrevio = this.EN.PH.Setear("CAJ") && this.EN.PH.BOOLE1_ && this.Cab.FORPAG_ > 1;
                        if ((!noFiscalPrevio || !this.EN.PH.BOOLE2_) && !this.DriverFiscal.ImprimeComprobante())
                        {
                            throw new Exception("Problemas al querer imprimir el comprobante en el controlador fiscal");
                        }
                        if (noFiscalPrevio && !this.DriverFiscal.ImprimeComprobanteNoFiscal())
                        {
                            throw new Exception("Problemas al querer imprimir el comprobante no fiscal de forma previa en el controlador fiscal");
                        }
                    }
                    // An optional per-voucher-type SQL statement (parameter "GRA" plus the voucher
                    // code) runs with the new entry number as NROINT_ASI. BOOLE1_ enables it and
                    // MEMO1_ holds the text; BOOLE2_ decides whether a failure aborts the save or
                    // is only logged.
                    if (this.EN.PH.Setear("GRA" + this.Com.CODIGO_) && this.EN.PH.BOOLE1_ && !string.IsNullOrEmpty(this.EN.PH.MEMO1_))
                    {
                        // BOOLE2_ and DESCRI_ are copied to locals before the statement runs, and
                        // the failure handling uses these copies.
                        bool boole = this.EN.PH.BOOLE2_;
                        string descri = this.EN.PH.DESCRI_;
                        this.EN.AddParameter("NROINT_ASI", this.Asi.NUMERO_);
                        bool ejecutado = this.EN.Execute(this.EN.PH.MEMO1_);
                        if (!ejecutado && boole)
                        {
                            throw new Exception("Error genérico " + descri + " " + strErr);
                        }
                        if (!ejecutado)
                        {
                            this.EN.GrabarLog(this.UseCase, "Error genérico " + descri + "... " + strErr, this.Cab.ASIENT_, "");
                        }
                    }
                    // The transaction record gets type 1 for a budget and 2 otherwise.
                    this.EN.GraboTran(this.Com.TABLA_, "GRAB", this.Asi.ASIDEP_, this.Asi.NUMERO_, this.Com.CODIGO_, Comunes.FuncionesComunes.NNInt16(this.EsPresupuesto ? 1 : 2), this.Asi.CONCEP_.Trim(), (int)this.PtoVta, (int)this.Cta.ZONA_);
                    // Over-invoicing is generated only for sales with both over-invoicing codes
                    // configured, a target voucher code different from this one, and a non-zero
                    // DEDTOT_ total.
                    if (!string.IsNullOrEmpty(this.CodArtSobreFac) && this.EsVentas && !string.IsNullOrEmpty(this.CodCOMSobreFac) && this.CodCOMSobreFac != base.Codigo && this.Cab.DEDTOT_ != 0m)
                    {
                        this.GrabarSobreFacturacion();
                    }
                    string logEvento = this.Cab.COMPRO_ + " " + this.Com.LABEL_ + " " + this.NroComMostrar + " " + this.Cab.TITULA_ + " " + this.Cab.OBSERV_ + " Desde Caja Nro: " + this.TurnoCaja.ToString() + ", " + this.Caja.NOMBRE_ + ", Por $: " + this.Cab.TOTAL_.ToString() + (this.ClaveLimCred ? " SE MODIFICÓ CLAVE DE LIMITE CREDITO" : "").ToString() + (!string.IsNullOrEmpty(this.EsApartirDe) ? " Apartir de " + this.EsApartirDe : "").ToString();
                    this.EN.GrabarLog(this.UseCase, logEvento, this.Cab.ASIENT_, "");
                    // Electronic authorization runs last, after every record and log line is
                    // written, so a refusal throws and undoes the whole voucher. Test mode is used
                    // when a debugger is attached or the database name contains "demo".
                    if (this.TieneCAE)
                    {
                        this.CAEHelper.CCon = this;
                        this.CAEHelper.HayAviso -= this.HayErrorFiscal;
                        this.CAEHelper.HayAviso += this.HayErrorFiscal;
                        this.CAEHelper.HayError -= this.HayErrorFiscal;
                        this.CAEHelper.HayError += this.HayErrorFiscal;
                        if (Debugger.IsAttached || this.EN.Base.Contains("demo"))
                        {
                            this.CAEHelper.Modo = ModosCAE.Testing;
                            this.CAEHelper.ConDebug = true;
                        }
                        else
                        {
                            this.CAEHelper.Modo = ModosCAE.Produccion;
                        }
                        // LlevaCAEA chooses between the CAEA and the CAE request; either one
                        // answering false aborts the save.
                        if (this.LlevaCAEA)
                        {
                            if (!this.CAEHelper.SolicitarCAEA())
                            {
                                throw new Exception("No se pudo autorizar el comprobante");
                            }
                        }
                        else if (!this.CAEHelper.SolicitarCAE(false))
                        {
                            throw new Exception("No se pudo autorizar el comprobante");
                        }
                    }
                    // Committing only here means the returned number always belongs to a fully
                    // written voucher when this method owns the transaction.
                    if (!this.NoAtomico)
                    {
                        this.EN.DB.FinTransaccion();
                    }
                    return this.Asi.NUMERO_;
                }
                catch (Exception ex)
                {
                    Comunes.FuncionesComunes.WriteLog(ex, "Ultimo Comprobante: " + this.Cab.COMPRO_ + "/" + this.NroComGraba);
                    strErr = ex.Message;
                    this.HayEvento?.Invoke("ERROR", ex.Message);
                    // An exception whose Source is "AUTORIZA" is rethrown at this point, before
                    // the rollback, the numerator reset and the error log; the finally block still
                    // clears CancelarCabeceraFiscal.
                    if (ex.Source == "AUTORIZA")
                    {
                        throw ex;
                    }
                    if (!this.NoAtomico)
                    {
                        this.EN.DB.RollbackTransaccion();
                    }
                    // The numerator is restored after rollback so the voucher number taken during
                    // the failed save can be used again.
                    this.VuelveNumerador();
                    string logEvento2 = "ERROR: " + ex.Message + " " + this.Cab.COMPRO_ + " " + this.Com.LABEL_ + " " + this.NroComMostrar + " " + this.Cab.TITULA_ + " " + this.Cab.OBSERV_ + " Desde Caja Nro: " + this.TurnoCaja.ToString() + ", " + this.Caja.NOMBRE_ + ", Por $: " + this.Cab.TOTAL_.ToString() + " " + this.Cab.OBSERV_;
                    this.EN.GrabarLog(this.UseCase, logEvento2, this.Cab.ASIENT_, "");
                    // A fiscal header already opened on the printer is recorded as cancelled under
                    // that number.
                    if (this.CancelarCabeceraFiscal > 0)
                    {
                        this.Numero = this.CancelarCabeceraFiscal;
                        this.GrabarCancelado();
                    }
                    return 0;
                }
                finally
                {
                    // Cleared on every exit from the try so that a later save does not cancel an
                    // old fiscal header.
                    this.CancelarCabeceraFiscal = 0;
                }
            }
            return 0;
        }

        /// <summary>
        /// Checks with the livestock settlement service (wslsp) whether this voucher can be
        /// adjusted to zero. Returns true only when the helper allows it; every other path returns
        /// false with the reason added to tex. Exceptions are caught and their message is appended.
        /// </summary>
        public bool ValidoAjusteACero(ref string tex)
        {
            try
            {
                this.CAEHelper.CCon = this;
                this.CAEHelper.HayAviso -= this.HayErrorFiscal;
                this.CAEHelper.HayAviso += this.HayErrorFiscal;
                this.CAEHelper.HayError -= this.HayErrorFiscal;
                this.CAEHelper.HayError += this.HayErrorFiscal;
                tex = string.Empty;
                if (Debugger.IsAttached || this.EN.Base.Contains("demo"))
                {
                    this.CAEHelper.Modo = ModosCAE.Testing;
                    this.CAEHelper.ConDebug = true;
                    // tex starts with a debug marker in test mode, so later messages are added
                    // after it.
                    tex += "EN MODO DEBUG...";
                }
                else
                {
                    this.CAEHelper.Modo = ModosCAE.Produccion;
                }
                this.CAEHelper.Servicio = ServiciosCAE.wslsp;
                // The AFIP voucher code is derived from this voucher's code and letter; an empty
                // result means there is no matching AFIP type and the check stops.
                string codAfip = this.CAEHelper.GetCodCompro(base.Codigo, this.Letra).ToString();
                if (string.IsNullOrEmpty(codAfip))
                {
                    tex = string.Concat(new string[]
                    {
                        tex,
                        "El comprobante de AFIP no fue encontrado: ",
                        base.Codigo,
                        " ",
                        this.Letra,
                        " "
                    });
                    return false;
                }
                string consultaLsp = this.CAEHelper.WSLSP_ConsultaCompro(this.PtoVta, this.Numero, Comunes.FuncionesComunes.NNInt16(codAfip));
                // A reply beginning with "(ERROR)" is treated as a failure, and its text is passed
                // back in tex.
                if (consultaLsp.StartsWith("(ERROR)"))
                {
                    tex = tex + " " + consultaLsp;
                    return false;
                }
                // Code "131" or a poultry settlement uses the poultry variant of the check; every
                // other code uses the general one.
                if (codAfip == "131" || this.EsLiquidacionDePOLLO)
                {
                    return this.CAEHelper.SePuedeAjustarLSPAvicola(ref tex);
                }
                return this.CAEHelper.SePuedeAjustarLSP(ref tex);
            }
            catch (Exception ex)
            {
                tex = tex + " <ERROR> " + ex.Message + " ";
            }
            return false;
        }

        /// <summary>
        /// Sends the zero-adjustment of this settlement to the service and rewrites the remarks of
        /// the related rows, in one transaction. Returns an empty string on success or the
        /// exception message after rolling back. It needs a CAEHelper that is already prepared, for
        /// example by ValidoAjusteACero, which sets its mode, service and owning voucher.
        /// </summary>
        public string AjustarLiquidacionACero()
        {
            string result = string.Empty;
            try
            {
                this.EN.DB.InicioTransaccion();
                if (this.CAEHelper == null)
                {
                    throw new Exception("El helper de AFIP es inválido para llamar al método AjustarLiquidacionACero. Avise a Sistemas.");
                }
                string codAfip = this.CAEHelper.GetCodCompro(base.Codigo, this.Letra).ToString();
                if (string.IsNullOrEmpty(codAfip))
                {
                    throw new Exception("El comprobante de AFIP no fue encontrado: " + base.Codigo + " " + this.Letra + " ");
                }
                // The same code test as in ValidoAjusteACero selects the poultry or the general
                // credit adjustment, so both methods follow the same branch for a given voucher.
                if (codAfip == "131" || this.EsLiquidacionDePOLLO)
                {
                    if (!this.CAEHelper.WSLSP_SendAjusteDeCreditoAvicola())
                    {
                        throw new Exception("No se pudo ajustar la liquidación");
                    }
                }
                else if (!this.CAEHelper.WSLSP_SendAjusteDeCredito())
                {
                    throw new Exception("No se pudo ajustar la liquidación");
                }
                // The settlement remarks become the article's LIQUID_ text (empty when null)
                // followed by the voucher remarks, for the rows of this entry.
                string sql = "UPDATE LIQ_COMITENTES SET OBSERV_ = (SELECT COALESCE(A.LIQUID_,'') || ' ' || C.OBSERV_ FROM C020200 C, ARTICULOS A \r\nWHERE C.PROART_ = A.NUMERO_ AND C.ASIENT_ = LIQ_COMITENTES.ASIENT_) WHERE ASIENT_ = @PARAMETER";
                this.EN.DB.AddParameter("@PARAMETER", this.Cab.ASIENT_, null);
                if (!this.EN.DB.Execute(sql))
                {
                    throw new Exception("Error No se pudo actualizar las observaciones de la liquidación");
                }
                this.EN.DB.AddParameter("@PARAMETER", this.Cab.ASIENT_, null);
                // Each D020200 row of this entry gets a note naming its deposit description from
                // PARAMSIST ("DEP" rows matched by DEPINT_) and the credit note code and number
                // taken from the row.
                sql = "UPDATE D020200 C SET OBSERV_ = (SELECT 'SE ACTUALIZÓ EL ' || P.DESCRI_ || ' A CERO. VER NOTA DE CRÉDITO ' || COMPRO_ || ' NÚMERO ' || NROCOM_ FROM PARAMSIST P\r\nWHERE P.CODPAR_ = 'DEP' AND P.NUMERO_ = C.DEPINT_) WHERE ASIENT_ = @PARAMETER";
                if (!this.EN.DB.Execute(sql))
                {
                    throw new Exception("Error No se pudo actualizar las observaciones de la liquidación");
                }
                // The log line is written inside the transaction, just before the commit.
                string logEvento = "SE AJUSTÓ LIQUIDACION " + this.Cab.COMPRO_ + " " + this.Com.LABEL_ + " " + this.NroComMostrar + " " + this.Cab.TITULA_ + " " + this.Cab.OBSERV_ + ", Por $: " + this.Cab.TOTAL_.ToString() + " CAE: " + this.Cab.NROCAI_;
                this.EN.GrabarLog(this.UseCase, logEvento, this.Cab.ASIENT_, "");
                this.EN.DB.FinTransaccion();
            }
            catch (Exception ex)
            {
                this.EN.DB.RollbackTransaccion();
                Comunes.FuncionesComunes.WriteLog(ex, "AjustarLiquidacionACero " + this.Cab.COMPRO_ + "/" + this.NroComGraba);
                result = ex.Message;
                this.HayEvento?.Invoke("OK", ex.Message);
            }
            return result;
        }

        /// <summary>
        /// Deletes a cancelatorio and everything it created: each detail row with its matching
        /// application (same ORIGEN_ and DESTIN_), each linked journal entry, and finally the
        /// header. Children are removed before the header. Any failure rolls back and returns
        /// false; the reason is not returned.
        /// </summary>
        public bool EliminarCancelatorio(int id)
        {
            CANCELATORIOS cancelatorios = new CANCELATORIOS(this.EN)
            {
                NUMINT_ = id
            };
            bool result;
            try
            {
                // The header must validate before the transaction starts; an unknown id ends in
                // the catch and returns false.
                if (!cancelatorios.Validar())
                {
                    throw new Exception("El Cancelatorio a eliminar es inválido.");
                }
                this.EN.DB.InicioTransaccion();
                DETCANCELATORIOS detcancelatorios = new DETCANCELATORIOS(this.EN);
                DETAPLICACIONES detaplicaciones = new DETAPLICACIONES(this.EN);
                DataTable dtDetCancelatorios = new DataTable();
                string strFiltro = "WHERE COALESCE(NROINT_CAN,0) = " + Comunes.FuncionesComunes.NNString(cancelatorios.NUMINT_);
                detcancelatorios.Consultar(dtDetCancelatorios, strFiltro);
                if (dtDetCancelatorios != null && dtDetCancelatorios.Rows.Count > 0)
                {
                    // The same detail object is reloaded from each row with SetProperty, so
                    // Validar and Eliminar act on that row's values.
                    foreach (object objDetalle in dtDetCancelatorios.Rows)
                    {
                        DataRow drDetalle = (DataRow)objDetalle;
                        detcancelatorios.SetProperty(drDetalle);
                        if (!detcancelatorios.Validar())
                        {
                            throw new Exception("Eliminación de detalle de cancelatorio inválida");
                        }
                        if (!detcancelatorios.Eliminar())
                        {
                            throw new Exception("No se pudo eliminar el detalle de cancelatorios");
                        }
                        string filtroAplicacion = "WHERE ORIGEN_ = " + Comunes.FuncionesComunes.NNString(detcancelatorios.ORIGEN_) + " AND DESTIN_ = " + Comunes.FuncionesComunes.NNString(detcancelatorios.DESTIN_);
                        if (!detaplicaciones.Eliminar(filtroAplicacion))
                        {
                            throw new Exception("No se pudo eliminar el detalle de la aplicación");
                        }
                    }
                }
                ASIXCANCELATORIOS asixcancelatorios = new ASIXCANCELATORIOS(this.EN);
                DataTable dtAsientos = new DataTable();
                strFiltro = "WHERE COALESCE(NROINT_CAN, 0) = " + Comunes.FuncionesComunes.NNString(cancelatorios.NUMINT_);
                asixcancelatorios.Consultar(dtAsientos, strFiltro);
                if (dtAsientos != null && dtAsientos.Rows.Count > 0)
                {
                    foreach (object objAsiento in dtAsientos.Rows)
                    {
                        DataRow drAsiento = (DataRow)objAsiento;
                        asixcancelatorios.SetProperty(drAsiento);
                        if (!asixcancelatorios.Validar())
                        {
                            throw new Exception("No se pudo eliminar la cabecera de asiento de cancelatorios");
                        }
                        if (!asixcancelatorios.Eliminar())
                        {
                            throw new Exception("No se pudo eliminar asiento de cancelatorios");
                        }
                        // Each linked entry is removed through the accounting layer, looked up by
                        // the NROINT_ASI of the link row, after the link itself has been deleted.
                        BE_Contabilidad.BEContabilidad becontabilidad = new BE_Contabilidad.BEContabilidad(this.EN);
                        becontabilidad.Asi.NUMERO_ = Comunes.FuncionesComunes.NNInt32(drAsiento["NROINT_ASI"]);
                        if (!becontabilidad.Asi.Validar())
                        {
                            throw new Exception("No se pudo conectar con el asiento para eliminar");
                        }
                        if (!becontabilidad.EliminarAsiento())
                        {
                            throw new Exception("Error al eliminar el asiento del ajuste de cuenta corriente (cancelatorios)");
                        }
                    }
                }
                if (!cancelatorios.Eliminar())
                {
                    throw new Exception("No se pudo eliminar el cancelatorio");
                }
                this.EN.DB.FinTransaccion();
                result = true;
            }
            catch (Exception)
            {
                this.EN.DB.RollbackTransaccion();
                result = false;
            }
            return result;
        }

        /// <summary>
        /// Creates a cancelatorio that offsets positive balances of applied vouchers against each
        /// other without moving money, so its total is 0. Returns the new cancelatorio number, or 0
        /// after rollback, with the message in strErr.
        /// </summary>
        public int GrabarCancelatorio(ref string strErr)
        {
            strErr = string.Empty;
            if (this.EN.Worker != null && this.EN.Worker.CancellationPending)
            {
                throw new Exception("Operación Cancelada");
            }
            if (this.EN.Worker != null)
            {
                this.EN.Worker.ReportProgress(0, "Grabando " + this.Com.CODIGO_ + "...");
            }
            // AuxCom is a separate voucher object used only to take the next number for the "RC"
            // (collections) or "OP" voucher with letter X, so this voucher's own numbering is not
            // changed.
            this.AuxCom = new BEComprobantes(this.EN);
            CANCELATORIOS cancelatorios = new CANCELATORIOS(this.EN);
            int result;
            try
            {
                this.EN.DB.InicioTransaccion();
                cancelatorios.NUMINT_ = this.EN.DB.Proximo("GEN_COMPRO", "CANCELATORIOS");
                cancelatorios.COMPRO_ = (this.EsCobros ? "RC" : "OP").ToString();
                this.AuxCom.Codigo = cancelatorios.COMPRO_;
                this.AuxCom.Letra = "X";
                this.AuxCom.PtoVta = this.PtoVta;
                this.AuxCom.GetProximoNro(1, 0, false);
                // The number joins a 4-digit point of sale, an 8-digit number and the letter;
                // point of sale 3 and number 125 give "000300000125X".
                cancelatorios.NROCOM_ = this.AuxCom.PtoVta.ToString("0000") + this.AuxCom.Numero.ToString("00000000") + this.AuxCom.Letra;
                cancelatorios.CTACTE_ = this.Cta.NUMINT_;
                cancelatorios.TOTAL_ = 0m;
                cancelatorios.FECHA_ = this.Cab.FECHA_;
                cancelatorios.CUIT_ = this.Cta.CUIT_;
                cancelatorios.NUMTIT_ = this.Tit.NUMINT_;
                cancelatorios.OBSERV_ = this.Cab.OBSERV_;
                cancelatorios.TITULA_ = this.Tit.NOMBRE_;
                cancelatorios.UNINEG_ = this.Cab.UNINEG_;
                if (!cancelatorios.Agregar(true, ref strErr))
                {
                    throw new Exception("Error al generar el cancelatorio: " + strErr);
                }
                this.GenerarRecargoYDescuento();
                DETAPLICACIONES detaplicaciones = new DETAPLICACIONES(this.EN);
                DETCANCELATORIOS detcancelatorios = new DETCANCELATORIOS(this.EN)
                {
                    NUMINT_ = cancelatorios.NUMINT_
                };
                // Rows with SALDES_ >= 0 act as origins and rows with SALORI_ >= 0 as
                // destinations, each ordered by NUMERO_.
                DataRow[] filasSalOri = this.DtApli(0, 0, 0, 0, null).Select("SALORI_ >= 0", "NUMERO_");
                DataRow[] filasSalDes = this.DtApli(0, 0, 0, 0, null).Select("SALDES_ >= 0", "NUMERO_");
                decimal saldoOrigen = 0m;
                decimal saldoDestino = 0m;
                // Greedy matching: each origin pays the destinations in order. Every pair with a
                // positive destination balance is applied with the smaller of the two balances,
                // and both rows are reduced in place, so later origins see what is left. For
                // example, an origin of 100 against destinations of 60 and 70 applies 60, then 40,
                // leaving 30 on the second destination.
                foreach (DataRow drOrigen in filasSalDes)
                {
                    detaplicaciones.ORIGEN_ = Comunes.FuncionesComunes.NNInt32(drOrigen["NUMERO_"]);
                    foreach (DataRow drDestino in filasSalOri)
                    {
                        saldoOrigen = Comunes.FuncionesComunes.NNDecimal(drOrigen["SALDO_"]);
                        saldoDestino = Comunes.FuncionesComunes.NNDecimal(drDestino["SALDO_"]);
                        if (saldoDestino > 0m)
                        {
                            detaplicaciones.DESTIN_ = Comunes.FuncionesComunes.NNInt32(drDestino["NUMERO_"]);
                            if (saldoOrigen >= saldoDestino)
                            {
                                drOrigen["SALDO_"] = Comunes.FuncionesComunes.NNDecimal(drOrigen["SALDO_"]) - saldoDestino;
                                drDestino["SALDO_"] = 0;
                                detaplicaciones.MONTO_ = saldoDestino;
                            }
                            else
                            {
                                drDestino["SALDO_"] = Comunes.FuncionesComunes.NNDecimal(drDestino["SALDO_"]) - saldoOrigen;
                                drOrigen["SALDO_"] = 0;
                                detaplicaciones.MONTO_ = saldoOrigen;
                            }
                            // Every applied amount is written twice: as an application
                            // (DETAPLICACIONES) and as a detail of this cancelatorio with the same
                            // origin and destination, which lets EliminarCancelatorio find and
                            // remove both.
                            if (!detaplicaciones.Agregar(true, ref strErr))
                            {
                                throw new Exception("Error Generando Detcancelatorios: " + strErr);
                            }
                            detcancelatorios.ORIGEN_ = detaplicaciones.ORIGEN_;
                            detcancelatorios.DESTIN_ = detaplicaciones.DESTIN_;
                            if (!detcancelatorios.Agregar(true, ref strErr))
                            {
                                throw new Exception("Error Generando Detaplicaciones: " + strErr);
                            }
                            // Once the origin is used up, the remaining destinations are left for
                            // the next origin.
                            if (Comunes.FuncionesComunes.NNDecimal(drOrigen["SALDO_"]) == 0m)
                            {
                                break;
                            }
                        }
                    }
                }
                string logEvento = cancelatorios.COMPRO_ + " " + this.AuxCom.Com.LABEL_ + " " + this.AuxCom.NroComMostrar + " " + this.Tit.NOMBRE_ + " " + cancelatorios.OBSERV_ + " Desde Caja Nro: " + this.TurnoCaja.ToString() + ", " + this.Caja.NOMBRE_ + " ";
                this.EN.GrabarLog(this.UseCase, logEvento, this.Cab.ASIENT_, "");
                this.EN.DB.FinTransaccion();
                result = cancelatorios.NUMINT_;
            }
            catch (Exception ex)
            {
                // On failure the log names the auxiliary voucher code and number, which may
                // already have been taken before the rollback.
                this.EN.DB.RollbackTransaccion();
                Comunes.FuncionesComunes.WriteLog(ex, "Ultimo Cancelatorio: " + this.AuxCom.Com.CODIGO_ + "/" + this.AuxCom.NroComMostrar);
                strErr = ex.Message;
                this.HayEvento?.Invoke("ERROR", ex.Message);
                string logEvento2 = "ERROR: " + ex.Message + " " + this.AuxCom.Com.CODIGO_ + " " + this.AuxCom.Com.LABEL_ + " " + this.AuxCom.NroComMostrar + " " + this.Tit.NOMBRE_ + " " + cancelatorios.OBSERV_ + " Desde Caja Nro: " + this.TurnoCaja.ToString() + ", " + this.Caja.NOMBRE_ + " ";
                this.EN.GrabarLog(this.UseCase, logEvento2, this.Cab.ASIENT_, "");
                result = 0;
            }
            return result;
        }
    }
}
