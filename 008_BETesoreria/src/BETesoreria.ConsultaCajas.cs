/*
 * Transfers a cash turn's totals to another cash desk and runs the SQL queries that list cash
 * desks, their accounts, open turns and movement details. TraspasarTotalesCaja reads the turn's
 * cash, cheque and coupon movements in two groups. It splits each declared cash total between the
 * groups in proportion to the cash each group holds, using GetProporcionXMoneda. It adds the net
 * amounts to the target desk's account rows, records one transfer per group through
 * CrearDetAsiTraspaso and GrabarTraspaso, and then writes the split amounts back to the turn's
 * MOVCAJAS record. All of this runs inside a transaction unless NoAtomico is set. The query
 * methods build SQL text, put their values in the parameter list held by Environment.DB, which
 * they share, and return the DataTable from Environment.Query.
 */
using System;
using System.Data;
using System.Collections.Generic;
using Comunes;

namespace BE_Tesoreria
{
    public partial class BETesoreria
    {
        /// <summary>
        /// Traspasa los totales de los turnos dados a la caja indicada.
        /// </summary>
        /// <param name="nroTurno">Turno.</param>
        /// <param name="cMoneda1">Total Efectivo Moneda 1.</param>
        /// <param name="cMoneda2">Total Efectivo Moneda 2.</param>
        /// <param name="cOtras">Total otros medios que efectivo.</param>
        public List<int> TraspasarTotalesCaja(int nroTurno, int nroCajaTrasp, bool conArqueo,
                                              decimal cMoneda1, decimal cMoneda2, decimal cOtras,
                                              ref string strErr)
        {
            // Cleared first so that a caller who reuses the same string sees an empty value on
            // success; only the MovCajas.Modificar call further down fills it.
            strErr = "";

            // Collects the movement number returned by each GrabarTraspaso call: none, one or two
            // entries, depending on which groups produce detail rows.
            List<int> lstMovCajas = new List<int>();

            try
            {
                // When NoAtomico is true, the caller owns the transaction, and this method neither
                // begins, commits nor rolls back.
                if (!NoAtomico)
                {
                    Environment.DB.InicioTransaccion();
                }

                // The shared MovCajas field is loaded for the turn before any reads. The same
                // object later receives the arqueo flag and split totals and is saved with
                // Modificar, so it must stay assigned for the whole method.
                MovCajas = new MOVCAJAS(Environment) { NROMOV_ = nroTurno };
                if (!MovCajas.Validar())
                {
                    throw new Exception("Error al devolver movimientos de caja.");
                }

                // First group: the default overloads return the turn's cash, cheque and coupon
                // movements that go into the first transfer.
                DataTable dtEfectivo = ConsultarMovEfectivoPorTurno(nroTurno);
                DataTable dtCheque = ConsultarMovChequesPorTurno(nroTurno);
                DataTable dtCupon = ConsultarMovCuponesPorTurno(nroTurno);

                // The same three queries with the extra arguments false, true return the second
                // group. It is transferred separately, with true passed to GrabarTraspaso.
                DataTable dtEfectivoTraspConvertido = ConsultarMovEfectivoPorTurno(nroTurno, false, true);
                DataTable dtChequeTraspConvertido = ConsultarMovChequesPorTurno(nroTurno, false, true);
                DataTable dtCuponTraspConvertido = ConsultarMovCuponesPorTurno(nroTurno, false, true);

                // Each ratio is the share of one currency's cash (1, 2, then 3 for the "other"
                // total) that belongs to the first group. Example: first-group currency-1 Importe
                // 300 and second-group 100 give ExMon1 = 0.75. A declared cMoneda1 of 200 then
                // splits into 150 for the first group and 50 for the second.
                decimal ExMon1 = GetProporcionXMoneda(dtEfectivo, dtEfectivoTraspConvertido);
                decimal ExMon2 = GetProporcionXMoneda(dtEfectivo, dtEfectivoTraspConvertido, 2);
                decimal ExMon3 = GetProporcionXMoneda(dtEfectivo, dtEfectivoTraspConvertido, 3);

                // Every cheque and coupon row in both groups gets Convertido set to 1 before the
                // rows are handed to CrearDetAsiTraspaso.
                if (dtCheque.Rows.Count > 0)
                {
                    foreach (DataRow drCheque in dtCheque.Rows) { drCheque["Convertido"] = 1; }
                }
                if (dtChequeTraspConvertido.Rows.Count > 0)
                {
                    foreach (DataRow drCheque in dtChequeTraspConvertido.Rows) { drCheque["Convertido"] = 1; }
                }
                if (dtCupon.Rows.Count > 0)
                {
                    foreach (DataRow drCupon in dtCupon.Rows) { drCupon["Convertido"] = 1; }
                }
                if (dtCuponTraspConvertido.Rows.Count > 0)
                {
                    foreach (DataRow drCupon in dtCuponTraspConvertido.Rows) { drCupon["Convertido"] = 1; }
                }
                // Account rows of the target desk. Their Importe column accumulates the net cash
                // per currency and feeds CrearDetAsiTraspaso.
                DataTable dtCtaCajaTrasp = ConsultarCtasCajaParaTraspaso(nroCajaTrasp);
                if (dtEfectivo.Rows.Count > 0)
                {
                    decimal nImporte = 0;
                    foreach (DataRow drEfectivo in dtEfectivo.Rows)
                    {
                        // drTraspaso is the same row object as drEfectivo, not a copy, so writing
                        // Importe changes the row inside dtEfectivo that CrearDetAsiTraspaso reads
                        // afterwards.
                        DataRow drTraspaso = drEfectivo;
                        // Currencies 1 and 2 subtract their rounded share of cMoneda1 or cMoneda2
                        // from Importe. Any other currency starts from the Convertido column and
                        // subtracts its share of cOtras. Example: Importe 300, cMoneda1 200 and
                        // ExMon1 0.75 give 300 - 150 = 150.
                        switch (FuncionesComunes.NNInt32(drEfectivo["Moneda"]))
                        {
                            case 1: nImporte = FuncionesComunes.NNDecimal(drEfectivo["Importe"]) - Math.Round(cMoneda1 * ExMon1, 4); break;
                            case 2: nImporte = FuncionesComunes.NNDecimal(drEfectivo["Importe"]) - Math.Round(cMoneda2 * ExMon2, 4); break;
                            default: nImporte = FuncionesComunes.NNDecimal(drEfectivo["Convertido"]) - Math.Round(cOtras * ExMon3, 4); break;
                        }
                        drTraspaso["Importe"] = nImporte;
                        // Runs after Importe has been overwritten, so the net amount is added.
                        // Only the first account row with the same currency receives it, because
                        // of the break. If no account row matches, the amount is not accumulated
                        // anywhere.
                        foreach (DataRow drCtaCaja in dtCtaCajaTrasp.Rows)
                        {
                            if (FuncionesComunes.NNInt32(drCtaCaja["Moneda"]) == FuncionesComunes.NNInt32(drEfectivo["Moneda"]))
                            {
                                drCtaCaja["Importe"] = FuncionesComunes.NNDecimal(drCtaCaja["Importe"]) + FuncionesComunes.NNDecimal(drEfectivo["Importe"]);
                                break;
                            }
                        }
                    }
                }
                // The first transfer is recorded only when the detail table exists and has rows.
                // An empty first group therefore adds nothing to the returned list.
                DataTable dtDetAsiTraspaso = CrearDetAsiTraspaso(dtCtaCajaTrasp, dtEfectivo, dtCheque, dtCupon);
                if ((dtDetAsiTraspaso != null) && (dtDetAsiTraspaso.Rows.Count > 0))
                {
                    // false marks this as the first-group transfer; the second call passes true.
                    int nroMovCaja = GrabarTraspaso(dtDetAsiTraspaso, nroTurno, nroCajaTrasp, false, "");
                    lstMovCajas.Add(nroMovCaja);
                }

                // Traspaso Efectivo Convertido.
                dtCtaCajaTrasp = ConsultarCtasCajaParaTraspaso(nroCajaTrasp);
                // The account rows were reloaded just above, so the second transfer starts from
                // fresh rows instead of totals that already carry the first group's amounts.
                if (dtEfectivoTraspConvertido.Rows.Count > 0)
                {
                    decimal nImporte = 0;
                    foreach (DataRow drEfectivo in dtEfectivoTraspConvertido.Rows)
                    {
                        DataRow drTraspaso = drEfectivo;
                        switch (FuncionesComunes.NNInt32(drEfectivo["Moneda"]))
                        {
                            // The second group subtracts the remainder of the declared total
                            // rather than its own rounded share. The two parts therefore always
                            // add up exactly to cMoneda1. Example: 200 - 150 = 50, so an Importe
                            // of 100 becomes 50.
                            case 1: nImporte = FuncionesComunes.NNDecimal(drEfectivo["Importe"]) - (cMoneda1 - Math.Round(cMoneda1 * ExMon1, 4)); break;
                            case 2: nImporte = FuncionesComunes.NNDecimal(drEfectivo["Importe"]) - (cMoneda2 - Math.Round(cMoneda2 * ExMon2, 4)); break;
                            default: nImporte = FuncionesComunes.NNDecimal(drEfectivo["Convertido"]) - (cOtras - Math.Round(cOtras * ExMon3, 4)); break;
                        }
                        drTraspaso["Importe"] = nImporte;
                        foreach (DataRow drCtaCaja in dtCtaCajaTrasp.Rows)
                        {
                            if (FuncionesComunes.NNInt32(drCtaCaja["Moneda"]) == FuncionesComunes.NNInt32(drEfectivo["Moneda"]))
                            {
                                drCtaCaja["Importe"] = FuncionesComunes.NNDecimal(drCtaCaja["Importe"]) + FuncionesComunes.NNDecimal(drEfectivo["Importe"]);
                                break;
                            }
                        }
                    }
                }
                // Builds the second group's detail from the reloaded accounts and the second
                // group's cash, cheque and coupon tables.
                dtDetAsiTraspaso = CrearDetAsiTraspaso(dtCtaCajaTrasp, dtEfectivoTraspConvertido, dtChequeTraspConvertido, dtCuponTraspConvertido);
                if ((dtDetAsiTraspaso != null) && (dtDetAsiTraspaso.Rows.Count > 0))
                {
                    int nroMovCaja = GrabarTraspaso(dtDetAsiTraspaso, nroTurno, nroCajaTrasp, true, "");
                    lstMovCajas.Add(nroMovCaja);
                }

                // The boolean is stored as 1 or 0 in ARQUEO_.
                if (conArqueo)
                {
                    MovCajas.ARQUEO_ = 1;
                }
                else
                {
                    MovCajas.ARQUEO_ = 0;
                }

                // These are the same rounded expressions used in the two loops, so the stored
                // amounts match what was subtracted. The X2 fields hold the remainders: with the
                // example figures, CMONE1_ = 150 and CMONE1X2_ = 50.
                MovCajas.CMONE1_ = Math.Round(cMoneda1 * ExMon1, 4);
                MovCajas.CMONE2_ = Math.Round(cMoneda2 * ExMon2, 4);
                MovCajas.COTRAS_ = Math.Round(cOtras * ExMon3, 4);
                MovCajas.CMONE1X2_ = cMoneda1 - Math.Round(cMoneda1 * ExMon1, 4);
                MovCajas.CMONE2X2_ = cMoneda2 - Math.Round(cMoneda2 * ExMon2, 4);
                MovCajas.COTRASX2_ = cOtras - Math.Round(cOtras * ExMon3, 4);


                // A failed save turns into an exception carrying strErr. It reaches the catch
                // block, which rolls back both recorded transfers when the method owns the
                // transaction.
                if (!MovCajas.Modificar("", ref strErr))
                {
                    throw new Exception("Error al modificar movimientos de caja mientras se grababa el traspaso: " + strErr);
                }

                // The commit happens only after both transfers and the MOVCAJAS update have
                // succeeded.
                if (!NoAtomico)
                {
                    Environment.DB.FinTransaccion();
                }
            }
            catch (Exception ex)
            {
                // Any failure, including the Validar and Modificar checks above, undoes the work
                // before the exception is passed on.
                if (!NoAtomico)
                {
                    Environment.DB.RollbackTransaccion();
                }
                throw ex;
            }

            return lstMovCajas;
        }

        /// <summary>
        /// Returns ef1 / (ef1 + ef2), where each value is the Importe of the first row of the given
        /// currency in each table. The result is 0 when the first table is null or empty, has no
        /// such row, or that row's Importe is zero or negative. It is 1 when the first amount is
        /// valid but the second table is null or empty, has no such row, or its Importe is zero or
        /// negative.
        /// </summary>
        private decimal GetProporcionXMoneda(DataTable dtEfectivo1, DataTable dtEfectivo2, int moneda = 1)
        {
            if (dtEfectivo1 == null || dtEfectivo1.Rows.Count == 0)
            {
                return 0;
            }

            decimal ExMon = 1;
            decimal ef1 = 0, ef2 = 0;

            // Only the first row whose Moneda matches is considered, because of the break; later
            // rows of the same currency are ignored.
            foreach (DataRow dr in dtEfectivo1.Rows)
            {
                if (FuncionesComunes.NNInt32(dr["Moneda"]) == moneda)
                {
                    if (FuncionesComunes.NNDecimal(dr["Importe"]) <= 0)
                    {
                        return 0;
                    }
                    ef1 = FuncionesComunes.NNDecimal(dr["Importe"]);
                    break;
                }
            }

            if (ef1 == 0)
            {
                return 0;
            }

            // With no second group, the whole declared total goes to the first group. The caller's
            // remainder is then cMoneda minus cMoneda, which is 0.
            if (dtEfectivo2 == null || dtEfectivo2.Rows.Count == 0)
            {
                return decimal.One;
            }

            foreach (DataRow dr in dtEfectivo2.Rows)
            {
                if (FuncionesComunes.NNInt32(dr["Moneda"]) == moneda)
                {
                    if (FuncionesComunes.NNDecimal(dr["Importe"]) <= 0)
                    {
                        return decimal.One;
                    }
                    ef2 = FuncionesComunes.NNDecimal(dr["Importe"]);
                    break;
                }
            }

            if (ef2 == 0)
            {
                return decimal.One;
            }

            // Algebraically this is ef1 / (ef1 + ef2). Example: ef1 = 300, ef2 = 100 gives 100 /
            // 400 = 0.25, then 0.25 * 300 = 75, then 75 / 100 = 0.75.
            ExMon = new decimal(100) / (ef1 + ef2) * ef1 / new decimal(100);

            return ExMon;
        }

        /// <summary>
        /// Sums Importe of the turn's manual coupons (Manual=1) that are annulled neither in
        /// payment nor at the desk. IsNull makes the result 0 when no row matches.
        /// </summary>
        public decimal ConsultarTotalCuponesManualesEnTurno(int turnoCaja)
        {
            string sql = "Select IsNull(Sum(Importe),0) Total From MovCup (nolock) Where Nromov=@Nromov and Manual=1 And AnulPago=0 And AnulCaja=0";
            Environment.AddParameter("@Nromov", turnoCaja);

            return Environment.GetDecimal(sql);
        }
        /// <summary>
        /// Integrated coupons (Manual=0) are summed as ImpOrig plus Recargo instead of Importe,
        /// with the same annulment filters and a 0 result when none match.
        /// </summary>
        public decimal ConsultarTotalCuponesIntegradosEnTurno(int turnoCaja)
        {
            string sql = "Select IsNull(Sum(ImpOrig+Recargo),0) Total From MovCup (nolock) Where Nromov=@Nromov And Manual=0 And AnulPago=0 And AnulCaja=0";
            Environment.AddParameter("@Nromov", turnoCaja);

            return Environment.GetDecimal(sql);
        }
        /// <summary>
        /// Same sum of ImpOrig plus Recargo over the turn's MovMpg rows, excluding those annulled
        /// in payment or at the desk.
        /// </summary>
        public decimal ConsultarTotalMercadoPagoEnTurno(int turnoCaja)
        {
            string sql = "Select IsNull(Sum(ImpOrig+Recargo),0) Total From MovMpg (nolock) Where Nromov=@Nromov And AnulPago=0 And AnulCaja=0";
            Environment.AddParameter("@Nromov", turnoCaja);

            return Environment.GetDecimal(sql);
        }

        /// <summary>
        /// Every criteria key is optional here. Each filter gets a default value when its key is
        /// absent, and the key lookups use ContainsKey, so a partial dictionary does not throw.
        /// </summary>
        public DataTable ConsultarCajas(Dictionary<string, object> dccriterios)
        {
            DataTable result = new DataTable();

            try
            {
                // The parameter list belongs to Environment.DB and is shared, so values left by an
                // earlier query are cleared before this one adds its own.
                Environment.DB.ClearAllParameters();

                // Without FecDes the lower date bound is DateTime.MinValue; without FecHas the
                // upper bound is the current time.
                if (dccriterios.ContainsKey("FecDes"))
                {
                    Environment.DB.AddParameter("@fecdes", FuncionesComunes.NNDateTime(dccriterios["FecDes"]), null);
                }
                else
                {
                    Environment.DB.AddParameter("@fecdes", DateTime.MinValue, null);
                }

                if (dccriterios.ContainsKey("FecHas"))
                {
                    Environment.DB.AddParameter("@fechas", FuncionesComunes.NNDateTime(dccriterios["FecHas"]), null);
                }
                else
                {
                    Environment.DB.AddParameter("@fechas", DateTime.Now, null);
                }

                Environment.DB.AddParameter("@numusu", Environment.Usuario.NUMERO_, null);

                // Desk numbers pass through NNInt32 and then SQLNumero before becoming the bounds
                // of the A.NroCaj range filter.
                if (dccriterios.ContainsKey("NumCajDes"))
                {
                    Environment.DB.AddParameter("@numdes", FuncionesComunes.SQLNumero(FuncionesComunes.NNInt32(dccriterios["NumCajDes"])), null);
                }
                else
                {
                    Environment.DB.AddParameter("@numdes", 0, null);
                }

                if (dccriterios.ContainsKey("NumCajHas"))
                {
                    Environment.DB.AddParameter("@numhas", FuncionesComunes.SQLNumero(FuncionesComunes.NNInt32(dccriterios["NumCajHas"])), null);
                }
                else
                {
                    Environment.DB.AddParameter("@numhas", 0, null);
                }

                // A value of 0 disables the business-unit filter, because the SQL condition reads
                // (@nunneg = 0) OR (C.NUNNEG = @nunneg).
                if (dccriterios.ContainsKey("NUNNEG"))
                {
                    Environment.DB.AddParameter("@nunneg", FuncionesComunes.NNInt32(dccriterios["NUNNEG"]), null);
                }
                else
                {
                    Environment.DB.AddParameter("@nunneg", 0, null);
                }

                // @estado is 0 only when Abiertas is 1 and Cerradas is present and not 1. It is 1
                // in the reverse case. It is -1 in every other case, including both flags set,
                // neither set, or one key absent, and -1 applies no state filter.
                if ((dccriterios.ContainsKey("Abiertas")) && FuncionesComunes.NNInt32(dccriterios["Abiertas"]) == 1 &&
                    (dccriterios.ContainsKey("Cerradas")) && FuncionesComunes.NNInt32(dccriterios["Cerradas"]) != 1)
                {
                    //Abiertas
                    Environment.DB.AddParameter("@estado", 0, null);
                }
                else if ((dccriterios.ContainsKey("Cerradas")) && FuncionesComunes.NNInt32(dccriterios["Cerradas"]) == 1 &&
                         (dccriterios.ContainsKey("Abiertas")) && FuncionesComunes.NNInt32(dccriterios["Abiertas"]) != 1)
                {
                    //Cerradas
                    Environment.DB.AddParameter("@estado", 1, null);
                }
                else
                {
                    Environment.DB.AddParameter("@estado", -1, null);
                }

                if (dccriterios.ContainsKey("NumUsu"))
                {
                    Environment.DB.AddParameter("@numusu", FuncionesComunes.NNInt16(dccriterios["NumUsu"]), null);
                }
                else
                {
                    Environment.DB.AddParameter("@numusu", 0, null);
                }

                // The outer SELECT picks columns from subquery y. The date text is the joined row
                // M's Fecha in CONVERT style 112 (yyyymmdd) followed by HORACA_, or '-  -  -' when
                // no M row exists.
                string strSQL = "	SELECT y.NUNNEG,y.NroCaj,y.Responsable,y.Abierta,y.Cerrada,y.Observac,y.Resaltar FROM ( 				" +
                                "	SELECT DISTINCT C.NUNNEG,A.NroCaj,UR.RSusser 'Responsable',0 'Orden',CASE WHEN M.Nromov IS NULL THEN '-  -  -' ELSE CONVERT(CHAR(8),M.Fecha,112) END+CONVERT(CHAR(8),COALESCE(M.HORACA_,'-  ') ) 'Abierta'  				    ";

                // With MtosCheque set to 1, three sum columns over DetCheque are added: the total,
                // the currency-1 total and the currency-3 total. Otherwise three literal zeros
                // keep the column positions the same. The DetCheque join further down uses the
                // same test; the sums reference alias G, which exists only when that join is
                // added.
                if ((dccriterios.ContainsKey("MtosCheque")) && FuncionesComunes.NNInt32(dccriterios["MtosCheque"]) == 1)
                {
                    strSQL += ",Sum(G.Importe) 'X Moneda' ,CASE C.MONEDA WHEN 1 THEN Sum(G.Importe) ELSE 0 END 'M$',CASE C.MONEDA WHEN 3 THEN Sum(G.Importe) ELSE 0 END 'USD'  	";
                }

                else
                {
                    strSQL += ",0 ,0 ,0 	";
                }

                strSQL += ",CASE WHEN M.Nromov  IS NULL THEN '-  -  -' ELSE CONVERT(CHAR(8),M.Fecha,112) END+CONVERT(CHAR(8),COALESCE(M.HORACA_,'-  ') ) 'Cerrada' ,M.Observac,0 'Resaltar'   			";
                // Self-join: M is a MOVCAJAS row whose APERTURA holds the opening row A's Nromov
                // and that is not annulled. A LEFT JOIN keeps openings that have no such row.
                strSQL += "	FROM MOVCAJAS A(NOLOCK) LEFT JOIN MOVCAJAS M(NOLOCK) ON M.APERTURA=A.Nromov AND M.Anulado=0  					";


                if ((dccriterios.ContainsKey("MtosCheque")) && FuncionesComunes.NNInt32(dccriterios["MtosCheque"]) == 1)
                {
                    strSQL += "LEFT JOIN DetCheque G ON M.Nromov=G.NROMOV AND G.CMONE1X2=0 AND G.AnulPago=0 		";
                }

                // SISTEMA links each desk number to its accounts (CTACAJAS) and its responsible
                // user (USSER). The comma joins are constrained by the WHERE clause that follows.
                strSQL += "	INNER JOIN SISTEMA E(NOLOCK) ON A.NroCaj=E.NroCaja,CTACAJAS C(NOLOCK),USSER UR(NOLOCK)  					";
                strSQL += "	WHERE E.NroCaja=C.NroCaja  AND UR.RID_=E.RID_ 			";

                // With @estado = -1 every desk passes. With 0, only desks whose M row is absent or
                // annulled pass.
                strSQL += "	  AND A.Fecha  >=@fecdes AND A.Fecha<=@fechas AND A.NroCaj>=@numdes AND A.NroCaj<=@numhas " +
                          "   AND ( (@nunneg = 0) OR (C.NUNNEG = @nunneg) ) " +
                          "   AND ( ( @estado=-1 ) OR ( @estado=0 AND (M.FECHA IS NULL OR M.ANULADO<>0) ) OR ( @estado=1 AND (M.FECHA <> NULL And M.ANULADO=0)) ) 	";


                // Anulados and No_Utilizadas each add their own EstadoCta condition. If both are
                // true, both conditions are appended together.
                if ((dccriterios.ContainsKey("Anulados")) && FuncionesComunes.NNBoolean(dccriterios["Anulados"]))
                {
                    strSQL += "	 AND C.EstadoCta=1 ";
                }

                if ((dccriterios.ContainsKey("No_Utilizadas")) && FuncionesComunes.NNBoolean(dccriterios["No_Utilizadas"]))
                {
                    strSQL += "	 AND C.EstadoCta=2 ";
                }

                // Grouping is required by the optional SUM columns. Including C.MONEDA yields a
                // separate row per account currency.
                strSQL += "	Group by C.NUNNEG,A.NroCaj,A.Fecha,A.HoraCa_,M.Fecha,M.HoraCa_,M.Nromov,UR.RSusser,C.MONEDA,M.Observac ) as y ";

                // Any failure is rethrown with a fixed message, and the original exception is kept
                // as the inner exception.
                result = Environment.Query(strSQL);
            }
            catch (Exception ex)
            {
                throw new Exception("Error al devolver la consulta de cajas.", ex);
            }

            return result;
        }

        /// <summary>
        /// With nAsi = 0, the method lists the CtaMon values of desk accounts, optionally for one
        /// desk and restricted by user when the current user is not root. With a nonzero nAsi, it
        /// runs the union query that tags each account with a Reenvio flag.
        /// </summary>
        public DataTable ConsultarCajas(short nCaja = 0, bool Todas = false, int nAsi = 0)
        {
            string strSQl;

            if (nAsi == 0)
            {
                strSQl = "Select \nCtaMon From Sistema (NoLock) Left Join CtaCajas (NoLock) ON Sistema.NroCaja=CtaCajas.NroCaja Where ";
                // When Todas is false, only accounts with EstadoCta=2 are listed.
                strSQl += Comunes.FuncionesComunes.IIf(Todas, "", "EstadoCta=2").ToString();

				if (nCaja > 0)
				{
					strSQl += " And Sistema.Nrocaja= @numrocaja";
				}

				// Users whose ESROOT_ is false only see desks whose Rid_ equals
				// f_rid_('USSER',@numusu).
				if (!Environment.Usuario.ESROOT_)
				{
					strSQl += " and Sistema.Rid_=f_rid_('USSER',@numusu) ";
				}
				strSQl += " Order By CtaMon";

            }
            else
            {
                // The second half of the union sets Reenvio to 1 for accounts of desk @nrocajai
                // whose NUNNEG differs from that desk's own NUNNEG in SISTEMA. Sorting by Reenvio
                // descending puts those rows first.
                strSQl = @"SELECT CtaMon FROM (
Select DISTINCT 
0 as 'Reenvio',
CtaMon
From Sistema (NoLock) 
Left Join CtaCajas (NoLock) ON Sistema.NroCaja=CtaCajas.NroCaja Where EstadoCta=2 
and Nromov=@nromov
union all
Select DISTINCT 
CASE WHEN CtaCajas.NUNNEG<>(SELECT NUNNEG FROM SISTEMA WHERE NROCAJA=@nrocajai) THEN 1 ELSE 0 END as 'Reenvio',
CtaMon 
From Sistema (NoLock) 
Left Join CtaCajas (NoLock) ON Sistema.NroCaja=CtaCajas.NroCaja Where EstadoCta=2 and NroCaj=@nrocajai
) x ORDER BY Reenvio desc";
            }

            // All three parameters are added whichever branch built the SQL; parameters the text
            // does not name are not referenced by it.
            Environment.DB.ClearAllParameters();
            Environment.DB.AddParameter("@usuario", Environment.Usuario.NUMERO_, null);
            Environment.DB.AddParameter("@numrocaja", nCaja, null);
            Environment.DB.AddParameter("@nrocajai", nAsi, null);
            return Environment.Query(strSQl);
        }

        /// <summary>
        /// Lists desks from CtaCajas, tagged Enlazado 0, together with CtaCHIS rows, tagged
        /// Enlazado 2. UNION and EXCEPT have equal precedence and apply left to right, so the
        /// CtaCajasXPOS rows are removed from the combined set. Only rows equal in every selected
        /// column are removed. Both set operators also drop duplicate rows.
        /// </summary>
        public DataTable ConsultarCajasParaApertura()
        {
            DataTable result = new DataTable();
            string sSQL;

            sSQL = "Select A.ReAperu_,A.Estado,A.Nota,A.NroCaja,A.NUNNEG,A.RID_,A.RInser_,A.RUser_,A.Fecha_,A.RTick_,A.Transfer, " +
                   "A.RScheck,A.ZNRO_ ,Enlazado,0 AS 'MUESTRASALDO', U.RLOGIN 'UsuarioModifica' From ( " +
"select ReAperu_,Estado,Nota,NroCaja,NUNNEG,CtaCajas.RID_,CtaCajas.RInser_,CtaCajas.RUser_,Fecha_,RTick_,Transfer,RScheck,ZNRO_,0 'Enlazado' From CtaCajas " +
                          "UNION " +
"select ReAperu_,'' 'Estado',Nota,NroCaja,NUNNEG,NroCaja 'RID_',RInser_,RUser_,Fecha_,0 'RTick',Transfer,0 'RScheck',ZNRO_ ,2 'Enlazado' From CtaCHIS " +
                          "EXCEPT " +
"select ReAperu_,'' 'Estado',Nota,NroCaja,NUNNEG,NroCaja 'RID_',RInser_,RUser_,Fecha_,0 'RTick',Transfer,0 'RScheck',ZNRO_ ,2 'Enlazado' From CtaCajasXPOS " +
                          ") A LEFT JOIN USSER U ON A.RUser_=U.RUser ";
            try
            {
                Environment.DB.ClearAllParameters();
                Environment.DB.AddParameter("@usuario", Environment.Usuario.NUMERO_, null);

                result = Environment.Query(sSQL);
            }
            catch (Exception ex)
            {
                throw new Exception("Error al consultar los datos de las cajas Main para Apertura.", ex);
            }

            return result;
        }

        /// <summary>
        /// Unlike the other ConsultarCajas overload, this one reads FecDes, FecHas, Abiertas,
        /// Cerradas, MtosCheque, Anulados and No_Utilizadas through the indexer. A missing key
        /// raises KeyNotFoundException, which the catch block below wraps. Only NumCajDes,
        /// NumCajHas and NUNNEG are optional.
        /// </summary>
        public DataTable ConsultarCajasMain(Dictionary<string, object> dccriterios)
        {
            DataTable result = new DataTable();

            try
            {
                Environment.DB.ClearAllParameters();

                Environment.DB.AddParameter("@fecdes", FuncionesComunes.NNDateTime(dccriterios["FecDes"]), null);
                Environment.DB.AddParameter("@fechas", FuncionesComunes.NNDateTime(dccriterios["FecHas"]), null);
                Environment.DB.AddParameter("@numusu", Environment.Usuario.NUMERO_, null);

                if (dccriterios.ContainsKey("NumCajDes"))
                {
                    Environment.DB.AddParameter("@numdes", FuncionesComunes.SQLNumero(FuncionesComunes.NNInt32(dccriterios["NumCajDes"])), null);
                }
                else
                {
                    Environment.DB.AddParameter("@numdes", 0, null);
                }

                if (dccriterios.ContainsKey("NumCajHas"))
                {
                    Environment.DB.AddParameter("@numhas", FuncionesComunes.SQLNumero(FuncionesComunes.NNInt32(dccriterios["NumCajHas"])), null);
                }
                else
                {
                    Environment.DB.AddParameter("@numhas", 0, null);
                }

                if (dccriterios.ContainsKey("NUNNEG"))
                {
                    Environment.DB.AddParameter("@nunneg", FuncionesComunes.SQLNumero(FuncionesComunes.NNInt32(dccriterios["NUNNEG"])), null);
                }
                else
                {
                    Environment.DB.AddParameter("@nunneg", 0, null);
                }

                // Same three-way choice as the other overload: 0 only when Abiertas is 1 and
                // Cerradas is not, 1 in the reverse case, and -1 (no state filter) otherwise.
                if (FuncionesComunes.NNInt32(dccriterios["Abiertas"]) == 1 && FuncionesComunes.NNInt32(dccriterios["Cerradas"]) != 1)
                {
                    //Abiertas
                    Environment.DB.AddParameter("@estado", 0, null);
                }
                else if (FuncionesComunes.NNInt32(dccriterios["Cerradas"]) == 1 && FuncionesComunes.NNInt32(dccriterios["Abiertas"]) != 1)
                {
                    //Cerradas
                    Environment.DB.AddParameter("@estado", 1, null);
                }
                else
                {
                    Environment.DB.AddParameter("@estado", -1, null);
                }

                string strSQl = "SELECT a.NROCAJ,	UR.RUSUARIO,a.Abierta,a.Cerrada,a.Observac,a.MtoCheque,a.MtoEfectivo,a.MtoTRANS,a.MonCaj,a.Moneda FROM ( 	" +
                                "	 SELECT DISTINCT A.NroCaj,UR.RUser,	CASE WHEN M.Nromov IS NULL THEN '-  -  -' ELSE CONVERT(CHAR(8),M.Fecha,112) END+CONVERT(CHAR(8),COALESCE(M.HORACA_,'-  ') ) 'Abierta'";

                // The sum columns and the DetCheque join further down both depend on MtosCheque
                // being 1 and must change together, because the sums reference alias G.
                if (FuncionesComunes.NNInt32(dccriterios["MtosCheque"]) == 1)
                {
                    strSQl += ",Sum(G.Importe) 'X Moneda' ,CASE C.MONEDA WHEN 1 THEN Sum(G.Importe) ELSE 0 END 'M$',CASE C.MONEDA WHEN 3 THEN Sum(G.Importe) ELSE 0 END 'USD'  	";
                }

                else
                {
                    strSQl += ",0 ,0 ,0 	";
                }

                strSQl += ",CASE WHEN M.Nromov  IS NULL THEN '-  -  -' ELSE CONVERT(CHAR(8),M.Fecha,112) END+CONVERT(CHAR(8),COALESCE(M.HORACA_,'-  ') ) 'Cerrada' ,M.Observac ";
                strSQl += "	 FROM MOVCAJAS A(NOLOCK) LEFT JOIN MOVCAJAS M(NOLOCK) ON M.APERTURA=A.Nromov AND M.Anulado=0 	";

                if (FuncionesComunes.NNInt32(dccriterios["MtosCheque"]) == 1)
                {
                    strSQl += "LEFT JOIN DetCheque G ON M.Nromov=G.NROMOV AND G.CMONE1X2=0 AND G.AnulPago=0 		";
                }

                strSQl += "	 INNER JOIN SISTEMA E(NOLOCK) ON A.NroCaj=E.NroCaja,CTACAJAS C(NOLOCK),USSER UR(NOLOCK) 	";
                strSQl += "	 WHERE E.NroCaja=C.NroCaja  AND UR.RID_=E.RID_ AND A.Fecha  >=@fecdes AND	";
                strSQl += "	 A.Fecha<=@fechas AND A.NroCaj>=@numdes AND A.NroCaj<=@numhas  ";

                strSQl += "	 AND ( (@nunneg = 0) OR (C.NUNNEG = @nunneg) )	 ";
                strSQl += "  AND (( @estado=-1 ) OR ( @estado=0 AND (M.FECHA IS NULL OR M.ANULADO<>0) ) OR ( @estado=1 AND (M.FECHA <> NULL And M.ANULADO=0))) ";

                if (FuncionesComunes.NNBoolean(dccriterios["Anulados"]))
                {
                    strSQl += "	 AND C.EstadoCta=1 ";
                }

                if (FuncionesComunes.NNBoolean(dccriterios["No_Utilizadas"]))
                {
                    strSQl += "	 AND C.EstadoCta=2 ";
                }

                // Grouping is done by RUser inside the subquery. The outer query then joins USSER
                // again on RUser to return RUSUARIO for each row.
                strSQl += "	Group by UR.RUser,A.NroCaj,A.Fecha,A.HoraCa_,M.Fecha,M.HoraCa_,M.Nromov,C.MONEDA,M.Observac ) as a INNER JOIN USSER UR(NOLOCK) ON UR.RUser=a.RUser 	";

                result = Environment.Query(strSQl);
            }
            catch (Exception ex)
            {
                throw new Exception("Error al devolver la consulta de cajas.", ex);
            }

            return result;
        }

        /// <summary>
        /// An open turn is a MOVCAJAS row that is not annulled and has no Fecha yet. A value of 0
        /// in numCaja or numUsuario leaves that filter out of the SQL text, yet both parameters are
        /// still added.
        /// </summary>
        public DataTable ConsultarCajasAbiertas(int numCaja = 0, int numUsuario = 0)
        {
            DataTable result = new DataTable();

            try
            {
                string Sql = "Select * From MovCajas Where Anulado=0 And Fecha is Null " + Comunes.FuncionesComunes.IIf(numCaja != 0, "And Nrocaj=@NRoCaja", "").ToString()
                    + Comunes.FuncionesComunes.IIf(numUsuario != 0, " And Ruser_=@Usuario", "").ToString();

                Environment.DB.ClearAllParameters();

                Environment.DB.AddParameter("@NRoCaja", numCaja, null);
                Environment.DB.AddParameter("@Usuario", numUsuario, null);

                result = Environment.Query(Sql);
            }
            catch (Exception)
            {
                throw new Exception("Error al consultar las cajas por método.");
            }

            return result;
        }

        /// <summary>
        /// Returns active desk accounts (ESTADOCTA=0) that appear in DetAsi through their ForCue
        /// reference, with the business unit and user description of each.
        /// </summary>
        public DataTable ConsultarCajasCanjeCheques(int UniNeg = 0, bool Saldos = false, DateTime Fecha = new DateTime(), int Moneda = 1, decimal Tasa = 1, decimal Caja = 0)
        {
            DataTable result = new DataTable();

            try
            {
                string Sql = "SELECT U.NUNNEG, C.NROCAJA, U.RSUSSER, C.DESCTA FROM  DetAsi A(NoLock) INNER JOIN ForCue F ON F.CtaCajaREF = A.CtaCajas INNER JOIN CtaCajas C ON F.CtaCajaNRO = C.NroCaja, SISTEMA S(NOLOCK), USSER U (NoLock)   "
                             + "WHERE  S.RID_=U.RID_ AND C.NroCaja=S.NroCaja AND C.ESTADOCTA=0 " + Comunes.FuncionesComunes.IIf(UniNeg != 0, "AND C.NUNNEG=@NUNNEG", "").ToString()
                             + Comunes.FuncionesComunes.IIf(Caja != 0, "AND ((C.NroCaja NOT IN (SELECT NroRelCaja FROM Sistema Where NroCaja = @NumeroCaja  ))OR C.NroCaja =@NumeroCaja ) ", "").ToString() + " Group By U.NUNNEG, C.NROCAJA, U.RSUSSER, C.DESCTA";

                Environment.DB.ClearAllParameters();

                Environment.DB.AddParameter("@NUNNEG", UniNeg, null);
                Environment.DB.AddParameter("@NumeroCaja", Caja, null);

                result = Environment.Query(Sql);
            }
            catch (Exception)
            {
                throw new Exception("Error al consultar las cajas de cheques.");
            }

            return result;
        }

        /// <summary>
        /// Returns the distinct active desk accounts of the current user in the given currency,
        /// with their description and CtaMon.
        /// </summary>
        public DataTable ConsultarCajasFacMasiva(int Moneda, string CtaCaj)
        {
            DataTable result = new DataTable();

            try
            {
                string Sql = "  SELECT DISTINCT U.NUNNEG, C.NROCAJA, U.RSUSSER, C.DESCTA, C.CtaMon, U.RUSER  " +
                    "  FROM  DetAsi A(NoLock)   " +
                    "  INNER JOIN ForCue F ON F.CtaCajaREF = A.CtaCajas    " +
                    "  INNER JOIN CtaCajas C ON F.CtaCajaNRO = C.NroCaja, SISTEMA S(NOLOCK), USSER U (NoLock)       " +
                    "  WHERE  S.RID_=U.RID_ AND C.NroCaja=S.NroCaja AND C.ESTADOCTA=0 " +
                    "  AND U.RUser=@UsuarioCta AND C.CtaMon=@numMoneda";

                // A non-empty CtaCaj excludes that account from the list. @numCtaCaj is added
                // whether or not the condition is appended.
                if (!string.IsNullOrEmpty(CtaCaj))
                {
                    Sql += "  AND C.NroCaja <> @numCtaCaj";
                }

                Environment.DB.ClearAllParameters();

                Environment.DB.AddParameter("@UsuarioCta", Environment.Usuario.NUMERO_, null);
                Environment.DB.AddParameter("@numMoneda", Moneda, null);
                Environment.DB.AddParameter("@numCtaCaj", CtaCaj, null);

                result = Environment.Query(Sql);
            }
            catch (Exception ex)
            {
                throw new Exception("Error al consultar cuentas de caja para la factura masiva.", ex);
            }

            return result;
        }

        /// <summary>
        /// Builds the movement detail query from MOVCAJAS joined to MNUCAJ, either for all turns
        /// matching the criteria or for up to 10 given turns. The Moneda column in the result maps
        /// stored MONEDA 2 to 1 and any other value to 2.
        /// </summary>
        public DataTable ConsultarDetalleCajas(Dictionary<string, object> dccriterios, int SinCtaCte, long NroMov = 0, int NroCaj = 0, DataTable dtTurnos = null)
        {
            DataTable result = new DataTable();

            int moneda = 0;
            int nunneg = 0;
            bool Nrocaja = false;
            bool Nromov = false;

            string strCriterios = "";

            // Incorporo los filtros a la sentencia
            foreach (string key in dccriterios.Keys)
            {
                switch (key)
                {
                    case "Moneda":
                        moneda = FuncionesComunes.NNInt32(dccriterios[key]);
                        break;
                    case "nunneg":
                        nunneg = FuncionesComunes.NNInt32(dccriterios[key]);
                        break;
                    case "Nrocaja":
                        Nrocaja = FuncionesComunes.NNBoolean(dccriterios[key]);
                        break;
                    case "Cerradas":
                        Nromov = FuncionesComunes.NNBoolean(dccriterios[key]);
                        break;
                    case "Calc_EsCierreGlobal":
                        if (FuncionesComunes.NNBoolean(dccriterios[key]))
                            strCriterios += " AND M.SaldoGlo=@SaldoGlo";
                        break;
                    case "Calc_AnulPago":
                        strCriterios += " AND M.AnulPago=0";
                        break;
                    case "Calc_AnulACaja":
                        strCriterios += " AND M.AnulCaja=0";
                        break;
                    case "Calc_CajDevo":
                        strCriterios += " AND M.CajDevo=1";
                        break;
                    default:
                        break;
                }
            }

            try
            {
                string strSqlMovimientosCajaCuentasCorrientes = string.Empty;

                // The criteria dictionary goes to Environment.DB.ImportParameters before the SQL
                // is built. No ClearAllParameters call precedes it here.
                Environment.DB.ImportParameters(dccriterios);

                // A null or empty dtTurnos selects the criteria-only query. In it, SinCtaCte 1
                // excludes MCodig -999, and the MCodig > -998 filter is added only when Cerradas
                // is true and Nrocaja is false.
                if (dtTurnos == null || (dtTurnos != null && dtTurnos.Rows.Count == 0))
                {
                    strSqlMovimientosCajaCuentasCorrientes += "SELECT M.Fecha,M.NUNNEG, M.NroCaj,M.MCodig as Concepto,M.EsIngreso,CASE WHEN M.MONEDA=2 THEN 1 ELSE 2 END 'Moneda',C.NOMITEM as DesMov \n" +
                                                              "FROM MOVCAJAS M(NOLOCK),MNUCAJ C(NOLOCK)				" + FuncionesComunes.NNString(FuncionesComunes.IIf((SinCtaCte == 1), "	\n", FuncionesComunes.IIf((dccriterios.ContainsKey("Calc_EsCierreGlobal")), "AND M.SaldoGlo=@SaldoGlo		", "	").ToString()))
                                                              + "AND M.MCodig=C.CODCFG " + FuncionesComunes.NNString(FuncionesComunes.IIf((Nrocaja && !Nromov), "", FuncionesComunes.IIf((Nromov && !Nrocaja), "AND M.MCodig> -998", ""))) + " " + FuncionesComunes.NNString(FuncionesComunes.IIf((moneda != 0), "AND M.MONEDA=@Moneda				", "")) + FuncionesComunes.NNString(FuncionesComunes.IIf((nunneg != 0), "AND M.NUNNEG=@nunneg				", "")) + FuncionesComunes.NNString(FuncionesComunes.IIf((SinCtaCte == 1), "AND M.MCodig<>-999	", "")) + FuncionesComunes.NNString(FuncionesComunes.IIf(dccriterios.ContainsKey("FecDes"), "AND M.Fecha>=@Calc_Desde ", "")) + FuncionesComunes.NNString(FuncionesComunes.IIf(dccriterios.ContainsKey("FecHas"), "AND M.Fecha<=@Calc_Hasta 		", "")) + strCriterios;

                    Environment.DB.AddParameter("@nromov", NroMov, null);
                    Environment.DB.AddParameter("@nrocaj", NroCaj, null);
                }
                else if (dtTurnos != null && dtTurnos.Rows.Count > 0)
                {
                    // More than 10 turns is refused with an exception. The catch block below wraps
                    // it, so its message reaches the caller as the inner exception.
                    if (dtTurnos.Rows.Count > 10)
                    {
                        throw new Exception("No es posible realizar la consulta Acumulada. Seleccione 10 Cajas Abiertas Como Máximo.");
                    }

                    int iTurnos = 0;
                    string strWhereTurnos = string.Empty;

                    // Each turn gets its own numbered parameter, @nromov1, @nromov2 and so on. Its
                    // name is appended with a comma to the text that forms the IN list.
                    foreach (DataRow dr in dtTurnos.Rows)
                    {
                        iTurnos++;
                        NroMov = FuncionesComunes.NNInt64(dr["NroMov"]);
                        Environment.DB.AddParameter("@nromov" + iTurnos.ToString(), NroMov, null);
                        strWhereTurnos = strWhereTurnos + "@nromov" + iTurnos.ToString() + ",";
                    }

                    strWhereTurnos = FuncionesComunes.Mid(strWhereTurnos, 3, (FuncionesComunes.Len(strWhereTurnos) - 3));

                    // Same query as the single-filter branch, plus an M.Nromov IN condition over
                    // the numbered turn parameters.
                    strSqlMovimientosCajaCuentasCorrientes += "SELECT M.Fecha,M.NUNNEG, M.NroCaj,M.MCodig as Concepto,M.EsIngreso,CASE WHEN M.MONEDA=2 THEN 1 ELSE 2 END 'Moneda',C.NOMITEM as DesMov \n" +
                                                              "FROM MOVCAJAS M(NOLOCK),MNUCAJ C(NOLOCK)				" + FuncionesComunes.NNString(FuncionesComunes.IIf((SinCtaCte == 1), "	\n", FuncionesComunes.IIf((dccriterios.ContainsKey("Calc_EsCierreGlobal")), "AND M.SaldoGlo=@SaldoGlo		", "	").ToString()))
                                                              + "AND M.MCodig=C.CODCFG " + FuncionesComunes.NNString(FuncionesComunes.IIf((Nrocaja && !Nromov), "", FuncionesComunes.IIf((Nromov && !Nrocaja), "AND M.MCodig> -998", ""))) + " AND M.Nromov IN (" + strWhereTurnos + ")" + FuncionesComunes.NNString(FuncionesComunes.IIf((moneda != 0), "AND M.MONEDA=@Moneda				", "")) + FuncionesComunes.NNString(FuncionesComunes.IIf((nunneg != 0), "AND M.NUNNEG=@nunneg				", "")) + FuncionesComunes.NNString(FuncionesComunes.IIf((SinCtaCte == 1), "AND M.MCodig<>-999	", "")) + FuncionesComunes.NNString(FuncionesComunes.IIf(dccriterios.ContainsKey("FecDes"), "AND M.Fecha>=@Calc_Desde ", "")) + FuncionesComunes.NNString(FuncionesComunes.IIf(dccriterios.ContainsKey("FecHas"), "AND M.Fecha<=@Calc_Hasta 		", "")) + strCriterios;
                }

                // Any failure, including the turn-limit exception, is wrapped with a fixed message
                // by the catch block.
                result = Environment.Query(strSqlMovimientosCajaCuentasCorrientes);
            }
            catch (Exception ex)
            {
                throw new Exception("Error al devolver la consulta de detalle de cajas.", ex);
            }

            return result;
        }
    }
}
