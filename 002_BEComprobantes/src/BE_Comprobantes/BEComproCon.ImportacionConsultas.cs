/*
 * Builds and queries a sale voucher held in this object's Cab, MV, Asi and detail tables, reading
 * and writing through the shared EN environment. It copies header and detail lines in from another
 * voucher, adjusts quote prices for IVA depending on a loaded parameter, and resolves price lists,
 * the default account, balances and per-rule stage amounts. DtReglas caches its table in dtReglas_
 * and fills stage columns through SetearEtapas. ObtenerIDCtaxDef caches its result in IDCtaxDef_.
 * All ModificarDatos overloads end in the three-argument one, which saves the header, vendor row
 * and ledger entry inside one transaction.
 */
using SylaVel;
using BE_Tesoreria;
using Comunes;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;

namespace BE_Comprobantes
{
    public partial class BEComproCon : BEComprobantes
    {
        /// <summary>
        /// Loads voucher id into a BEComproNoCon, copies its payment, price list, vendor, currency
        /// and rate, and appends a reference text to the observations. It then adds its detail rows
        /// through AddArt. A row whose next row has BOOLE1 set absorbs that row's DEBIT_ and puts
        /// its CODIGO in TEXTO1. For example, a row with DEBIT_ 100 followed by a BOOLE1 row with
        /// DEBIT_ 5 is added with DEBIT_ 105, and 5 is passed as dPorcDetragar.
        /// </summary>
        public void ImportFromNoCon(int id, bool ConRegla = false)
        {
            BEComproNoCon beComproNo = new BEComproNoCon(base.EN);
            beComproNo.SetearDatos(id, "");
            this.EsApartirDe = beComproNo.DescriCorta + " Nº" + beComproNo.NroComMostrar + " Ref: " + id.ToString();
            NroCtaCte = beComproNo.NroCuenta;
            Cab.FORPAG_ = beComproNo.Cab.FORPAG_;
            Cab.LISPRE_ = beComproNo.Cab.LISPRE_;
            MV.VENDED_ = beComproNo.Ven.NUMERO_;
            Cab.MONEDA_ = beComproNo.Cab.MONEDA_;
            Cab.TASA_ = beComproNo.Cab.TASA_;
            Cab.OBSERV_ = beComproNo.Cab.OBSERV_ + Environment.NewLine + EsApartirDe;
            TurnoCaja = TesoreriaHelper.ObtenerTurnoCajaAbierta();
            // True when DiscrIVA() returns false; the price adjustments below test this inverted
            // flag.
            bool flag_DiscrimIVA = !DiscrIVA();
            decimal dPorcDetragar = 0;
            for (int i = 0, loopTo = beComproNo.DtDet(id).Rows.Count; i < loopTo; i++)
            {
                DataRow drDet = beComproNo.DtDet(id).Rows[i];
                // The last row has no next row, so this block is skipped and dPorcDetragar keeps
                // the previous iteration's value; that value is 0 whenever the last row is itself
                // added, because it was not a BOOLE1 row.
                if (i < beComproNo.DtDet(id).Rows.Count - 1)
                {
                    var drNext = beComproNo.DtDet(id).Rows[i + 1];
                    if (drNext != null && drNext["BOOLE1"].NNBoolean())
                    {
                        dPorcDetragar = drNext["DEBIT_"].NNDecimal();
                        drDet["DEBIT_"] = drDet["DEBIT_"].NNDecimal() + dPorcDetragar;
                        drDet["TEXTO1"] = drNext["CODIGO"].NNString();
                    }
                    else
                    {
                        dPorcDetragar = 0;
                    }
                }
                // BOOLE1 rows are never added on their own; their amount has already been folded
                // into the row before them.
                if (!drDet["BOOLE1"].NNBoolean())
                {
                    if (EsPresupuesto)
                    {
                        // The adjustment applies only when the parameter named by PVSetAUmentaPorc
                        // loads. If BOOLE2_ and the flag are both false, PORCE1 is added: DEBIT_
                        // 100 at 21 becomes 121. If both are true, PORCE1 is removed: 121 becomes
                        // 100. Mixed combinations leave the price unchanged.
                        if ((EN.PH.Setear(clsTQueries.oDbConfig.PVSetAUmentaPorc.NNString())))
                        {
                            if (EN.PH.BOOLE2_ == false && flag_DiscrimIVA == false)
                            {
                                drDet["DEBIT_"] = Math.Round(drDet["DEBIT_"].NNDecimal() * (1 + drDet["PORCE1"].NNDecimal() / 100), 6);
                            }
                            if (EN.PH.BOOLE2_ && flag_DiscrimIVA)
                            {
                                drDet["DEBIT_"] = Math.Round(drDet["DEBIT_"].NNDecimal() / (1 + drDet["PORCE1"].NNDecimal() / 100), 6);
                            }
                        }
                        drDet["PORCE1"] = 0;  // si es un presupuesto no le interesa pasar ese valor pq no facturo
                    }
                    int NumInt_Articulo = 0;
                    // The article's internal number is passed only when importing with a rule;
                    // otherwise AddArt receives 0.
                    if (ConRegla)
                    {
                        NumInt_Articulo = drDet["NINT_1"].NNInt32();
                    }
                    AddArt(drDet["CODIGO"].NNString(), drDet["CANTID_"].NNDecimal(), drDet["DEBIT_"].NNDecimal(), drDet["PORCE1"].NNDecimal(), drDet["PORCE3"].NNDecimal(), drDet["CARACT_"].NNString(), drDet["PORCE2"].NNDecimal(), drDet["ORDEN_"].NNInt16(), drDet["PORCEP"].NNDecimal(), drDet["VALO10_"].NNDecimal(), "", dPorcDetragar, drDet["TEXTO1"].NNString(), drDet["ARTIC_"].NNInt16(), drDet["PORCE4"].NNDecimal(), drDet["PORCE5"].NNDecimal(), 0, drDet["TIPPR1_"].NNInt16(), drDet["VALOR6_"].NNBoolean(), drDet["NINT_7"].NNInt32(), NumInt_Articulo, 1, "");
                }
            }
            // Composition tables are copied only when both vouchers use the child tab. Copy() is
            // needed because a DataTable that already belongs to one DataSet cannot be added to
            // another.
            if (beComproNo.SolapaHijos == true && this.SolapaHijos == true)
            {
                foreach (DataTable dt in beComproNo.DsComposiciones.Tables)
                {
                    DsComposiciones.Tables.Add(dt.Copy());
                }
            }
        }
        /// <summary>
        /// Applies the same quote IVA adjustment as the import to this voucher's own detail rows,
        /// recalculating each touched row's subtotal and then the totals once. For a non-quote
        /// voucher only CalcTot runs.
        /// </summary>
        public void LimpiarIVAEnSilencioso()
        {
            bool flag_DiscrimIVA = !DiscrIVA();
            for (int i = 0, loopTo = DtDet().Rows.Count; i < loopTo; i++)
            {
                DataRow drDet = DtDet().Rows[i];
                if (EsPresupuesto)
                {
                    if ((EN.PH.Setear(clsTQueries.oDbConfig.PVSetAUmentaPorc.NNString())))
                    {
                        if (EN.PH.BOOLE2_ == false && flag_DiscrimIVA == false)
                        {
                            drDet["DEBIT_"] = Math.Round(drDet["DEBIT_"].NNDecimal() * (1 + drDet["PORCE1"].NNDecimal() / 100), 6);
                        }
                        if (EN.PH.BOOLE2_ && flag_DiscrimIVA)
                        {
                            drDet["DEBIT_"] = Math.Round(drDet["DEBIT_"].NNDecimal() / (1 + drDet["PORCE1"].NNDecimal() / 100), 6);
                        }
                    }
                    drDet["PORCE1"] = 0;  // si es un presupuesto no le interesa pasar ese valor pq no facturo
                    CalcSubTot(drDet);
                }
            }
            CalcTot();
        }
        /// <summary>
        /// True only when the voucher is point-of-sale and ConsultarCajas returns at least one row.
        /// </summary>
        public bool ModoPtoVta()
        {
            if (this.EsPtoVta && this.TesoreriaHelper.ConsultarCajas().Rows.Count > 0)
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Returns the article on the lowest ORDEN_ line of the movcont2 entry for Cab.ASIENT_, or
        /// null when that code does not validate as an article.
        /// </summary>
        public ARTICULOS ObtenerElPrimerArticulo()
        {
            ARTICULOS oArticulos = new ARTICULOS(EN);
            EN.DB.AddParameter("@PNUME", this.Cab.ASIENT_);
            oArticulos.CODIGO_ = EN.DB.GetString("select top 1 t1.CODIGO_ from movcont2 t1 where t1.ASIENT_ = @PNUME order by t1.ORDEN_");
            if (oArticulos.Validar())
            {
                return oArticulos;
            }
            return null;

        }
        public short ObtenerElVendedorPorBalanza(string codigo)
        {
            // Compares the vendor number, left-padded with zeros to six digits, against characters
            // 2 to 7 of the code. For example, code "2000123…" gives "000123", which matches
            // vendor 123.
            string sql = "select t1.NUMERO_ from vendedor t1 where right((replicate('0',6) + cast(t1.NUMERO_ as nvarchar(6))),6) = SUBSTRING(@PNUME,2,6)";
            EN.DB.AddParameter("@PNUME", codigo);
            return EN.DB.GetNumber(sql).NNInt16();
        }

        /// <summary>
        /// Returns the balance that BUSCARSALDO_FP computes for an entry, payment method and total.
        /// Any exception, including the one thrown when the entry is missing, yields 0.
        /// </summary>
        public decimal Saldo(int Asi = 0, int FPag = 0, decimal Total = 0)
        {
            try
            {
                if (Asi == 0)
                {
                    Asi = this.Cab.ASIENT_;
                }

                // If either the payment method or the total is 0, both are reloaded from the
                // stored entry, so a caller cannot pass only one of them.
                if (FPag == 0 | Total == 0)
                {
                    MOVCONTABLES MOV = new MOVCONTABLES(EN) { ASIENT_ = Asi };
                    if (!MOV.Validar())
                    {
                        throw new Exception("No se encontro el movimiento a consultar.-");
                    }

                    FPag = MOV.FORPAG_;
                    Total = MOV.TOTAL_;
                }

                EN.DB.AddParameter("@PNUME", Asi);
                EN.DB.AddParameter("@PNUME1", FPag);
                EN.DB.AddParameter("@PIMPO1", Total);
                return EN.DB.GetDecimal("SELECT dbo.BUSCARSALDO_FP(@PNUME,@PNUME1,@PIMPO1)");
            }
            catch (Exception)
            {
                return 0;
            }
        }
        /// <summary>
        /// Returns the price lists allowed for a category, defaulting to the current account's
        /// CATEGO_. With SoloSubePrecio, these are the lists named in NUMER6 or NUMER7 of accounts
        /// whose TIPO__ equals the category, ordered by the parameter's TEXTO1_. Otherwise only the
        /// list whose number equals the category is returned.
        /// </summary>
        public DataTable GetListas(short idCat = 0)
        {
            // Segun la configuracion traigo las listas
            if (idCat == 0)
            {
                idCat = Cta.CATEGO_;
            }

            string condPer = "";
            if ((EN.PH.Setear(clsTQueries.oDbConfig.PVPerCliListaPrecios.NNString())))
            {
                condPer = EN.PH.TEXTO1_;
            }

            DataTable dt = new DataTable();
            if (SoloSubePrecio)
            {
                // When SoloListasXTipoPresupuesto is set, lists are further restricted to BOOLE2 =
                // 1 for quotes and 0 for other vouchers.
                LIS.Consultar(dt, "AND t1.NUMERO_ IN( SELECT t1.NUMER6 FROM cuentas t1 WHERE t1.TIPO__ = " + idCat + " UNION ALL SELECT t1.NUMER7 FROM cuentas t1 WHERE t1.TIPO__ = " + idCat + ") " + (SoloListasXTipoPresupuesto ? "AND t1.BOOLE2 = " + (EsPresupuesto == true ? 1 : 0) : "") + " Order By " + condPer);
            }

            else
            {
                LIS.Consultar(dt, "(SELECT CASE WHEN t1.NUMERO_ = " + idCat + " THEN 1 ELSE 0 END) = 1 " + (SoloListasXTipoPresupuesto ? "AND t1.BOOLE2 = " + (EsPresupuesto == true ? 1 : 0) : ""));
            }

            return dt;
        }
        /// <summary>
        /// Builds the list search helper with the same category and SoloSubePrecio filters as
        /// GetListas. It adds no BOOLE2 filter, and it shows the number column (width 30) and the
        /// left-aligned description column (width 70).
        /// </summary>
        public BuscadorHelper GetBusHelperListas(short idCat = 0)
        {
            BuscadorHelper oBusHelpListas = new BuscadorHelper(this.EN) { CampoPK = "NUMERO_", SQLSelect = "SELECT t1.NUMERO_, t1.DESCRI_, t1.COTIZA_ FROM listaprecios t1 " };
            if (idCat == 0)
            {
                idCat = Cta.CATEGO_;
            }

            string condPer = "";
            if (EN.PH.Setear(clsTQueries.oDbConfig.PVPerCliListaPrecios.NNString()))
            {
                condPer = EN.PH.TEXTO1_;
            }

            if (SoloSubePrecio)
            {
                oBusHelpListas.SQLWhereFijo = "AND t1.NUMERO_ IN( SELECT t1.NUMER6 FROM cuentas t1 WHERE t1.TIPO__ = " + idCat + " UNION ALL SELECT t1.NUMER7 FROM cuentas t1 WHERE t1.TIPO__ = " + idCat + ") ";
                oBusHelpListas.SQLOrden = "Order By " + condPer;
            }

            else
            {
                oBusHelpListas.SQLWhereFijo = "(SELECT CASE WHEN t1.NUMERO_ = " + idCat + " THEN 1 ELSE 0 END) = 1";
            }

            oBusHelpListas.Campos_ = new List<DataColumn>() { new DataColumn("NUMERO_", System.Type.GetType("System.Int32")) };
            oBusHelpListas.Campos_[0].ExtendedProperties.Add("Ancho", 30);
            oBusHelpListas.Campos_[0].Caption = "Nº";
            oBusHelpListas.Campos_.Add(new DataColumn("DESCRI_", System.Type.GetType("System.String")));
            oBusHelpListas.Campos_[1].ExtendedProperties.Add("Ancho", 70);
            oBusHelpListas.Campos_[1].ExtendedProperties.Add("Align", "Left".ToString());
            oBusHelpListas.Campos_[1].Caption = "Descripcion Lista";
            oBusHelpListas.Ancho_ = 500L;
            oBusHelpListas.CampoAMostrar = "DESCRI_";
            oBusHelpListas.MuestraPK_ = true;
            return oBusHelpListas;
        }

        /// <summary>
        /// Saves without writing a log entry.
        /// </summary>
        public bool ModificarDatos(ref string strErr)
        {
            return ModificarDatos(ref strErr, null);
        }
        /// <summary>
        /// Saves without a log entry and discards the error text.
        /// </summary>
        public bool ModificarDatos()
        {
            string strErr = "";
            return ModificarDatos(ref strErr, null);
        }
        /// <summary>
        /// Updates the header, then the movventa row's vendor and entry number keyed by Codigo and
        /// Numero, then the ledger entry, and optionally writes the log, all in one transaction.
        /// Any failing step throws, so everything is rolled back, strErr receives the message, and
        /// the method returns false.
        /// </summary>
        public bool ModificarDatos(ref string strErr, LOGS Log)
        {
            try
            {
                EN.DB.InicioTransaccion();
                if (!Cab.Modificar("", ref strErr))
                {
                    throw new Exception("Error al intentar actualizar la cabecera de venta." + strErr);
                }

                string SaleUpdate = "UPDATE movventa SET VENDED_=@PVENDE,ASIENT_=@PASIEN WHERE TIPOCO = @PTIPOC AND NUMERO_ = @PNUMER";
                EN.AddParameter("@PVENDE", MV.VENDED_);
                EN.AddParameter("@PASIEN", MV.ASIENT_);
                EN.AddParameter("@PTIPOC", Codigo);
                EN.AddParameter("@PNUMER", Numero);
                if (!EN.DB.Execute(SaleUpdate, true, ref strErr))
                {
                    throw new Exception("Error al intentar actualizar cabecera vendedor." + strErr);
                }

                if (!Asi.Modificar("", ref strErr))
                {
                    throw new Exception("Error al intentar actualizar cabecera asiento." + strErr);
                }

                if (Log != null)
                {
                    EN.GrabarLog(Log.CASOUS_, Log.OBSERV_, Log.PKNUME_, Log.PKTEXT_);
                }
                EN.DB.FinTransaccion();
                return true;
            }
            catch (Exception ex)
            {
                EN.DB.RollbackTransaccion();
                strErr = ex.Message;
                return false;
            }
        }

        public string ObtenerFormatoMoneda()
        {
            // Currencies 0 and 1 use the plain "C" format. Any other currency puts its trimmed
            // symbol in front, so symbol "U$S " gives "U$SC".
            if (Mon.NUMERO_ == 1 | Mon.NUMERO_ == 0)
            {
                return "C";
            }
            else
            {
                return Mon.SIMBOL_.Trim() + "C";
            }
        }

        /// <summary>
        /// True only when ConCtaMadreN1 is set and an account with NUMINT_ equal to Cta.NUMER1_
        /// exists; every other path returns false.
        /// </summary>
        public bool ValidaCtaMadre()
        {
            if (ConCtaMadreN1 == true)
            {
                CUENTAS CtaP = new CUENTAS(EN) { NUMINT_ = Cta.NUMER1_ };
                if (CtaP.YaExiste())
                {
                    return true;
                }
                
            }
            else
            return false;

            return false;
        }

        /// <summary>
        /// CtaCteXDef, when not empty, replaces the given name. A numeric name is taken directly as
        /// the account ID.
        /// </summary>
        public int ObtenerIDCtaxDef(string name = "CONSUMIDOR FINAL")
        {
            if (CtaCteXDef.NNString() != "")
            {
                name = CtaCteXDef;
            }
            if (Comunes.FuncionesComunes.IsNumeric(name))
            {
                IDCtaxDef_ = name.NNInt32();
            }
            else
            {
                // A name is looked up only while IDCtaxDef_ is still 0, so later calls return the
                // cached ID even for a different name. The search uses TIPO__ 1 for sales and 2
                // otherwise, with the name upper-cased and trimmed.
                if (!string.IsNullOrEmpty(name) && IDCtaxDef_ == 0)
                {
                    EN.DB.AddParameter("@PNUME", name.ToUpper().Trim());
                    EN.DB.AddParameter("@PNUME1", (this.EsVentas == true ? 1 : 2).NNInt16());
                    IDCtaxDef_ = EN.DB.GetNumber("select top 1 t1.NUMINT from cuentas t1 where t1.TIPO__ = @PNUME1 and t1.NOMBRE = @PNUME");                    
                }
            }
            return IDCtaxDef_;
        }
        /// <summary>
        /// True when the account's stored RESPON_ differs from oldri.
        /// </summary>
        public bool EsDiferenteRegIVA(int nCta, short oldri)
        {
            EN.DB.AddParameter("@PNUME", nCta);
            short ri = EN.DB.GetNumber("SELECT RESPON_ FROM cuentas WHERE NUMINT = @PNUME").NNInt16();
            if (ri != oldri)
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Fills A_pagarR and R_A_pagarR on a rule row. The row's CANTID_ is held in Precio, and
        /// the first found row's Precio column is used as a percentage. For example, CANTID_ 250 at
        /// 20 gives R_A_pagarR 50 and A_pagarR 200. When no article row is found, both stay 0.
        /// </summary>
        public void SetearEtapas(ref DataRow dr)
        {
            string sqlGetStkXItem = @"Select t1.CODIGO_ As Codigo, " + EN.DM.funNNString + "(t1.DESCRI_ + ' / '+t1.DESCRIA) as Detalle," + EN.DM.funNNString + "(dbo.BuscarSpPrecioArt(t1.CODIGO_)) as Precio," +
                EN.DM.funNNInt32 + "(" + EN.DM.funNNSignarDecimal + "(t1.DEBITO-t1.CREDITO,0)) * " + EN.DM.funNNDecimal + "(dbo.BuscarArticuloStock2(t1.CODIGO_," + EN.DM.ISNULL + "(t3.PROPIE_,0),t3.NUMERO_, " + EN.DM.fechaS + "@PFEMI1, t3.BALANC))  AS Stock, " + EN.DM.funNNBoolean + "(dbo.BucarArticuloInhabilitado(t1.CODIGO_)) as Bloqueado," +
                "t2.IMPORT AS ImportR,t2.ASIENT_ as NroCom,t2.DESCR1 as Regla,t2.NUMERO_ as idRegla FROM movcont2 t1 INNER JOIN movcont t2 ON t2.ASIENT_ = t1.ASIENT_ " +
                "INNER JOIN articulos t5 ON t5.CODIGO_ = t1.CODIGO_ INNER JOIN depositos t3 ON t3.NUMERO_ = t2.DEPOS1_ INNER JOIN comproba t4 ON t4.NUMINT = t2.TIPOCO WHERE 1 = 1 and (t1.TIPOCO = @PNUME1 or t1.TIPOCO in (select t0.CWCOORIG from comproba t0 where t0.NUMINT is not null and t0.NUMINT = @PNUME1)) AND T2.NULO__ = 1 order by t4.NUMINT desc,t2.FECHA_ desc";
            string refer = dr["CODIGO"].NNString();
            int I_Stock = dr["Stock"].NNInt32();
            int Precio = dr["CANTID_"].NNInt32();
            int PreA_pagarR = 0;
            int PreR_A_pagarR = 0;
            EN.DB.AddParameter("@PNUME", refer);
            // Resolves the article number through the configured PVNumerodeArticulos2 query, using
            // the row's code as @PNUME.
            int IDArt = EN.DB.GetNumber(clsTQueries.oDbConfig.PVNumerodeArticulos2);
            DataTable dtEtapasInfo = new DataTable();
            EN.DB.AddParameter("@PNUME", IDArt);
            EN.DB.AddParameter("@PNUME1", I_Stock);
            EN.DB.AddParameter("@PFEMI1", Cab.FECHA_);
            dtEtapasInfo = EN.Query(sqlGetStkXItem);

            // If the voucher-based query finds nothing, articles are searched by CODIGO_, then
            // OBSERV_, then NUMERO_, then either description. Each step runs only when the
            // previous one returned no rows, and each adds its own @PSTR right before querying.
            if (dtEtapasInfo.Rows.Count == 0)
            {
                EN.DB.AddParameter("@PSTR", refer);
                dtEtapasInfo = EN.Query("SELECT CODIGO_ as Codigo,isnull(DESCRI_,'') +' / '+ isnull(DESCRIA,'') as Detalle,cast(isnull(dbo.BuscarSpPrecioArt(CODIGO_),0) as decimal(18,2)) as Precio, dbo.BuscarArticuloStock2(CODIGO_,0,NULL," + EN.DM.fechaS + "@PFEMI1" + EN.DM.fechaE + ") as Stock ,dbo.BucarArticuloInhabilitado(CODIGO_) as Bloqueado FROM articulos WHERE CODIGO_ = @PSTR");

                if (dtEtapasInfo.Rows.Count == 0)
                {
                    EN.DB.AddParameter("@PSTR", refer);
                    dtEtapasInfo = EN.Query("SELECT CODIGO_ as Codigo,isnull(DESCRI_,'') +' / '+ isnull(DESCRIA,'') as Detalle,cast(isnull(dbo.BuscarSpPrecioArt(CODIGO_),0) as decimal(18,2)) as Precio, dbo.BuscarArticuloStock2(CODIGO_,0,NULL,NULL) as Stock ,dbo.BucarArticuloInhabilitado(CODIGO_) as Bloqueado FROM articulos WHERE OBSERV_ = @PSTR");

                    if (dtEtapasInfo.Rows.Count == 0)
                    {
                        EN.DB.AddParameter("@PSTR", refer);
                        dtEtapasInfo = EN.Query("SELECT CODIGO_ as Codigo,isnull(DESCRI_,'') +' / '+ isnull(DESCRIA,'') as Detalle,cast(isnull(dbo.BuscarSpPrecioArt(CODIGO_),0) as decimal(18,2)) as Precio, dbo.BuscarArticuloStock2(CODIGO_,0,NULL,NULL) as Stock ,dbo.BucarArticuloInhabilitado(CODIGO_) as Bloqueado FROM articulos WHERE NUMERO_ = @PSTR");
                        if (dtEtapasInfo.Rows.Count == 0)
                        {
                            EN.DB.AddParameter("@PSTR", refer);
                            dtEtapasInfo = EN.Query("SELECT CODIGO_ as Codigo,isnull(DESCRI_,'') +' / '+ isnull(DESCRIA,'') as Detalle,cast(isnull(dbo.BuscarSpPrecioArt(CODIGO_),0) as decimal(18,2)) as Precio, dbo.BuscarArticuloStock2(CODIGO_,0,NULL,NULL) as Stock ,dbo.BucarArticuloInhabilitado(CODIGO_) as Bloqueado FROM articulos WHERE DESCRI_ = @PSTR OR DESCRIA = @PSTR");
                        }
                    }
                }
            }

            if (dtEtapasInfo.Rows.Count > 0)
            {
                decimal PorCalc = dtEtapasInfo.Rows[0]["Precio"].NNDecimal();
                decimal VCalc = (Precio / 100m * PorCalc).NNDecimal();
                // Math.Round with no mode rounds halves to the even integer, so 2.5 becomes 2. The
                // remainder is A_pagarR, so the two values always add up to Precio.
                PreR_A_pagarR = Math.Round(VCalc, 0).NNInt32();
                PreA_pagarR = Precio - PreR_A_pagarR;
            }
            dr["A_pagarR"] = PreA_pagarR;
            dr["R_A_pagarR"] = PreR_A_pagarR;
        }
        /// <summary>
        /// Returns the cached rule table and rebuilds it only when it is null or Refrescar is true.
        /// Because the stage columns and the quote price adjustment are applied only on rebuild,
        /// repeated calls never apply them twice.
        /// </summary>
        public DataTable DtReglas(bool Refrescar = false,int IDComproRegla = 0)
        {
            if (dtReglas_ == null | Refrescar == true)
            {                
                // GetReglas runs on a separate environment instance, which is disposed as soon as
                // the table is obtained.
                newEN = SylaVel.Entorno.GetInstance(false);
                SylaVel.Sistema oSis = new SylaVel.Sistema(newEN);
                dtReglas_ = oSis.GetReglas(Cta.NUMINT_, this.Codigo, EstadoPermitido, false, 0, IDComproRegla, SoloPreparadosPorRegla, Com.DESCPR_, PasaSoloHijos, TraerSoloNoVencidosPorRegla);
                newEN.Dispose();
                // The two stage columns are added, and every row is filled, only when Etapas_Fac
                // is non-zero.
                if (Etapas_Fac != 0)
                {
                    dtReglas_.Columns.Add(new DataColumn("A_pagarR", System.Type.GetType("System.Int32")));
                    dtReglas_.Columns.Add(new DataColumn("R_A_pagarR", System.Type.GetType("System.Int32")));

                    foreach (DataRow drSeteo in dtReglas_.Rows)
                    {
                        DataRow drEtapa = drSeteo;
                        SetearEtapas(ref drEtapa);
                    }

                }
                if (dtReglas_ != null && EsPresupuesto == true)
                {
                    if ((EN.PH.Setear(clsTQueries.oDbConfig.PVSetAUmentaPorc.NNString())))
                    {                        
                        bool flag_DiscrimIVA = !DiscrIVA();
                        foreach (DataRow drSeteo in dtReglas_.Rows)
                        {
                            // Only rows with a non-zero IVA___ are adjusted by PORCE1 under the
                            // same BOOLE2_ and flag rules as the import. Their IVA___ is then set
                            // to 0, so they are skipped on any later pass over this table.
                            if (drSeteo["IVA___"].NNDecimal() != 0)
                            {
                                if (EN.PH.BOOLE2_ == false && flag_DiscrimIVA == false)
                                {
                                    drSeteo["DEBIT_"] = Math.Round(drSeteo["DEBIT_"].NNDecimal() * (1 + drSeteo["PORCE1"].NNDecimal() / 100), 6);
                                }
                                if (EN.PH.BOOLE2_ && flag_DiscrimIVA)
                                {
                                    drSeteo["DEBIT_"] = Math.Round(drSeteo["DEBIT_"].NNDecimal() / (1 + drSeteo["PORCE1"].NNDecimal() / 100), 6);
                                }
                                drSeteo["IVA___"] = 0;  // si es un presupuesto no le interesa pasar ese valor pq no facturo
                            }

                        }
                    }
                }
            }
            return dtReglas_;
        }
    }
}
