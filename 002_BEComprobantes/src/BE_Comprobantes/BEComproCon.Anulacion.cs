/*
 * Deletes or cancels an accounting document (comprobante) identified by its asiento number, each
 * in one database transaction, and offers a few lookups used around it: a credit-limit test, the
 * payment options offered for the current document, an article's account and an asiento search by
 * save number. Eliminar and Anular each load the target into a separate BEComproCon through
 * SetearDatos. They then walk the linked tables (issued cheques, payment links, settled documents,
 * detail and item rows, ASIENTOS and COMPROCON) before removing or saving the header, recording a
 * transaction entry and a log entry, and committing. Both bind parameters on the shared EN.DB
 * right before each statement. On any exception both roll back and rethrow, and both call
 * themselves for a second asiento found through the ListaFP parameter.
 */
using Comunes;
using System;
using System.Data;
using Cheques = Comunes.FuncionesComunes.EEstadosCheques;
using ForPagos = Comunes.FuncionesComunes.EForPagos;
using SylaVel;
using System.Dynamic;
using Funciones = BE_Queries.DFunciones;
using BE_Tesoreria;

namespace BE_Comprobantes
{
    public partial class BEComproCon : BEComprobantes
    {
        /// <summary>
        /// Returns true when this document would push the account past its credit limit: the
        /// balance as of now plus pending cheques plus this document's total must exceed
        /// Cta.LIMCTA_. It reads this instance's Cab, Cta and Com, so those must already be loaded.
        /// </summary>
        public bool LimiteCuentaSuperado()
        {
            bool retVal = false;

            try
            {
                // The sum is the first operand, so Saldo and ChequesPendientes always run, even
                // when a later condition rules the check out. A limit of 0 turns the check off.
                // Only documents that affect the balance, carry the Disminuyen sign and have TIPO_
                // 1 or 2 are tested. Example: balance 800, pending cheques 150, total 100 and
                // limit 1000 give 1050 > 1000, so the result is true.
                if (
                    Saldo(DateTime.Now, -2) +
                    ChequesPendientes(2, 0, -2, -2) +
                    Cab.TOTAL_ > Cta.LIMCTA_ && Cta.LIMCTA_ != 0 && Com.AFESAL_ == true && Com.SIGNO_ == FuncionesComunes.ESignosComprobantes.Disminuyen &&
                    (Com.TIPO_ == 1 || Com.TIPO_ == 2)
                )
                {
                    retVal = true;
                }
            }
            catch (Exception ex)
            {
                // Any failure in the balance or cheque queries is rethrown under this message,
                // with the original kept as the inner exception.
                throw new Exception("Límite de saldo", ex);
            }


            return retVal;
        }

        /// <summary>
        /// Builds the payment options for the current document's FORPAG_. The result is a table
        /// with the FORPAGOS columns holding at most two fixed rows: code 1 for cash and code 2 for
        /// other means of payment.
        /// </summary>
        public DataTable ObtenerFormasPago()
        {
            // Consultar fills the table only so its columns exist. The rows are then cleared, so
            // only the rows added below are returned.
            FORPAGOS forpagos = new FORPAGOS(EN);
            ((Tabla)forpagos).Consultar(((Tabla)forpagos).dt);
            ((Tabla)forpagos).dt.Rows.Clear();
            // Cash is offered only while a cash-register shift is open, which here means the
            // treasury helper returned a non-zero shift.
            bool hayTurnoAbierto = TesoreriaHelper.ObtenerTurnoCajaAbierta(0, true) != 0;
            switch ((ForPagos)Com.FORPAG_)
            {
                // A cash-only document with no open shift gets an empty table, leaving the caller
                // no option to pick.
                case ForPagos.ContadoSoloEfectivo:
                    if (hayTurnoAbierto)
                    {
                        DataRow row1 = ((Tabla)forpagos).dt.NewRow();
                        row1["Código"] = 1;
                        row1["Descripción"] = "EFECTIVO";
                        ((Tabla)forpagos).dt.Rows.Add(row1);
                    }
                    break;
                // A document paid without cash always gets only code 2, whether or not a shift is
                // open.
                case ForPagos.ContadoSinEfectivo:
                    DataRow row2 = ((Tabla)forpagos).dt.NewRow();
                    row2["Código"] = 2;
                    row2["Descripción"] = "OTROS MEDIOS DE PAGO";
                    ((Tabla)forpagos).dt.Rows.Add(row2);
                    break;
                // Any other payment type gets cash when a shift is open and code 2 in every case,
                // so the table ends with one or two rows.
                default:
                    if (hayTurnoAbierto)
                    {
                        DataRow row3 = ((Tabla)forpagos).dt.NewRow();
                        row3["Código"] = 1;
                        row3["Descripción"] = "EFECTIVO";
                        ((Tabla)forpagos).dt.Rows.Add(row3);
                    }
                    DataRow row4 = ((Tabla)forpagos).dt.NewRow();
                    row4["Código"] = 2;
                    row4["Descripción"] = "OTROS MEDIOS DE PAGO";
                    ((Tabla)forpagos).dt.Rows.Add(row4);
                    break;
            }
            return ((Tabla)forpagos).dt;
        }

        /// <summary>
        /// Returns the account stored on an article: the purchase column COMPRA_ for purchase
        /// documents, otherwise the sales column VENTA_.
        /// </summary>
        public string GetArtCta(string sCod)
        {
            string sSql = "";
            if (EsCompras)
            {
                sSql = "SELECT COMPRA_ FROM ARTICULO";
            }
            else
            {
                sSql = "SELECT VENTA_ FROM ARTICULO";
            }
            // The article code is bound as a parameter rather than concatenated into the SQL text.
            sSql += " WHERE CODIGO_ = :Codigo";
            EN.DB.AddParameter<string>(":Codigo", sCod, null);
            return EN.DB.GetString(sSql);
        }

        /// <summary>
        /// Returns the ASIENT_ of the MOVCONTABLES row saved under the given NROGRAB_.
        /// </summary>
        public int GetAsiFromNroGrabar(string nroGrab, string compro = "")
        {
            string sSql = "SELECT ASIENT_ FROM MOVCONTABLES WHERE NROGRAB_ = :NGrab";
            // An empty or null compro leaves the search on the save number alone; otherwise it is
            // narrowed to that document code.
            if (!string.IsNullOrEmpty(compro))
            {
                sSql += " AND COMPRO_ = :Compro";
                EN.DB.AddParameter<string>(":Compro", compro, null);
            }
            EN.DB.AddParameter<string>(":NGrab", nroGrab, null);
            return EN.DB.GetNumber(sSql);
        }

        /// <summary>
        /// Deletes the document at asiento nAsi and the rows that hang from it, then returns true
        /// after the commit. Any check that finds the data tied to another operation throws with a
        /// message naming the line involved. The catch block undoes the whole deletion.
        /// </summary>
        public bool Eliminar(int nAsi)
        {
            // A fresh instance holds the target's data, so the caller's own loaded document is not
            // overwritten. This load runs before the transaction starts, so a failure inside
            // SetearDatos propagates without a rollback call.
            BEComproCon comproHelper = new BEComproCon(EN);
            comproHelper.SetearDatos(nAsi, "Eliminar", false);
            try
            {
                EN.DB.InicioTransaccion();
                // An empty Codigo after loading means no document matched nAsi. The exception is
                // caught below, which rolls back the transaction just opened.
                if (string.IsNullOrEmpty(comproHelper.Codigo))
                {
                    throw new Exception("No se encontró ningún comprobante con el Nro. de Asiento " + nAsi.ToString());
                }
                //Comienzo del borrado de comprobantes
                DataTable dtChq = new DataTable();
                DataTable dtChq2 = new DataTable();
                String sSql = null;
                int nCount = 0;
                //Elimino los cheques de recibo
                EN.DB.ClearAllParameters();
                EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                // Issued cheques are the rows whose state begins with Em, Gen or Bo; only these
                // are handled here.
                sSql = "SELECT CHEQUE_, NUMERO_, REGLON_ FROM MOVCHEQUESPRO WHERE ASIENT_ = :pAsi AND (LEFT(ESTADO_,2) = 'Em' OR LEFT(ESTADO_,3) = 'Gen' OR LEFT(ESTADO_,2) = 'Bo')";
                EN.DB.Query(sSql, dtChq);
                if (dtChq.Rows.Count > 0)
                {
                    foreach (DataRow dr in dtChq.Rows)
                    {
                        EN.DB.ClearAllParameters();
                        EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                        EN.DB.AddParameter<object>(":pNro", dr["NUMERO_"], null);
                        EN.DB.AddParameter<object>(":pBanco", dr["CHEQUE_"], null);
                        // If the same cheque number and bank appear under a different asiento, the
                        // cheque has been used elsewhere and the whole deletion is refused.
                        sSql = "SELECT ESTADO_ FROM MOVCHEQUESPRO WHERE ASIENT_ <> :pAsi AND NUMERO_ = :pNro AND CHEQUE_ = :pBanco";
                        EN.DB.Query(sSql, dtChq2);
                        if (dtChq2.Rows.Count > 0)
                        {
                            throw new Exception("El cheque asociado al reglón Nro. " + dr["REGLON_"].ToString().Trim(' ') + " ya fue usado en otra operación");
                        }
                        EN.DB.ClearAllParameters();
                        EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                        EN.DB.AddParameter<object>(":pReg", dr["REGLON_"], null);
                        // Each cheque line is removed by asiento plus line number, so every row of
                        // dtChq is handled in its own pass.
                        sSql = "DELETE FROM MOVCHEQUESPRO WHERE ASIENT_ = :pAsi AND REGLON_ = :pReg";
                        if (!EN.DB.Execute(sSql))
                        {
                            throw new Exception("Error eliminando datos del reglón Nro. " + dr["REGLON_"].ToString());
                        }
                        EN.DB.ClearAllParameters();
                        EN.DB.AddParameter<object>(":pId", dr["NUMERO_"]);
                        sSql = "SELECT COUNT(ID) FROM CJCHEQUES WHERE ID = :pId";
                        nCount = EN.DB.GetNumber(sSql);
                        if (nCount == 0)
                        {
                            EN.DB.AddParameter<object>(":pId", dr["NUMERO_"], null);
                            sSql = "DELETE FROM CJCHEQUES WHERE ID = :pId";
                            if (!EN.DB.Execute(sSql))
                            {
                                throw new Exception("Error eliminando datos de la tabla de cheques para el reglón Nro. " + dr["REGLON_"].ToString());
                            }
                        }
                    }
                }
                // Payment links in MOVAUXFP are processed next, one row per payment line of this
                // asiento.
                EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                sSql = "SELECT REGLON_, TIPOPAGO_, ASIPAG_ FROM MOVAUXFP WHERE ASIENT_ = :pAsi";
                EN.DB.Query(sSql, dtChq);
                if (dtChq.Rows.Count > 0)
                {
                    foreach (DataRow dr in dtChq.Rows)
                    {
                        EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                        EN.DB.AddParameter<object>(":pTpPag", dr["TIPOPAGO_"], null);
                        EN.DB.AddParameter<object>(":pAsiPag", dr["ASIPAG_"], null);
                        sSql = "SELECT ASIENT_ FROM MOVAUXFP WHERE ASIENT_ <> :pAsi AND TIPOPAGO_ = :pTpPag AND ASIPAG_ = :pAsiPag";
                        dtChq2 = EN.Query(sSql);
                        if (dtChq2.Rows.Count == 0)
                        {
                            throw new Exception("El cheque asociado al reglón Nro. " + dr["REGLON_"].ToString() + " ya fue cobrado en otra operación");
                        }
                        EN.DB.AddParameter<object>(":pTpPag", dr["TIPOPAGO_"], null);
                        EN.DB.AddParameter<object>(":pAsiPag", dr["ASIPAG_"], null);
                        // The count of MOVCONTABLES rows carrying this payment type and paid
                        // asiento is taken before the link is deleted, so it is used below to
                        // decide whether the collected flag is reset.
                        sSql = "SELECT COUNT(ASIENT_) FROM MOVCONTABLES WHERE TIPOPAGO_ = :pTpPag AND ASIPAG_ = :pAsiPag";
                        nCount = EN.DB.GetNumber(sSql);

                        EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                        EN.DB.AddParameter<object>(":pTpPag", dr["TIPOPAGO_"], null);
                        EN.DB.AddParameter<object>(":pAsiPag", dr["ASIPAG_"], null);
                        sSql = "DELETE FROM MOVAUXFP WHERE ASIENT_ = :pAsi AND TIPOPAGO_ = :pTpPag AND ASIPAG_ = :pAsiPag";
                        if (!EN.DB.Execute(sSql))
                        {
                            throw new Exception("Error eliminando reglón Nro. " + dr["REGLON_"].ToString());
                        }
                        // When at most one row still refers to the payment, COBRO__ is set back to
                        // 'F' on those rows. Example: a count of 1 resets the flag, while a count
                        // of 3 leaves it unchanged.
                        if (nCount <= 1)
                        {
                            EN.DB.AddParameter<object>(":pTpPag", dr["TIPOPAGO_"], null);
                            EN.DB.AddParameter<object>(":pAsiPag", dr["ASIPAG_"], null);
                            sSql = "UPDATE MOVCONTABLES SET COBRO__ = 'F' WHERE TIPOPAGO_ = :pTpPag AND ASIPAG_ = :pAsiPag";
                            if (!EN.DB.Execute(sSql))
                            {
                                throw new Exception("Error actualizando el estado de cobro de los comprobantes asociados al reglón Nro. " + dr["REGLON_"].ToString());
                            }
                        }
                    }
                }
                // Documents whose TIPOPAGO_ holds this asiento are ones this document settled;
                // each one is unlinked in the loop below.
                EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                sSql = "SELECT REGLON_, ASIPAG_ FROM MOVCONTABLES WHERE TIPOPAGO_ = :pAsi";
                EN.DB.Query(sSql, dtChq);
                if (dtChq.Rows.Count > 0)
                {
                    foreach (DataRow dr in dtChq.Rows)
                    {
                        EN.DB.AddParameter<object>(":AsiPag", dr["ASIPAG_"], null);
                        EN.DB.AddParameter<int>(":pTpPago", comproHelper.Cab.ASIENT_, null);
                        // Confirms that the settled asiento still points at this document before
                        // its link is removed.
                        sSql = "SELECT ASIENT_ FROM MOVCONTABLES WHERE ASIENT_ = :AsiPag  AND TIPOPAGO_ = :pTpPago";
                        EN.DB.Query(sSql, dtChq2);
                        if (dtChq2.Rows.Count == 0)
                        {
                            throw new Exception("El comprobante de cobro asociado al reglón Nro. " + dr["ASIPAG_"].ToString() + " ya fue usado en otra operación");
                        }

                        // The number of MOVCONTABLES rows for the settled asiento decides below
                        // whether its collected flag is reset.
                        EN.DB.AddParameter<object>(":AsiPag", dr["ASIPAG_"], null);
                        sSql = "SELECT COUNT(ASIENT_) FROM MOVCONTABLES WHERE ASIENT_ = :AsiPag";
                        nCount = EN.DB.GetNumber(sSql);

                        EN.DB.AddParameter<object>(":pTpPag", dr["ASIPAG_"], null);
                        EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                        // In this direction the MOVAUXFP link is keyed by this asiento in
                        // TIPOPAGO_ and by the settled asiento in ASIPAG_.
                        sSql = "DELETE FROM MOVAUXFP WHERE TIPOPAGO_ = :pAsi AND ASIPAG_ = :pTpPag";
                        if (!EN.DB.Execute(sSql))
                        {
                            throw new Exception("Error eliminando reglón Nro. " + dr["ASIPAG_"].ToString());
                        }
                        // With at most one row for the settled asiento, its COBRO__ goes back to
                        // 'F', so it shows as not collected again.
                        if (nCount <= 1)
                        {
                            EN.DB.AddParameter<object>(":pTpPag", dr["ASIPAG_"], null);
                            sSql = "UPDATE MOVCONTABLES SET COBRO__ = 'F' WHERE ASIENT_ = :pTpPag";
                            if (!EN.DB.Execute(sSql))
                            {
                                throw new Exception("Error actualizando el estado de cobro del comprobante asociado al reglón Nro. " + dr["ASIPAG_"].ToString());
                            }
                        }
                    }
                }
                // Secondary and detail rows are removed first; the header itself is removed only
                // later, through Cab.Eliminar.
                EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                sSql = "DELETE FROM MOVSEC WHERE ASIENT_ = :pAsi";
                if (!EN.DB.Execute(sSql))
                {
                    throw new Exception("Error eliminando detalles secundarios");
                }
                EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                sSql = "DELETE FROM MOVCOMPRO WHERE ASIENT_ = :pAsi";
                if (!EN.DB.Execute(sSql))
                {
                    throw new Exception("Error eliminando detalles del comprobante");
                }
                EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                // This test reads this instance's Com, not the helper's, so the document type
                // loaded in the calling object decides whether the block runs.
                if (Com.DETALL_ == 4)
                {
                    MOVCONTABLES cabAux = new MOVCONTABLES(EN);
                    // The query has no asiento filter. Every MOVCONTABLES row whose asiento
                    // appears in MOVCOMPRO with FORPAG_ > 0 and whose FORPAG_ is 1 is switched to
                    // ContadoSinEfectivo.
                    EN.DB.Query("SELECT ASIENT_ FROM MOVCOMPRO WHERE FORPAG_ > 0 ", dtChq);
                    if (dtChq.Rows.Count > 0)
                    {
                        foreach (DataRow dr in dtChq.Rows)
                        {
                            cabAux.ASIENT_ = FuncionesComunes.NNInt32(dr["ASIENT_"]);
                            if (((Tabla)cabAux).Validar() == true)
                            {
                                if (cabAux.FORPAG_ == 1)
                                {
                                    cabAux.FORPAG_ = FuncionesComunes.NNInt16(ForPagos.ContadoSinEfectivo);
                                    if (((Tabla)cabAux).Modificar() == false)
                                    {
                                        throw new Exception("Error descolocando la caja del comprobante");
                                    }
                                }
                            }
                        }
                    }
                    cabAux = null;
                }
                sSql = "DELETE FROM MOVAUXSEC WHERE ASIENT_ = :pAsi";
                if (!EN.DB.Execute(sSql))
                {
                    throw new Exception("Error eliminando datos del movimiento de cuentas secundarias");
                }
                EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                sSql = "DELETE FROM MOVAUX WHERE ASIENT_ = :pAsi";
                if (!EN.DB.Execute(sSql))
                {
                    throw new Exception("Error eliminando datos del movimiento de cuentas para el comprobante");
                }
                // Serial numbers are handled for TIPO_ 1, and for TIPO_ 2 only when the stock sign
                // is Aumentan. The tested Com is again this instance's.
                if (Com.TIPO_ == 1 || (Com.TIPO_ == 2 && Com.SIGSTK_ == FuncionesComunes.ESignosComprobantes.Aumentan))
                {
                    //Elimino números de serie si corresponde
                    DataTable dtSerie = new DataTable();
                    EN.DB.AddParameter<int>(":Asiento", comproHelper.Cab.ASIENT_, null);
                    // The items that carry serials are read before MOVITEMSXU is cleared, so each
                    // serial can be rechecked afterwards. Only rows with AFECHASER_ = 1 and a
                    // serial starting with '#' are read.
                    EN.DB.Query("SELECT SERIE_, AFECHASER_ FROM MOVITEMS WHERE ASIENT_ = :Asiento AND AFECHASER_ = 1 AND LEFT(SERIE_,1) = '#'", dtSerie);
                    sSql = "DELETE FROM MOVITEMSXU WHERE ASIENT_ = :pAsi";
                    if (!EN.DB.Execute(sSql))
                    {
                        throw new Exception("Error eliminando los números de series");
                    }
                    decimal nStkSer;
                    nStkSer = 0;
                    if (dtSerie.Rows.Count > 0)
                    {
                        foreach (DataRow dr in dtSerie.Rows)
                        {
                            if (FuncionesComunes.NNBoolean(dr["AFECHASER_"]) == true)
                            {
                                EN.DB.AddParameter<object>(":CoSe", dr["SERIE_"], null);
                                nStkSer = EN.DB.GetNumber("SELECT COUNT(NROITEM) FROM MOVITEMSXU WHERE SERIE_ = :CoSe");
                                // Once this document's rows are gone, a serial should appear at
                                // most once. A count of 2 or more aborts the deletion, and the
                                // count is quoted in the message.
                                if (nStkSer < 0 || nStkSer > 1)
                                {
                                    throw new Exception("Error de duplicidad de números de serie. Cantidad: " + FuncionesComunes.NNString(nStkSer));
                                }
                            }
                        }
                    }
                    dtSerie = null;
                }
                EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                sSql = "DELETE FROM MOVITEMS WHERE ASIENT_ = :pAsi";
                if (!EN.DB.Execute(sSql))
                {
                    throw new Exception("Error eliminando detalles del movimiento de items");
                }
                // The header row is removed through its table object after its item rows are gone.
                // The cuotas and IVA rows keyed by the same asiento are removed after it.
                if (((Tabla)comproHelper.Cab).Eliminar() == false)
                {
                    throw new Exception("No se puedo eliminar el registro principal del comprobante");
                }
                EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                sSql = "DELETE FROM MOVCUOTAS WHERE ASIENT_ = :pAsi";
                if (!EN.DB.Execute(sSql))
                {
                    throw new Exception("Error eliminando datos por cuotas ");
                }
                EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                sSql = "DELETE FROM MOVIVAS WHERE ASIENT_ = :pAsi";
                if (!EN.DB.Execute(sSql))
                {
                    throw new Exception("Error eliminando datos del IVA ");
                }
                // When the ListaFP parameter exists, MEMO1_ holds a comma-separated list of
                // payment forms that MySQL's FIND_IN_SET matches against FORPAG_. A non-zero
                // asiento found this way is deleted by a recursive call, which calls
                // InicioTransaccion again on the same EN.DB.
                if (EN.SetearParametro("ListaFP"))
                {
                    EN.DB.AddParameter<string>(":pForPag", EN.Parametro.MEMO1_, null);
                    EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                    int nAsiFP = EN.DB.GetNumber("SELECT ASIENT_ FROM MOVCONTABLES WHERE ASIENT_ = :pAsi AND FIND_IN_SET(FORPAG_, :pForPag) > 0 LIMIT 1");
                    if (nAsiFP != 0)
                    {
                        if (Eliminar(nAsiFP) == false)
                        {
                            throw new Exception("Error eliminando comprobante para liquidación forma de pago");
                        }
                    }
                }
                // Any non-empty text returned for the count of asientos above this one aborts the
                // deletion, and that text is quoted in the message.
                EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                sSql = "SELECT COUNT(ASIENT_) FROM ASIENTOS WHERE ASIENT_ > :pAsi";
                String sResult = EN.DB.GetString(sSql);
                if (!string.IsNullOrEmpty(sResult))
                {
                    throw new Exception("Este asiento no es el último. No puede eliminarse: " + sResult + " - ");
                }
                EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                sSql = "DELETE FROM ASIENTOS WHERE ASIENT_ = :pAsi";
                if (!EN.DB.Execute(sSql))
                {
                    throw new Exception("Error eliminando el registro principal de asientos");
                }
                EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                // Every COMPROCON row whose last asiento is this one is moved back to the highest
                // MOVCONTABLES asiento below it, or to 0 when none exists. Example: deleting 120
                // when the previous one is 117 sets 117.
                sSql = "UPDATE COMPROCON SET ASIENT_ = (SELECT COALESCE(MAX(ASIENT_),0) FROM MOVCONTABLES WHERE ASIENT_ < :pAsi) WHERE ASIENT_ = :pAsi";
                if (!EN.DB.Execute(sSql))
                {
                    throw new Exception("Error actualizando el último asiento del comprobante");
                }

                EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                sSql = "UPDATE COMPROCON SET COMANT_ = (SELECT ANT_ + ASIENT_) WHERE ASIENT_ = :pAsi";
                sResult = EN.DB.GetString(sSql);


                if (!string.IsNullOrEmpty(sResult))
                {
                    throw new Exception("A la tabla COMPROCON: " + sResult + " - ");
                }
                EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                // The MOVCONTABLES row is removed only after COMPROCON has been moved off it. The
                // subquery above uses "<", so it never picks this row anyway.
                sSql = "DELETE FROM MOVCONTABLES WHERE ASIENT_ = :pAsi";
                if (!EN.DB.Execute(sSql))
                {
                    throw new Exception("Error eliminando el registro principal del comprobante");
                }
                // Actualización del comprobante de presupuestos
                if (EN.PH.Setear("Presupuestos"))
                {
                    // With the Presupuestos option enabled, every MOVCONTABLES row with ALPRESU_ =
                    // 1 has the flag reset to 'F', not only rows tied to this document.
                    sSql = "UPDATE MOVCONTABLES SET ALPRESU_ = 'F' WHERE ALPRESU_ = 1";
                    if (!EN.DB.Execute(sSql))
                    {
                        throw new Exception("Error actualizando los datos del comprobante de presupuestos");
                    }
                }
                // Records the deletion in the transaction table from the helper's data. The sixth
                // argument is 1 for presupuestos and 2 otherwise.
                EN.GraboTran(comproHelper.Com.TABLA_, "Bajas", comproHelper.Asi.ASIDEP_, comproHelper.Asi.NUMERO_, comproHelper.Com.CODIGO_, FuncionesComunes.NNInt16(comproHelper.EsPresupuesto ? 1 :2), comproHelper.Asi.CONCEP_.Trim(), (int)comproHelper.PtoVta, (int)comproHelper.Cta.ZONA_);

                // The log memo joins the helper's code, label, displayed number, holder,
                // observations, cash shift, register name and total.
                string sMemo = comproHelper.Cab.COMPRO_ + "; " + comproHelper.Com.LABEL_ + "; " + comproHelper.NroComMostrar + " - " + comproHelper.Cab.TITULA_ + "; " + comproHelper.Cab.OBSERV_ + " - Tno " + comproHelper.TurnoCaja.ToString() + ". " + comproHelper.Caja.NOMBRE_ + ": $ " + comproHelper.Cab.TOTAL_.ToString();
                EN.GrabarLog("Bajas", sMemo, comproHelper.Cab.ASIENT_, "Eliminar");

                // Finalización del proceso
                EN.DB.FinTransaccion();
                return true;
            }
            catch (Exception ex)
            {
                // Any exception, including every check above, undoes all deletes and updates since
                // InicioTransaccion and is passed on to the caller.
                EN.DB.RollbackTransaccion();
                throw ex;
            }
        }

        /// <summary>
        /// Cancels the document at nAsi with the date FecAnu. Cheque, payment and settlement links
        /// are removed or marked, the account movements, ASIENTOS row and MOVCONTABLES row are
        /// deleted, and the header is saved with FECANU_ set. Everything runs in one transaction
        /// that is rolled back and rethrown on failure, and the method returns true after the
        /// commit.
        /// </summary>
        public bool Anular(int nAsi, DateTime FecAnu)
        {
            DataTable dtChq = new DataTable();
            DataTable dtChq2 = new DataTable();
            BEComproCon comproHelper = new BEComproCon(EN);
            try
            {
                EN.DB.InicioTransaccion();
                // Unlike Eliminar, the helper is loaded inside the transaction, so a loading
                // failure also goes through the rollback.
                comproHelper.SetearDatos(nAsi, "Eliminar", false);
                if (string.IsNullOrEmpty(comproHelper.Codigo))
                {
                    throw new Exception("No se encontró ningún comprobante con el Nro. de Asiento " + nAsi.ToString());
                }
                // The header is validated and then given the cancellation date; Modificar saves it
                // further down.
                comproHelper.Cab.Validar();
                comproHelper.Cab.FECANU_ = FecAnu;
                string sSql = null;
                string sResult = null;
                //Comienzo del borrado de comprobantes
                if (!(comproHelper.EsCobros == false && comproHelper.EsPagos == false) || (comproHelper.Cab.FORPAG_ == 1 && comproHelper.Cab.TARCRE_ > 0))
                {
                    //Elimino los cheques de recibo
                    if (comproHelper.Cab.FECANU_ == DateTime.MinValue)
                    {
                        // The payment section runs for collection or payment documents, and for
                        // cash documents (FORPAG_ 1) with TARCRE_ > 0. Only inside it is
                        // DateTime.MinValue refused as a cancellation date.
                        throw new Exception("La fecha de anulación es incorrecta");
                    }
                    int nCount = 0;
                    EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                    // The same issued-cheque filter as in Eliminar: only states beginning with Em,
                    // Gen or Bo are handled.
                    sSql = "SELECT CHEQUE_, NUMERO_, REGLON_ FROM MOVCHEQUESPRO WHERE ASIENT_ = :pAsi AND (LEFT(ESTADO_,2) = 'Em' OR LEFT(ESTADO_,3) = 'Gen' OR LEFT(ESTADO_,2) = 'Bo')";
                    EN.DB.Query(sSql, dtChq);
                    if (dtChq.Rows.Count > 0)
                    {
                        foreach (DataRow dr in dtChq.Rows)
                        {
                            EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                            EN.DB.AddParameter<object>(":pNro", dr["NUMERO_"], null);
                            // Confirms the cheque line is still recorded under this asiento before
                            // it is removed.
                            sSql = "SELECT ESTADO_ FROM MOVCHEQUESPRO WHERE ASIENT_ = :pAsi AND NUMERO_ = :pNro";
                            EN.DB.Query(sSql, dtChq2);
                            if (dtChq2.Rows.Count == 0)
                            {
                                throw new Exception("El cheque asociado al reglón Nro. " + dr["REGLON_"].ToString() + " ya fue usado en otra operación");
                            }
                            EN.DB.AddParameter<object>(":pNro", dr["NUMERO_"], null);
                            // Every movement of this cheque number is counted, this one included,
                            // before the delete. The CJCHEQUES record is dropped only when the
                            // count is 0 or 1. Example: a cheque that appears in two movements
                            // keeps its CJCHEQUES record.
                            sSql = "SELECT COUNT(ASIENT_) FROM MOVCHEQUESPRO WHERE NUMERO_ = :pNro";
                            nCount = EN.DB.GetNumber(sSql);
                            EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                            EN.DB.AddParameter<object>(":pReg", dr["REGLON_"], null);
                            sSql = "DELETE FROM MOVCHEQUESPRO WHERE ASIENT_ = :pAsi AND REGLON_ = :pReg";
                            if (!EN.DB.Execute(sSql))
                            {
                                throw new Exception("Error eliminando datos del reglón Nro. " + dr["REGLON_"].ToString());
                            }
                            if (nCount <= 1)
                            {
                                EN.DB.AddParameter<object>(":pId", dr["NUMERO_"], null);
                                sSql = "DELETE FROM CJCHEQUES WHERE ID = :pId";
                                if (!EN.DB.Execute(sSql))
                                {
                                    throw new Exception("Error eliminando datos de la tabla de cheques para el reglón Nro. " + dr["REGLON_"].ToString());
                                }
                            }
                        }
                    }
                    EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                    // Payment lines of this asiento are marked as cancelled rather than deleted.
                    sSql = "SELECT REGLON_, TIPOPAGO_, ASIPAG_ FROM MOVAUXFP WHERE ASIENT_ = :pAsi";
                    EN.DB.Query(sSql, dtChq);
                    if (dtChq.Rows.Count > 0)
                    {
                        foreach (DataRow dr in dtChq.Rows)
                        {
                            EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                            EN.DB.AddParameter<object>(":pTpPag", dr["TIPOPAGO_"], null);
                            EN.DB.AddParameter<object>(":pAsiPag", dr["ASIPAG_"], null);
                            sSql = "SELECT ASIENT_ FROM MOVAUXFP WHERE ASIENT_ <> :pAsi AND TIPOPAGO_ = :pTpPag AND ASIPAG_ = :pAsiPag";
                            EN.DB.Query(sSql, dtChq2);
                            if (dtChq2.Rows.Count == 0)
                            {
                                throw new Exception("El cheque asociado al reglón Nro. " + dr["REGLON_"].ToString() + " ya fue usado en otra operación");
                            }
                            // Each payment link becomes a MOVCHEQUESPRO record with the payment
                            // type as CHEQUE_, the paid asiento as NUMERO_, the state Anulado and
                            // the current time. It is saved through Modificar, so the row must
                            // already exist for the save to succeed.
                            MOVCHEQUESPRO cabChq = new MOVCHEQUESPRO(EN)
                            {
                                CHEQUE_ = FuncionesComunes.NNInt16(dr["TIPOPAGO_"]),
                                NUMERO_ = FuncionesComunes.NNInt32(dr["ASIPAG_"]),
                                ASIENT_ = FuncionesComunes.NNInt32(comproHelper.Cab.ASIENT_),
                                REGLON_ = FuncionesComunes.NNInt16(dr["REGLON_"]),
                                ESTADO_ = FuncionesComunes.NNInt16(Cheques.Anulado),
                                FECHA_ = DateTime.Now
                            };
                            if (((Tabla)cabChq).Modificar() == false)
                            {
                                throw new Exception("Error actualizando datos del cheque asociado");
                            }
                        }
                    }
                    EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                    // Documents this one settled are unlinked, and their COBRO__ is reset in the
                    // same way as in Eliminar.
                    sSql = "SELECT REGLON_, ASIPAG_ FROM MOVCONTABLES WHERE TIPOPAGO_ = :pAsi";
                    EN.DB.Query(sSql, dtChq);
                    if (dtChq.Rows.Count > 0)
                    {
                        foreach (DataRow dr in dtChq.Rows)
                        {
                            EN.DB.AddParameter<object>(":AsiPag", dr["ASIPAG_"], null);
                            EN.DB.AddParameter<int>(":pTpPago", comproHelper.Cab.ASIENT_, null);
                            sSql = "SELECT ASIENT_ FROM MOVCONTABLES WHERE ASIENT_ = :AsiPag  AND TIPOPAGO_ = :pTpPago";
                            EN.DB.Query(sSql, dtChq2);
                            if (dtChq2.Rows.Count == 0)
                            {
                                throw new Exception("El comprobante de cobro asociado al reglón Nro. " + dr["ASIPAG_"].ToString() + " ya fue usado en otra operación");
                            }

                            EN.DB.AddParameter<object>(":AsiPag", dr["ASIPAG_"], null);
                            sSql = "SELECT COUNT(ASIENT_) FROM MOVCONTABLES WHERE ASIENT_ = :AsiPag";
                            nCount = EN.DB.GetNumber(sSql);

                            EN.DB.AddParameter<object>(":pTpPag", dr["ASIPAG_"], null);
                            EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                            sSql = "DELETE FROM MOVAUXFP WHERE TIPOPAGO_ = :pAsi AND ASIPAG_ = :pTpPag";
                            if (!EN.DB.Execute(sSql))
                            {
                                throw new Exception("Error eliminando reglón Nro. " + dr["ASIPAG_"].ToString());
                            }
                            if (nCount <= 1)
                            {
                                EN.DB.AddParameter<object>(":pTpPag", dr["ASIPAG_"], null);
                                sSql = "UPDATE MOVCONTABLES SET COBRO__ = 'F' WHERE ASIENT_ = :pTpPag";
                                if (!EN.DB.Execute(sSql))
                                {
                                    throw new Exception("Error actualizando el estado de cobro del comprobante asociado al reglón Nro. " + dr["ASIPAG_"].ToString());
                                }
                            }
                        }
                    }
                    // Secondary and detail rows of the asiento are cleared only within the payment
                    // section.
                    EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                    sSql = "DELETE FROM MOVSEC WHERE ASIENT_ = :pAsi";
                    if (!EN.DB.Execute(sSql))
                    {
                        throw new Exception("Error eliminando detalles secundarios");
                    }
                    EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                    sSql = "DELETE FROM MOVCOMPRO WHERE ASIENT_ = :pAsi";
                    if (!EN.DB.Execute(sSql))
                    {
                        throw new Exception("Error eliminando detalles del comprobante");
                    }
                    EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                    // As in Eliminar, this reads this instance's Com, and the MOVCOMPRO query that
                    // follows has no asiento filter.
                    if (Com.DETALL_ == 4)
                    {
                        MOVCONTABLES cabAux = new MOVCONTABLES(EN);
                        EN.DB.Query("SELECT ASIENT_ FROM MOVCOMPRO WHERE FORPAG_ > 0 ", dtChq);
                        if (dtChq.Rows.Count > 0)
                        {
                            foreach (DataRow dr in dtChq.Rows)
                            {
                                cabAux.ASIENT_ = FuncionesComunes.NNInt32(dr["ASIENT_"]);
                                if (((Tabla)cabAux).Validar() == true)
                                {
                                    if (cabAux.FORPAG_ == 1)
                                    {
                                        cabAux.FORPAG_ = FuncionesComunes.NNInt16(ForPagos.ContadoSinEfectivo);
                                        if (((Tabla)cabAux).Modificar() == false)
                                        {
                                            throw new Exception("Error descolocando la caja del comprobante");
                                        }
                                    }
                                }
                            }
                        }
                        cabAux = null;
                    }
                    sSql = "DELETE FROM MOVAUXSEC WHERE ASIENT_ = :pAsi";
                    if (!EN.DB.Execute(sSql))
                    {
                        throw new Exception("Error eliminando los datos del movimiento de cuentas secundarias");
                    }
                }
                // From here on, every cancelled document runs each step, whichever way the payment
                // section went.
                EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                sSql = "DELETE FROM MOVAUX WHERE ASIENT_ = :pAsi";
                if (!EN.DB.Execute(sSql))
                {
                    throw new Exception("Error eliminando datos del movimiento de cuentas para el comprobante");
                }
                EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                sSql = "SELECT COUNT(ASIENT_) FROM ASIENTOS WHERE ASIENT_ > :pAsi";
                sResult = EN.DB.GetString(sSql);
                if (!string.IsNullOrEmpty(sResult))
                {
                    throw new Exception("Este asiento no es el último. No puede anularse: " + sResult + " - ");
                }
                EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                sSql = "DELETE FROM ASIENTOS WHERE ASIENT_ = :pAsi";
                if (!EN.DB.Execute(sSql))
                {
                    throw new Exception("Error eliminando el registro principal de asientos");
                }
                // Moves each COMPROCON row whose last asiento is this one back to the previous
                // MOVCONTABLES asiento, or to 0 when none exists.
                EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                sSql = "UPDATE COMPROCON SET ASIENT_ = (SELECT COALESCE(MAX(ASIENT_),0) FROM MOVCONTABLES WHERE ASIENT_ < :pAsi) WHERE ASIENT_ = :pAsi";
                if (!EN.DB.Execute(sSql))
                {
                    throw new Exception("Error actualizando el último asiento del comprobante");
                }
                EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                sSql = "UPDATE COMPROCON SET COMANT_ = (SELECT ANT_ + ASIENT_) WHERE ASIENT_ = :pAsi";
                sResult = EN.DB.GetString(sSql);
                if (!string.IsNullOrEmpty(sResult))
                {
                    throw new Exception("A la tabla COMPROCON: " + sResult + " - ");
                }
                EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                sSql = "DELETE FROM MOVCONTABLES WHERE ASIENT_ = :pAsi";
                if (!EN.DB.Execute(sSql))
                {
                    throw new Exception("Error eliminando el registro principal del comprobante");
                }
                // The serial cleanup applies only to TIPO_ 1 documents that do not affect stock.
                // Each serial read is rechecked without the AFECHASER_ test, because the query
                // already filters on it.
                if (Com.TIPO_ == 1 && !Com.AFESTK_)
                {
                    EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                    DataTable dtSerie = new DataTable();
                    EN.DB.Query("SELECT SERIE_, AFECHASER_ FROM MOVITEMS WHERE ASIENT_ = :pAsi AND AFECHASER_ = 1 AND LEFT(SERIE_,1) = '#'", dtSerie);
                    sSql = "DELETE FROM MOVITEMSXU WHERE ASIENT_ = :pAsi";
                    if (!EN.DB.Execute(sSql))
                    {
                        throw new Exception("Error eliminando los números de series");
                    }
                    decimal nStkSer;
                    nStkSer = 0;
                    if (dtSerie.Rows.Count > 0)
                    {
                        foreach (DataRow dr in dtSerie.Rows)
                        {
                            EN.DB.AddParameter<object>(":pSerie", dr["SERIE_"], null);
                            nStkSer = EN.DB.GetNumber("SELECT COUNT(NROITEM) FROM MOVITEMSXU WHERE SERIE_ = :pSerie");
                            if (nStkSer < 0 || nStkSer > 1)
                            {
                                throw new Exception("Error de duplicidad de números de serie. Cantidad: " + nStkSer.ToString());
                            }
                        }
                    }
                    dtSerie = null;
                }
                // Saves the header, which now carries FECANU_.
                if (((Tabla)comproHelper.Cab).Modificar() == false)
                {
                    throw new Exception("Error actualizando los datos del comprobante");
                }
                // The asiento linked through ListaFP is cancelled recursively with the same
                // cancellation date.
                if (EN.SetearParametro("ListaFP"))
                {
                    EN.DB.AddParameter<string>(":pForPag", EN.Parametro.MEMO1_, null);
                    EN.DB.AddParameter<int>(":pAsi", comproHelper.Cab.ASIENT_, null);
                    int nAsiFP = EN.DB.GetNumber("SELECT ASIENT_ FROM MOVCONTABLES WHERE ASIENT_ = :pAsi AND FIND_IN_SET(FORPAG_, :pForPag) > 0 LIMIT 1");
                    if (nAsiFP != 0)
                    {
                        if (Anular(nAsiFP, comproHelper.Cab.FECANU_) == false)
                        {
                            throw new Exception("Error eliminando comprobante para liquidación forma de pago");
                        }
                    }
                }
                EN.GraboTran(comproHelper.Com.TABLA_, "Anulación", comproHelper.Asi.ASIDEP_, comproHelper.Asi.NUMERO_, comproHelper.Com.CODIGO_, FuncionesComunes.NNInt16(comproHelper.EsPresupuesto ? 1 : 2), comproHelper.Asi.CONCEP_.Trim(), (int)comproHelper.PtoVta, (int)comproHelper.Cta.ZONA_);
                // DateTime.FromBinary(0) equals DateTime.MinValue, so a MinValue date is logged as
                // Desanulacion. Such a date only reaches this point when the payment section was
                // skipped, because that section rejects MinValue.
                if (comproHelper.Cab.FECANU_ == DateTime.FromBinary(0))
                {
                    comproHelper.UseCase = "Desanulacion";
                }
                else
                {
                    comproHelper.UseCase = "Anulacion";
                }
                // Log memo built the same way as in Eliminar, logged under the use case chosen
                // above.
                string sMemo = comproHelper.Cab.COMPRO_ + "; " + comproHelper.Com.LABEL_ + "; " + comproHelper.NroComMostrar + " - " + comproHelper.Cab.TITULA_ + "; " + comproHelper.Cab.OBSERV_ + " - Tno " + comproHelper.TurnoCaja.ToString() + ". " + comproHelper.Caja.NOMBRE_ + ": $ " + comproHelper.Cab.TOTAL_.ToString();
                EN.GrabarLog(comproHelper.UseCase, sMemo, comproHelper.Cab.ASIENT_, "Eliminar");
                EN.DB.FinTransaccion();
                return true;
            }
            catch (Exception ex)
            {
                // Undoes every change made since InicioTransaccion, including any made by a
                // recursive cancellation, before rethrowing.
                EN.DB.RollbackTransaccion();
                throw ex;
            }
        }

        /// <summary>
        /// Delegates to the overload that takes the use case by reference, starting from
        /// "Eliminar". Any change that overload makes to the use case is discarded.
        /// </summary>
        public bool GrabarRechazoCheque(BEComproCon ComproHelperCom)
        {
            string sUseCase = "Eliminar";
            return GrabarRechazoCheque(ComproHelperCom, ref sUseCase);
        }


        /// <summary>
        /// Same as the overload above, but passes null instead of a helper document.
        /// </summary>
        public bool GrabarRechazoCheque()
        {
            string sUseCase = "Eliminar";
            return GrabarRechazoCheque(null, ref sUseCase);
        }

    }
}
