/*
 * Saves a voucher's tax and liquidation details and reads a credit note line balance. Liquidation
 * detail rows from DtLiq are written against the entry number Asi.NUMERO_. Perception rows from
 * DtDetImp are written against the header entry Cab.ASIENT_. Perceptions listed in DtInfoPerIBR
 * and DtInfoPerMun get Cab.ASIENT_ as their linked liquidation entry. All reads and writes go
 * through the shared EN connection.
 */
using System;
using System.Data;
using System.Linq;
using SylaVel;
using Comunes;
using FC = Comunes.FuncionesComunes;

namespace BE_Comprobantes
{
    public partial class BEComproCon : BEComprobantes
    {
        /// <summary>
        /// The path depends on whether DtLiq has a GANXMO column. With it, only rows whose GANXMO
        /// is positive are saved, with that amount. Without it, every row is inserted with a null
        /// MONTO. The first failing row throws an exception naming its debt entry and its receipt
        /// or voucher.
        /// </summary>
        private void GrabarDetLiq()
        {
            string sError = FC.nnString_();
            if ((DtLiq != null) && (DtLiq.Rows.Count > 0))
            {
                if (DtLiq.Columns.Contains("GANXMO"))
                {
                    // A single DEL instance serves every row. Each pass sets all five properties
                    // before Agregar, so no value carries over from the previous row.
                    DET_LIQUIDACIONES_X_MONTO DEL = new DET_LIQUIDACIONES_X_MONTO(this.EN);
                    // Rows with GANXMO of 0 or below are skipped. For example, rows with 150 and 0
                    // give one saved record.
                    DataRow[] lstRow = DtLiq.Select("GANXMO > 0");
                    foreach (DataRow dr in lstRow)
                    {
                        DEL.DETREM_ = FC.NNInt32(dr["ATIREM"]);
                        DEL.ASIENT_ = FC.NNInt32(dr["ATIDEU"]);
                        DEL.REGLON_ = FC.NNInt16(dr["ATIREG"]);
                        DEL.MONTO_ = FC.NNDecimal(dr["GANXMO"]);
                        DEL.COMLIQ_ = Asi.NUMERO_;
                        if (!DEL.Agregar(false, ref sError))
                            throw new Exception("Se produjo un error al agregar el detalle por monto de descuento " + FC.NNInt32(dr["ATIDEU"]).ToString() + " del recibo " + FC.NNInt32(dr["ATIREM"]).ToString() + ". --> " + sError);
                    }
                }
                else
                {
                    string sSQL = "INSERT INTO DET_LIQUIDACIONES_X_MONTO (DETREM,ASIENT,REGLON,MONTO,COMLIQ) VALUES (@DETREM,@ASIENT,@REGLON,@MONTO,@COMLIQ)";
                    foreach (DataRow dr in DtLiq.Rows)
                    {
                        // Parameters are cleared on every pass so the previous row's values are
                        // not sent again with this row.
                        this.EN.DB.ClearAllParameters();
                        this.EN.DB.AddParameter("DETREM", FC.NNInt32(dr["ATIREM"]));
                        this.EN.DB.AddParameter("ASIENT", FC.NNInt32(dr["ATIDEU"]));
                        this.EN.DB.AddParameter("REGLON", FC.NNInt16(dr["ATIREG"]));
                        // No per-row amount exists on this path, so MONTO is stored as null.
                        this.EN.DB.AddParameter("MONTO", DBNull.Value);
                        this.EN.DB.AddParameter("COMLIQ", Asi.NUMERO_);
                        if (!this.EN.DB.Execute(sSQL, false, ref sError))
                            throw new Exception("Se produjo un error al agregar el detalle por monto de descuento " + FC.NNInt32(dr["ATIDEU"]).ToString() + " del comprobante " + Asi.NUMERO_.ToString() + ". --> " + sError);
                    }
                }
            }
        }

        /// <summary>
        /// Only rows with a non-zero IMPORTE are saved. Each saved row gets the header entry, the
        /// tax code, the base, the rate and the amount. Any failure, including one raised by
        /// Agregar, is rethrown with a generic message and the original error as its inner
        /// exception.
        /// </summary>
        private void GrabarPercepciones()
        {
            string sError = FC.nnString_();
            try
            {
                if ((this.DtDetImp() != null) && (this.DtDetImp().Rows.Count > 0))
                {
                    DETIMPUESTOS DIMP = new DETIMPUESTOS(this.EN);
                    foreach (DataRow dr in this.DtDetImp().Rows)
                    {
                        if (FC.NNDecimal(dr["IMPORTE"]) != 0)
                        {
                            DIMP.ASIENTO_ = this.Cab.ASIENT_;
                            DIMP.NUMIMP_ = FC.NNInt32(dr["CODIMP"]);
                            DIMP.BASEIM_ = FC.NNDecimal(dr["LIQUID"]);
                            DIMP.ALICUO_ = FC.NNDecimal(dr["ALIMAX"]);
                            DIMP.MONTO_ = FC.NNDecimal(dr["IMPORTE"]);
                            // New perception rows start with no linked liquidation entry.
                            DIMP.LIQPRO_ = 0;
                            if (!DIMP.Agregar(false, ref sError))
                            {
                                throw new Exception(sError);
                            }
                        }
                    }
                }
            }
            catch (Exception Ex)
            {
                throw new Exception("Se produjo un error al grabar las pecepciones.", Ex);
            }
            
        }

        /// <summary>
        /// The two tables are handled differently. An IBR row whose key fails Validar is skipped,
        /// and the result of Modificar is ignored. A municipal row must pass Validar and must
        /// update successfully, or an exception stops the loop.
        /// </summary>
        private void GrabarInfoPercepciones()
        {
            if ((DtInfoPerIBR != null) && (DtInfoPerIBR.Rows.Count > 0))
            {
                DETIMPUESTOS DIM = new DETIMPUESTOS(this.EN);
                foreach (DataRow dr in DtInfoPerIBR.Rows)
                {
                    DIM.ASIENTO_ = FC.NNInt32(dr["ASIENT"]);
                    DIM.NUMIMP_ = FC.NNInt32(dr["CODIMP"]);
                    // The entry and tax code set just above form the key that Validar checks. Only
                    // then is LIQPRO_ changed and saved.
                    if (DIM.Validar())
                    {
                        DIM.LIQPRO_ = this.Cab.ASIENT_;
                        DIM.Modificar();
                    }
                }
            }
            if ((DtInfoPerMun != null) && (DtInfoPerMun.Rows.Count > 0))
            {
                DETIMPUESTOS DIM = new DETIMPUESTOS(this.EN);
                foreach (DataRow dr in DtInfoPerMun.Rows)
                {
                    DIM.ASIENTO_ = FC.NNInt32(dr["ASIENT"]);
                    DIM.NUMIMP_ = FC.NNInt32(dr["CODIMP"]);
                    if (DIM.Validar())
                    {
                        DIM.LIQPRO_ = this.Cab.ASIENT_;
                        if (!DIM.Modificar())
                        {
                            throw new Exception("No fue posible registrar el número de asiento de liquidación relacionada para la Percepción Municipal informada.");
                        }
                    }
                    else
                    {
                        throw new Exception("No existe previamente la Percepción Municipal que se desea registrar la información.");
                    }
                }
            }            
        }

        /// <summary>
        /// Returns TIMPRI for the given line ID. When Com.DESCPR_ is true, the value is read from
        /// DETNOCCRED2 instead of DET_NOCCRED.
        /// </summary>
        public decimal ObtenerSaldoLineaNoc(int id)
        {
            string sSQL = "SELECT TIMPRI FROM DET_NOCCRED WHERE DET_NOCCRED.ID = " + id.ToString();
            if (this.Com.DESCPR_)
            {
                sSQL = "SELECT TIMPRI FROM DETNOCCRED2 WHERE DETNOCCRED2.ID = " + id.ToString();
            }
            return this.EN.DB.GetDecimal(sSQL);
        }
    }
}
