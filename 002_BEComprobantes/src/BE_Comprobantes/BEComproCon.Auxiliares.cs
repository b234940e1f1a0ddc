using System;
using System.Data;
using SylaVel;
using Comunes;

namespace BE_Comprobantes
{
    public partial class BEComproCon : BEComprobantes
    {
        /// <summary>
        /// BEComproCon has no handler of its own for the events of BEComprobantes; the flag keeps
        /// the constructor's call from doing anything twice.
        /// </summary>
        private void SubscribeToEvents()
        {
            if (this.EventsSubscribed) return;
            this.EventsSubscribed = true;
        }

        /// <summary>
        /// A variable of a withholding formula is a column of the voucher header or, failing that,
        /// of the account; an unknown name leaves the value as it is.
        /// </summary>
        private void EvaRet_GetVariable(string name, ref object value)
        {
            if (string.IsNullOrEmpty(name)) return;
            foreach (Tabla t in new Tabla[] { Cab, Cta })
            {
                t.SetTable();
                if (t.Columns.Contains(name) && t.Rows.Count > 0)
                {
                    value = t.Rows[0][name];
                    return;
                }
            }
        }

        /// <summary>
        /// Rate of a perception taken from the tax's register of taxpayers. The schema holds no such
        /// register, so no taxpayer is found in it: padron stays false and the rate is 0.
        /// </summary>
        private decimal GetAlicuotaPercepPadron(int numImp, string cuit, ref bool padron)
        {
            padron = false;
            return 0;
        }

        /// <summary>
        /// Article code of the closing concept of VAT not discriminated; lines with it take no
        /// perceptions.
        /// </summary>
        private string ConceptoCierreIVANoDiscriminado { get { return "IVANODISCRIMINADO"; } }

        /// <summary>
        /// With automatic discounts and surcharges, the surcharge and the discount of the applied
        /// vouchers each become a voucher of the type the treasury names (ComproRecargo,
        /// ComproDescuento) for the same account, saved inside the caller's transaction.
        /// </summary>
        private void GenerarRecargoYDescuento()
        {
            if (!AplicaDtosORecargosAuto) return;
            GenerarAjuste(ComproRecargo, Recargo);
            GenerarAjuste(ComproDescuento, Descuento);
        }

        private void GenerarAjuste(string codigo, decimal monto)
        {
            if (string.IsNullOrEmpty(codigo) || monto == 0) return;
            BEComproCon ajuste = new BEComproCon(this.EN);
            ajuste.NoAtomico = true;
            ajuste.Codigo = codigo;
            ajuste.NroCtaCte = this.NroCtaCte;
            ajuste.Cab.FECHA_ = this.Cab.FECHA_;
            ajuste.Cab.CONTRA_ = this.Asi.NUMERO_;
            ajuste.Cab.MONEDA_ = this.Cab.MONEDA_;
            ajuste.Cab.TASA_ = this.Cab.TASA_;
            ajuste.Cab.OBSERV_ = this.NroComMostrar;
            ajuste.TurnoCaja = this.TurnoCaja;
            ajuste.PtoVta = this.PtoVta;
            ajuste.Letra = this.Letra;
            ajuste.GetProximoNro();
            ajuste.Cab.DEDTOT_ = Math.Round(monto, 2);
            ajuste.Cab.TOTAL_ = Math.Round(monto, 2);
            string strErr = string.Empty;
            if (ajuste.Grabar(ref strErr) <= 0)
                throw new Exception("Error al generar el comprobante " + codigo + ": " + strErr);
        }

        /// <summary>
        /// The rejected third-party cheque of DrCheRec (its movement in entry NROINT_ASI) gets a
        /// rejected-state movement in this entry.
        /// </summary>
        private void RechazarCheque3ro()
        {
            EN.DB.ClearAllParameters();
            EN.DB.AddParameter("@ASIENT", NNInt32(DrCheRec["NROINT_ASI"]));
            MOVCHEQUES3 mov = new MOVCHEQUES3(EN)
            {
                NUMINT_ = EN.DB.GetNumber("SELECT MAX(NUMINT_) FROM MOVCHEQUES3 WHERE ASIENT_ = @ASIENT"),
                ASIENT_ = Asi.NUMERO_,
                REGLON_ = 1,
                FECHA_ = Asi.FECHA_,
                ESTADO_ = (short)FuncionesComunes.EEstadosCheques.ecRechazado,
                CAJA_ = TurnoCaja
            };
            string strErr = string.Empty;
            if (!mov.Agregar(false, ref strErr)) throw new Exception("No se pudo rechazar el cheque: " + strErr);
        }

        /// <summary>
        /// The own cheque of DrCheRec (its movement in entry NROINT_ASI2) gets a rejected-state
        /// movement in this entry.
        /// </summary>
        private void RechazarChequePropio()
        {
            EN.DB.ClearAllParameters();
            EN.DB.AddParameter("@ASIENT", NNInt32(DrCheRec["NROINT_ASI2"]));
            DataTable dt = EN.Query("SELECT FIRST 1 CHEQUE_, NUMERO_ FROM MOVCHEQUESPRO WHERE ASIENT_ = @ASIENT");
            if (dt == null || dt.Rows.Count == 0) throw new Exception("No se encontró el cheque propio a rechazar");
            MOVCHEQUESPRO mov = new MOVCHEQUESPRO(EN)
            {
                CHEQUE_ = NNInt16(dt.Rows[0]["CHEQUE_"]),
                NUMERO_ = NNInt32(dt.Rows[0]["NUMERO_"]),
                ASIENT_ = Asi.NUMERO_,
                REGLON_ = 1,
                FECHA_ = Asi.FECHA_,
                ESTADO_ = (short)FuncionesComunes.EEstadosCheques.ecRechazado,
                CAJA_ = TurnoCaja
            };
            string strErr = string.Empty;
            if (!mov.Agregar(false, ref strErr)) throw new Exception("No se pudo rechazar el cheque: " + strErr);
        }

        #region Consultas de existencia (YaExiste, ObtenerUltimoAsi, ExisteChequePro)

        private string ExistePag()
        {
            return "SELECT COUNT(*) FROM MOVCONTABLES WHERE COMPRO_ = @tipolib AND NROCOM_ = @nrocom";
        }

        private string ExisteCom()
        {
            return "SELECT COUNT(*) FROM MOVCONTABLES WHERE COMPRO_ = @tipolib AND NROCOM_ = @nrocom AND CTACTE_ = @cuenta";
        }

        private string ObtenerUltimo()
        {
            return "SELECT MAX(ASIENT_) FROM MOVCONTABLES WHERE COMPRO_ = @tipolib AND NROCOM_ = @nrocom";
        }

        private string ExisteChe()
        {
            return "SELECT COUNT(*) FROM CHEQUESPRO WHERE CHEQUE_ = @codcue AND NUMERO_ = @nrocom";
        }

        #endregion

        #region Consultas de los medios de pago (DtEfe, DtPer, DtCup, DtCheP, DtChe3, DtTran, DtRetDin, DtRetDet, DtDtos, DtCuentasCon)
        // The code's own queries of the payment details, which no file holds: each returns String.Empty.

        private string EFE() { return string.Empty; }
        private string PER(ToStringArrayOrNot forma = ToStringArrayOrNot.Not) { return string.Empty; }
        private string CUP(int unidadNegocio) { return string.Empty; }
        private string CheP(ToStringArrayOrNot forma = ToStringArrayOrNot.Not) { return string.Empty; }
        private string CHE3(FuncionesComunes.ETipoLib libro) { return string.Empty; }
        private string TRANS() { return string.Empty; }
        private string RET() { return string.Empty; }
        private string RetDet(string codigoIva) { return string.Empty; }
        private string getCodigoIva() { return string.Empty; }
        private string Dtos() { return string.Empty; }
        private string DtosPagos() { return string.Empty; }
        private string CTTOS() { return string.Empty; }

        #endregion
    }
}
