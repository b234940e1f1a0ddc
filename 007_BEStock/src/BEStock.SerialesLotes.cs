/*
 * Saves serial numbers and lots for purchase and sale movements, and runs the lookups on serials,
 * lots, stock and packages that go with them. Each save method opens a transaction on Context.DB
 * and walks a DataTable. For each row it writes the SERIALES record and a link row, either to the
 * accounting movement table (Tabla equal to Tx.MOCNO, keyed by ASIENT and REGLON) or to the
 * non-accounting one (keyed by _NOC). Any exception rolls the whole batch back and is rethrown
 * wrapped. The lot helpers AgregarLote, ModificarLote and EliminarLote all act on the shared
 * Serial member, which GrabarLotesCompra sets before each call. Queries clear the parameter list
 * on the shared Context.DB before binding their own values.
 */
namespace BE_Stock
{
    using BE_Queries;
    using SylaVel;
    using Comunes;
    using Dapper;
    using System;
    using System.Collections.Generic;
    using System.Data;

    public partial class BEStock
    {
        #region Seriales

        /// <summary>
        /// Saves unit serials for a purchase movement. The ACC column of each row chooses the
        /// action: Tx.SIN inserts, Tx.MOD modifies and Tx.ELI deletes. Returns true only when the
        /// table had rows and every row was handled. An empty table still opens and closes a
        /// transaction, and returns false. A failure on any row throws after rollback, which also
        /// undoes the rows already processed.
        /// </summary>
        public bool GrabarSerialesCompra(DataTable dtSeriales, string Tabla)
        {
            bool blnOk = false;
            // Receives error text by ref from the Agregar, Modificar and Eliminar calls and
            // becomes the inner exception message when one of them fails.
            string strErr = Tx.Nules;

            try
            {
                Context.DB.InicioTransaccion();

                if (dtSeriales.Rows.Count > 0)
                {
                    foreach (DataRow dr in dtSeriales.Rows)
                    {
                        string accionSer = FuncionesComunes.NNString(dr[Tx.ACC]);
                        string Lote = FuncionesComunes.NNString(dr[Tx.LOTE]);
                        string numSer = FuncionesComunes.NNString(dr[Tx.SERIAL]); ;
                        // A serial stands for a single unit, so every link row written for it
                        // carries quantity 1.
                        decimal cantidad = 1;
                        var now = Context.FechaServer();

                        // Rows whose action is empty or not listed in Tx.ACCIONES are passed over
                        // without error.
                        if (!Tx.ACCIONES.Contains(accionSer) || string.IsNullOrEmpty(accionSer)) continue;

                        // For inserts NUMINT_ starts at 0. For modify and delete it comes from the
                        // row's NUMINT, which the update and delete calls below use to find the
                        // record. The stored serial is upper-cased, and ESLOTE_ false marks it as
                        // a unit serial, not a lot.
                        SERIALES serial = new SERIALES(Context)
                        {
                            NUMINT_ = FuncionesComunes.NNInt32(FuncionesComunes.IIf(accionSer == Tx.SIN, 0, dr[Tx.NUMINT])),
                            SERIAL_ = numSer.ToUpper(),
                            CODART_ = FuncionesComunes.NNString(dr[Tx._COD]),
                            PROVEE_ = FuncionesComunes.NNInt32(dr[Tx._PROV]),
                            GTACOM_ = FuncionesComunes.NNInt16(dr[Tx._GTAC]),
                            GTAVTA_ = FuncionesComunes.NNInt16(dr[Tx._GTAV]),
                            LOTE_ = Lote,
                            FECVEN_ = FuncionesComunes.NNDate(dr[Tx.FECVEN]),
                            ESLOTE_ = false,
                            GTIN_ = FuncionesComunes.NNString(dr[Tx.GTIN]),
                            SERART_ = FuncionesComunes.NNString(dr[Tx.SERART])
                        };

                        switch (accionSer)
                        {
                            case Tx.SIN:
                                // An insert row whose serial text equals Tx.Nules writes nothing.
                                if (numSer != Tx.Nules)
                                {
                                    // With 0 as the internal number, SerialExiste reports any
                                    // existing record with this text, so a duplicate serial aborts
                                    // the whole batch.
                                    if (SerialExiste(0, numSer)) throw new Exception("El Serial " + serial.SERIAL_, new Exception(strErr));
                                    // The link row below takes NROSER_ from serial.NUMINT_ after
                                    // this insert, so it depends on the value Agregar leaves in
                                    // that field.
                                    if (!serial.Agregar(false, ref strErr)) throw new Exception("Error al insertar el serial " + serial.SERIAL_, new Exception(strErr));
                                    
                                    if (Tabla == Tx.MOCNO)
                                    {
                                        MOVSERIALESCONTABLES movSerialContables = new MOVSERIALESCONTABLES(Context) { ASIENT_ = FuncionesComunes.NNInt32(dr[Tx.ASIENT]), REGLON_ = FuncionesComunes.NNInt16(dr[Tx.REGLON]), NROSER_ = serial.NUMINT_, CANTID_ = cantidad };
                                        if (!movSerialContables.Agregar(false, ref strErr)) throw new Exception("Error al insertar el serial del movimiento contable " + serial.SERIAL_ + "-" + movSerialContables.ASIENT_.ToString() + "-" + movSerialContables.REGLON_.ToString(), new Exception(strErr));
                                    }
                                    else
                                    {
                                        MOVSERIALESNOCON movSerialNoContables = new MOVSERIALESNOCON(Context) { NOCONT_ = FuncionesComunes.NNInt32(dr[Tx._NOC]), NROSER_ = serial.NUMINT_, CANTID_ = cantidad };
                                        if (!movSerialNoContables.Agregar(false, ref strErr)) throw new Exception("Error al insertar el serial del movimiento no contable " + serial.SERIAL_ + "-" + movSerialNoContables.NOCONT_.ToString(), new Exception(strErr));
                                    }
                                }
                                break;
                            case Tx.MOD:
                                // Passing the row's own NUMINT means a match on this same record
                                // is not a conflict. Only another record holding the same text
                                // stops the update.
                                if (SerialExiste(FuncionesComunes.NNInt32(dr[Tx.NUMINT]), numSer)) throw new Exception("El Serial " + serial.SERIAL_, new Exception(strErr));
                                if (!serial.Modificar(Tx.Nules, ref strErr)) throw new Exception("Error al modificar el serial " + serial.SERIAL_, new Exception(strErr));
                                break;
                            // Link rows are removed before the SERIALES row they reference.
                            case Tx.ELI:
                                if (Tabla == Tx.MOCNO)
                                {
                                    // NROSER_ is the row's existing internal number, because the
                                    // action here is not Tx.SIN.
                                    MOVSERIALESCONTABLES movSerialContables = new MOVSERIALESCONTABLES(Context) { ASIENT_ = FuncionesComunes.NNInt32(dr[Tx.ASIENT]), REGLON_ = FuncionesComunes.NNInt16(dr[Tx.REGLON]), NROSER_ = serial.NUMINT_ };
                                    if (!movSerialContables.Eliminar(Tx.Nules, false, ref strErr)) throw new Exception("Error al eliminar el serial del " + Tabla + "||" + serial.SERIAL_, new Exception(strErr));
                                }
                                else
                                {
                                    MOVSERIALESNOCON movSerialNoCon = new MOVSERIALESNOCON(Context) { NOCONT_ = FuncionesComunes.NNInt32(dr[Tx._NOC]), NROSER_ = serial.NUMINT_ };
                                    if (!movSerialNoCon.Eliminar(Tx.Nules, false, ref strErr)) throw new Exception("Error al eliminar el serial del " + Tabla + "||" + serial.SERIAL_, new Exception(strErr));
                                }

                                if (!serial.Eliminar(Tx.Nules, false, ref strErr)) throw new Exception("Error al eliminar el serial. " + serial.SERIAL_, new Exception(strErr));

                                break;
                        }
                    }
                    blnOk = true;
                }
                Context.DB.FinTransaccion();
            }
            catch (Exception ex)
            {
                // On failure the caller always gets an exception, never a false return.
                Context.DB.RollbackTransaccion();
                throw new Exception("Error al grabar los seriales que intenta guardar", ex);
            }
            return blnOk;
        }
        /// <summary>
        /// Looks up the serial text and checks only the first returned row. With numint 0, any
        /// match returns true. Otherwise it returns true only when the stored NUMINT differs.
        /// Example: "ABC" is stored with NUMINT 15. Then SerialExiste(15, "ABC") is false,
        /// SerialExiste(20, "ABC") is true and SerialExiste(0, "ABC") is true. No match returns
        /// false.
        /// </summary>
        public bool SerialExiste(int numint, string serial)
        {
            try
            {
                string sql = Q.INGArticulos.ConsSerial;

                Context.DB.ClearAllParameters();
                Context.DB.AddParameter<string>(Q.N.SERIAL, serial);
                DataTable dt = Context.Query(sql);

                if (dt.Rows.Count > 0)
                {
                    if (numint != 0)
                    {
                        int numintBBDD = FuncionesComunes.NNInt32(dt.Rows[0][Q.C.NUMINT]);
                        return numintBBDD != numint;
                    }
                    else
                    {
                        return true;
                    }
                }
                return false;
            }
            catch (Exception ex)
            {
                throw new Exception("Error al consultar si el serial existe.", ex);
            }
        }
        /// <summary>
        /// Saves lots for a purchase movement. The rows in deletedRows are removed first, then each
        /// row of dtLotes is inserted, modified or deleted according to ACC. Lots are stored in
        /// SERIALES with ESLOTE_ true. Their link rows carry the lot quantity instead of 1. Returns
        /// true only when dtLotes had rows and all of them were processed.
        /// </summary>
        public bool GrabarLotesCompra(DataTable dtLotes, string Tabla, List<DataRow> deletedRows)
        {
            bool blnOk = false;
            string strErr = Tx.Nules;

            try
            {
                Context.DB.InicioTransaccion();

                //Elimino antes del foreach, pq si elimino y agrego el mismo lote eliminaria lote agregado
                foreach (DataRow drSer in deletedRows)
                {
                    // EliminarLote works through the shared Serial member and sets its NUMINT_
                    // from the deleted row before removing it.
                    if (!EliminarLote(drSer, Tabla, strErr)) return false;
                }

                if (dtLotes.Rows.Count > 0)
                {
                    foreach (DataRow drSer in dtLotes.Rows)
                    {
                        string accionLote = FuncionesComunes.NNString(drSer[Tx.ACC]);
                        string Lote = FuncionesComunes.NNString(drSer[Tx.LOTE]);
                        string numSer = FuncionesComunes.NNString(drSer[Tx.SERIAL]);
                        // The lot quantity goes into CANTID_ of the link row.
                        decimal CanLote = FuncionesComunes.NNDecimal(drSer[Tx.CANTIDAD]);
                        DateTime fecVen = FuncionesComunes.NNDate(drSer[Tx.FECVEN]);
                        // The stored SERIAL_ for a lot joins the lot, the expiry date and the
                        // quantity with "||". Example: lot L1 with quantity 5 gives L1||, then the
                        // expiry date in the current culture's short date format, then ||5||.
                        string serial = Lote + "||" + fecVen.ToShortDateString() + "||" + CanLote + "||";
                        
                        if (!Tx.ACCIONES.Contains(accionLote) || string.IsNullOrEmpty(accionLote)) continue;

                        // Assigns the shared Serial member on every row. AgregarLote,
                        // ModificarLote and EliminarLote read it, so it must be set before they
                        // are called.
                        Serial = new SERIALES(Context)
                        {
                            NUMINT_ = FuncionesComunes.NNInt32(FuncionesComunes.IIf(accionLote == Tx.SIN, 0, drSer[Tx.NUMINT])),
                            SERIAL_ = serial,
                            CODART_ = FuncionesComunes.NNString(drSer[Tx._COD]),
                            PROVEE_ = FuncionesComunes.NNInt32(drSer[Tx._PROV]),
                            GTACOM_ = FuncionesComunes.NNInt16(drSer[Tx._GTAC]),
                            GTAVTA_ = FuncionesComunes.NNInt16(drSer[Tx._GTAV]),
                            LOTE_ = Lote,
                            FECVEN_ = FuncionesComunes.NNDate(drSer[Tx.FECVEN]),
                            ESLOTE_ = true
                        };

                        switch (accionLote)
                        {
                            case Tx.SIN:
                                if (!AgregarLote(drSer, Tabla, CanLote, strErr)) return false;                                
                                break;
                            case Tx.MOD:
                                if (!ModificarLote(drSer, Tabla, CanLote, strErr)) return false;
                                break;
                            case Tx.ELI:
                                if (!EliminarLote(drSer, Tabla, strErr)) return false;
                                break;
                        }
                    }
                    blnOk = true;
                }
                Context.DB.FinTransaccion();
            }
            catch (Exception ex)
            {
                Context.DB.RollbackTransaccion();
                throw new Exception("Error al grabar los lotes que intenta guardar", ex);
            }
            return blnOk;
        }
        /// <summary>
        /// Inserts the lot held in Serial, then a link row with NROSER_ taken from Serial.NUMINT_
        /// after the insert and CANTID_ set to CanLote. strErr is a value parameter, so error text
        /// set here ends up only in the thrown inner exception. Returns true or throws.
        /// </summary>
        internal bool AgregarLote(DataRow drSer, string Tabla, decimal CanLote, string strErr = Tx.Nules)
        {
            if (!Serial.Agregar(false, ref strErr)) throw new Exception("Error al insertar el lote " + Serial.SERIAL_, new Exception(strErr));

            if (Tabla == Tx.MOCNO)
            {
                MOVSERIALESCONTABLES movSerialContables = new MOVSERIALESCONTABLES(Context) { ASIENT_ = FuncionesComunes.NNInt32(drSer[Tx.ASIENT]), REGLON_ = FuncionesComunes.NNInt16(drSer[Tx.REGLON]), NROSER_ = Serial.NUMINT_, CANTID_ = CanLote };
                if (!movSerialContables.Agregar(false, ref strErr)) throw new Exception("Error al insertar el serial del movimiento contable " + Serial.SERIAL_ + "-" + movSerialContables.ASIENT_.ToString() + "-" + movSerialContables.REGLON_.ToString(), new Exception(strErr));
            }
            else
            {
                MOVSERIALESNOCON movSerialNoCon = new MOVSERIALESNOCON(Context) { NOCONT_ = FuncionesComunes.NNInt32(drSer[Tx._NOC]), NROSER_ = Serial.NUMINT_, CANTID_ = CanLote };
                if (!movSerialNoCon.Agregar(false, ref strErr)) throw new Exception("Error al insertar el serial del movimiento no contable " + Serial.SERIAL_ + "-" + movSerialNoCon.NOCONT_.ToString(), new Exception(strErr));
            }
            return true;
        }
        /// <summary>
        /// Updates the lot held in Serial, then the link row's quantity. The link row is found by
        /// ASIENT and REGLON for Tx.MOCNO, otherwise by NOCONT, with NROSER_ as Serial.NUMINT_ in
        /// both cases. Returns true or throws.
        /// </summary>
        internal bool ModificarLote(DataRow drSer, string Tabla, decimal CanLote, string strErr = Tx.Nules)
        {
            if (!Serial.Modificar(Tx.Nules, ref strErr)) throw new Exception("Error al modificar el serial " + Serial.SERIAL_, new Exception(strErr));

            if (Tabla == Tx.MOCNO)
            {
                MOVSERIALESCONTABLES movSerialContables = new MOVSERIALESCONTABLES(Context) { ASIENT_ = FuncionesComunes.NNInt32(drSer[Tx.ASIENT]), REGLON_ = FuncionesComunes.NNInt16(drSer[Tx.REGLON]), NROSER_ = Serial.NUMINT_, CANTID_ = CanLote };
                if (!movSerialContables.Modificar(Tx.Nules, ref strErr)) throw new Exception("Error al modificar el lote en el movimiento contable " + Serial.SERIAL_ + "-" + movSerialContables.ASIENT_.ToString() + "-" + movSerialContables.REGLON_.ToString(), new Exception(strErr));
            }
            else
            {
                MOVSERIALESNOCON movSerialNoCon = new MOVSERIALESNOCON(Context) { NOCONT_ = FuncionesComunes.NNInt32(drSer[Tx._NOC]), NROSER_ = Serial.NUMINT_, CANTID_ = CanLote };
                if (!movSerialNoCon.Modificar(Tx.Nules, ref strErr)) throw new Exception("Error al modificar el lote no contable " + Serial.SERIAL_ + "-" + movSerialNoCon.NOCONT_.ToString(), new Exception(strErr));
            }
            return true;
        }
        /// <summary>
        /// Takes the internal number from the row rather than from Serial, so it works for rows
        /// coming from deletedRows. It deletes the link row first, then copies the number into
        /// Serial.NUMINT_ and deletes the SERIALES record. Error messages use Serial.SERIAL_.
        /// </summary>
        internal bool EliminarLote(DataRow drSer, string Tabla, string strErr = Tx.Nules)
        {
            if (Tabla == Tx.MOCNO)
            {
                MOVSERIALESCONTABLES movSerialContables = new MOVSERIALESCONTABLES(Context) { ASIENT_ = FuncionesComunes.NNInt32(drSer[Tx.ASIENT]), REGLON_ = FuncionesComunes.NNInt16(drSer[Tx.REGLON]), NROSER_ = FuncionesComunes.NNInt32(drSer[Tx.NUMINT]) };
                if (!movSerialContables.Eliminar(Tx.Nules, false, ref strErr))
                    throw new Exception("Error al eliminar el serial del " + Tabla + "||" + Serial.SERIAL_, new Exception(strErr));
            }
            else
            {
                MOVSERIALESNOCON movSerialNoCon = new MOVSERIALESNOCON(Context) { NOCONT_ = FuncionesComunes.NNInt32(drSer[Tx._NOC]), NROSER_ = FuncionesComunes.NNInt32(drSer[Tx.NUMINT]) };
                if (!movSerialNoCon.Eliminar(Tx.Nules, false, ref strErr))
                    throw new Exception("Error al eliminar el serial del " + Tabla + "||" + Serial.SERIAL_, new Exception(strErr));
            }

            Serial.NUMINT_ = FuncionesComunes.NNInt32(drSer[Tx.NUMINT]);
            if (!Serial.Eliminar(Tx.Nules, false, ref strErr))
                throw new Exception("Error al eliminar el lote. " + Serial.SERIAL_, new Exception(strErr));

            return true;
        }

        /// <summary>
        /// Replaces the serial links of a sale line. It deletes every non-accounting link row for
        /// the _NOC of the first row, then adds one link per qualifying row. The table is therefore
        /// taken as the complete set for that single line. When NoCont is not 0, it then sets that
        /// movement's ESTADO_ to NumEst. Everything runs in one transaction, and the method returns
        /// true or throws.
        /// </summary>
        public bool GrabarSerialesVenta(DataTable dtSeriales, int NoCont = 0, int NumEst = 0, bool EsLote = false)
        {
            MOVNOCONTABLES MovNoCont = new MOVNOCONTABLES(Context);
            // One instance is reused for every added link; its fields are overwritten on each row
            // before Agregar.
            MOVSERIALESNOCON MovSerNoC = new MOVSERIALESNOCON(Context);
            string strErr = Tx.Nules;

            try
            {
                Context.DB.InicioTransaccion();

                //Si hay al menos un serial, borro los mov Seriales
                if (dtSeriales.Rows.Count > 0)
                {
                    // The delete condition is Tx.COL_NOC followed by the line number. For _NOC 42
                    // it ends in "42".
                    if (!MovSerNoC.Eliminar(Tx.COL_NOC + FuncionesComunes.NNInt32(dtSeriales.Rows[0][Tx._NOC]).ToString(), false, ref strErr)) throw new Exception("Error al actualizar el serial de la línea.", new Exception(strErr));

                    foreach (DataRow dr in dtSeriales.Rows)
                    {
                        // && binds tighter than ||, so with EsLote every row is added. Otherwise a
                        // row needs both SERIAL and NUMINT non-empty.
                        if (EsLote || !string.IsNullOrEmpty(FuncionesComunes.NNString(dr[Tx.SERIAL])) && !string.IsNullOrEmpty(FuncionesComunes.NNString(dr[Tx.NUMINT])))
                        {
                            MovSerNoC.NOCONT_ = FuncionesComunes.NNInt32(dr[Tx._NOC]);
                            MovSerNoC.NROSER_ = FuncionesComunes.NNInt32(dr[Tx.NUMINT]);

                            // Lots carry the row's CANTIDAD; unit serials carry 1.
                            if (EsLote) MovSerNoC.CANTID_ = FuncionesComunes.NNDecimal(dr[Tx.CANTIDAD]);
                            else MovSerNoC.CANTID_ = 1;

                            if (!MovSerNoC.Agregar(false, ref strErr)) throw new Exception("Error al agregar el serial " + FuncionesComunes.NNString(dr[Tx.SERIAL]) + "-" + FuncionesComunes.NNString(MovSerNoC.NOCONT_), new Exception(strErr));
                        }
                    }
                }

                // With NoCont 0 the movement status is left unchanged.
                if (NoCont != 0)
                {
                    MovNoCont.NUMINT_ = NoCont;
                    // Validar must succeed before the status is changed; otherwise the batch rolls
                    // back.
                    if (!MovNoCont.Validar()) throw new Exception("Error al actualizar el estado.");

                    MovNoCont.ESTADO_ = FuncionesComunes.NNInt16(NumEst);
                    if (!MovNoCont.Modificar(Tx.Nules, ref strErr)) throw new Exception("Error al actualizar el registro.", new Exception(strErr));
                }

                Context.DB.FinTransaccion();
                return true;
            }
            catch (Exception ex)
            {
                Context.DB.RollbackTransaccion();
                throw new Exception("Error al grabar los seriales que intenta guardar", ex);
            }
        }
        /// <summary>
        /// Uses the asiento query only when Tipo is Consulta.SERIAL and Tabla is Tx.MOCNO; any
        /// other combination uses the non-accounting query. The WHERE fragment is chosen by the
        /// local filtrar, which is false, and the only bound parameter is NumAsi.
        /// </summary>
        public DataTable ConsultarArticulosSeriales(short Tipo, string Tabla, Dictionary<string, object> Filtros, int NumAsi = 0)
        {
            DataTable dt = new DataTable();
            bool filtrar = false;
            try
            {
                string sql;

                if (Tipo == Consulta.SERIAL && Tabla == Tx.MOCNO)
                    sql = Q.INGArticulos.ConsMovSerialesAsiento + FuncionesComunes.NNString(FuncionesComunes.IIf(!filtrar, Tx.Nules, Q.INGArticulos.ConsMovSerialesAsiento_WH));
                else
                    sql = Q.INGArticulos.ConsMovSerialesNoco + FuncionesComunes.NNString(FuncionesComunes.IIf(!filtrar, Tx.Nules, Q.INGArticulos.ConsMovSerialesNoco_WHERE));

                Context.DB.ClearAllParameters();
                Context.DB.AddParameter<int>(Q.N.ASIENT, NumAsi);
                dt = Context.Query(sql);
            }
            catch (Exception ex)
            {
                throw new Exception("Error al consultar los seriales en base los filtros seleccionados", ex);
            }
            return dt;
        }
        /// <summary>
        /// Picks the query by Tabla and binds the serial and the entry number. The returned string
        /// becomes the article's CODIGO_, and Validar must then succeed or an exception is thrown.
        /// </summary>
        public ARTICULOS ConsultarArticuloPorSerial(string NroSer, int NumAsi, string Tabla)
        {
            ARTICULOS Articulos = new ARTICULOS(Context);
            string sql = Tx.Nules;
            string strErr = Tx.Nules;

            try
            {
                if (Tabla == Tx.MOCNO) sql = Q.INGArticulos.ConsSerialMOCNO;
                else if (Tabla == Tx.MONOC) sql = Q.INGArticulos.ConsSerialMONOC;

                Context.DB.ClearAllParameters();
                Context.DB.AddParameter<string>(Q.N.NROSER, NroSer);
                Context.DB.AddParameter<int>(Q.N.ASIENT, NumAsi);

                Articulos.CODIGO_ = Context.DB.GetString(sql, false, ref strErr);
                if (!Articulos.Validar()) throw new Exception("Error en la base de datos al buscar los seriales", new Exception(strErr));
            }
            catch (Exception ex)
            {
                throw new Exception("Error al consultar articulos por serial", ex);
            }
            return Articulos;
        }
        /// <summary>
        /// Returns the single string that ConsArtPorSer yields for the serial text.
        /// </summary>
        public string ConsultarArtPorSerial(string serial)
        {
            try
            {
                string sql = Q.INGArticulos.ConsArtPorSer;

                Context.DB.ClearAllParameters();
                Context.DB.AddParameter<string>(Q.N.SER, serial);

                return Context.DB.GetString(sql);
            }
            catch (Exception ex)
            {
                throw new Exception("Error al consultar el articulo por serial.", ex);
            }
        }
        /// <summary>
        /// Returns every row ConsArtPorSerial finds for the serial text.
        /// </summary>
        public DataTable ConsultarArticulosPorSerial(string Serial)
        {
            DataTable dt = new DataTable();
            try
            {
                string sql = Q.INGArticulos.ConsArtPorSerial;

                Context.DB.ClearAllParameters();
                Context.DB.AddParameter<string>(Q.N.SER, Serial);

                dt = Context.Query(sql);
            }
            catch (Exception ex)
            {
                throw new Exception("Error al consultar el articulo por serial.", ex);
            }
            return dt;
        }
        /// <summary>
        /// The entry and line parameters are bound before the query is chosen, because all three
        /// queries use the same ones. Consulta.SERIAL picks the accounting or non-accounting query
        /// by Tabla; any other Tipo uses the lot query whatever Tabla is.
        /// </summary>
        public DataTable ConsultarSerialesArticulo(short Tipo, string Tabla, int NumAsi, int Reglon)
        {
            DataTable dt = new DataTable();
            try
            {
                Context.DB.ClearAllParameters();
                Context.DB.AddParameter<int>(Q.N.ASIENT, NumAsi);
                Context.DB.AddParameter<int>(Q.N.REGLON, Reglon);

                string sql;
                if (Tipo == Consulta.SERIAL)
                {
                    if (Tabla == Tx.MOCNO) sql = Q.INGArticulos.ConsMovSerialesAsiento_WHERE;
                    else sql = Q.INGArticulos.ConsMovSerialesAsiento_NOCON;
                }
                else sql = Q.INGArticulos.ConsMovSerialesAsiento_LOTE;

                dt = Context.Query(sql);
            }
            catch (Exception ex)
            {
                throw new Exception("Error al consultar los seriales del movimiento", ex);
            }
            return dt;
        }
        /// <summary>
        /// Example of the supplier filter: with Provee 7, it appends " AND ", the PROVEE column
        /// name, " = ", the parameter prefix from GP() and the name again. With 0 nothing is
        /// appended, though the parameter is still bound. Q.FOR_READ always closes the statement.
        /// </summary>
        public DataTable ConsultarStockSerialArticulo(string CodArt, string Serial, int Provee = 0, int Deposi = 0)
        {
            DataTable dt;
            try
            {
                string sql = Q.INGArticulos.ConsStkSer + FuncionesComunes.NNString(FuncionesComunes.IIf(Provee != 0, " AND " + Q.N.PROVEE + " = " + Context.DB.GP() + Q.N.PROVEE, Tx.Nules)) + Q.FOR_READ;

                Context.DB.ClearAllParameters();
                Context.DB.AddParameter<string>(Q.N.CODART, CodArt);
                Context.DB.AddParameter<string>(Q.N.SER, Serial);
                Context.DB.AddParameter<int>(Q.N.PROVEE, Provee);
                Context.DB.AddParameter<int>(Q.N.DEPOSI, Deposi);
                dt = Context.Query(sql);
            }
            catch (Exception ex)
            {
                throw new Exception("Error ConsultarStock", ex);
            }
            return dt;
        }
        /// <summary>
        /// Builds the query with SqlKata. It selects lot rows of the article whose SERIAL equals
        /// Lote and whose FECVEN is not 0, compiles them with the class's compiler and passes the
        /// named bindings to Context.Query.
        /// </summary>
        public DataTable ConsultarLotesArticulo(string CodArt, string Lote)
        {
            DataTable dt;
            try
            {
                var query = new SqlKata.Query(Q.N.SERIALES).Select(Q.N.NUMINT, Q.N.FECVEN, Q.N.SERIAL)
                                     .Where(Q.N.CODART, CodArt)
                                     .Where(Q.N.ESLOTE, 1)
                                     .Where(Q.N.SERIAL, Lote)
                                     .Where(Q.N.FECVEN, "<>", 0);
                var q = compiler.Compile(query);
                dt = Context.Query(q.Sql, q.NamedBindings);
            }
            catch (Exception ex)
            {
                throw new Exception("Error ConsultarStock", ex);
            }
            return dt;
        }
        /// <summary>
        /// Returns the string that ReadState yields for the serial's internal number. Error text
        /// collected by GetString is added to the wrapped exception message.
        /// </summary>
        public string ObtenerNombreDepositoSerial(int nroSer)
        {
            string strErr = Tx.Nules;
            string value;
            try
            {
                string sql = Q.INGArticulos.ReadState;

                Context.DB.ClearAllParameters();
                Context.DB.AddParameter<int>(Q.N.NROSER, nroSer);

                value = Context.DB.GetString(sql, false, ref strErr);
            }
            catch (Exception ex)
            {
                throw new Exception("Error al consultar el nombre del depósito del serial seleccionado. " + strErr, ex);
            }
            return value;
        }
        /// <summary>
        /// Returns the balance rows ConsSaldoSerial yields for the article and serial number.
        /// </summary>
        public DataTable ConsultarSaldoSerialArticulo(string CodArt, int NroSer)
        {
            DataTable dt = new DataTable();
            try
            {
                string sql = Q.INGArticulos.ConsSaldoSerial;

                Context.DB.ClearAllParameters();
                Context.DB.AddParameter<string>(Q.N.CODART, CodArt);
                Context.DB.AddParameter<int>(Q.N.NROSER, NroSer);

                dt = Context.Query(sql);
            }
            catch (Exception ex)
            {
                throw new Exception("Error al consultar el saldo ", ex);
            }
            return dt;
        }
        /// <summary>
        /// Returns true when ConsGTAVTAVACIO counts zero rows for the entry and line number.
        /// </summary>
        public bool ControlarSerialesParaCambioEstado(int NumAsi, int NumDet)
        {
            try
            {
                string sqlExtraidos = Q.INGArticulos.ConsGTAVTAVACIO;

                Context.DB.ClearAllParameters();
                Context.DB.AddParameter<int>(Q.N.ASIENT, NumAsi);
                Context.DB.AddParameter<int>(Q.N.NROLIN, NumDet);

                return Context.GetNumber(sqlExtraidos) == 0;
            }
            catch (Exception ex)
            {
                throw new Exception("Error al verificar la cantidad de unidades del movimiento", ex);
            }
        }
        /// <summary>
        /// Normalizes serial text by trimming, upper-casing and replacing Tx.SLASH with Tx.N. Null
        /// or empty input returns Tx.Nules.
        /// </summary>
        public string PrepararSerial(string s)
        {
            string str = Tx.Nules;
            if (!string.IsNullOrEmpty(s))
            {
                str = FuncionesComunes.Ucase(FuncionesComunes.Trim(s));
                str = FuncionesComunes.Replace(str, Tx.SLASH, Tx.N);
            }
            return str;
        }
        /// <summary>
        /// Returns the serial ids linked to a non-accounting movement line. The catch throws a new
        /// exception naming the method, without the original as its inner exception.
        /// </summary>
        public DataTable ConsultarIDSerialesPorLineaNoCon(int idNoc)
        {
            DataTable dt = new DataTable();
            string sql = Q.INGArticulos.ConsIDsSerNOCO;

            try
            {
                Context.DB.ClearAllParameters();
                Context.DB.AddParameter<int>(Q.N.NOCONT, idNoc);

                dt = Context.Query(sql);
            }
            catch (Exception)
            {
                throw new Exception("Error al ConsultarIDSerialesPorLineaNoCon");
            }

            return dt;
        }
        /// <summary>
        /// The SERIAL parameter carries the serial's internal id here, not its text. Returns the
        /// number from ConsStkFisPorIds.
        /// </summary>
        public int ObtenerStockFisPorIDSerial(int NumSer)
        {
            string sql = Q.INGArticulos.ConsStkFisPorIds;
            int stockFisico;

            try
            {
                Context.DB.ClearAllParameters();
                Context.DB.AddParameter<int>(Q.N.SERIAL, NumSer);

                stockFisico = Context.DB.GetNumber(sql);
            }
            catch (Exception)
            {
                throw new Exception("Error al ObtenerStockFisPorIDSerial");
            }
            return stockFisico;
        }
        /// <summary>
        /// Same as the method above, but also binds the warehouse, so the physical stock figure is
        /// limited to NumDep.
        /// </summary>
        public int ObtenerStkFisPorIDSerial(int NumSer, int NumDep)
        {
            string sql = Q.INGArticulos.ConsStkFisPorIDSerial;
            int StkFisPorSer;

            try
            {
                Context.DB.ClearAllParameters();
                Context.DB.AddParameter<int>(Q.N.SERIAL, NumSer);
                Context.DB.AddParameter<int>(Q.N.DEPOSI, NumDep);

                StkFisPorSer = Context.DB.GetNumber(sql);
            }
            catch (Exception)
            {
                throw new Exception("Error al ObtenerStkFisPorIDSerial");
            }

            return StkFisPorSer;
        }
        /// <summary>
        /// Returns the number ConsStkDisPorSerial yields for the serial's internal id.
        /// </summary>
        public int ObtenerStkDisPorIDSerial(int NumSer)
        {
            string sql = Q.INGArticulos.ConsStkDisPorSerial;
            int StkDisPorSer;

            try
            {
                Context.DB.ClearAllParameters();
                Context.DB.AddParameter<int>(Q.N.SERIAL, NumSer);

                StkDisPorSer = Context.DB.GetNumber(sql);
            }
            catch (Exception)
            {
                throw new Exception("Error al ObtenerStkDisPorIDSerial");
            }

            return StkDisPorSer;
        }
        /// <summary>
        /// Binds the serial text and runs the query stored in Q.INGArticulos.self.
        /// </summary>
        public DataTable ObtenerIDSerialesPorSerial(string NumSer)
        {
            DataTable dt = new DataTable();

            try
            {
                Context.DB.ClearAllParameters();
                Context.DB.AddParameter<string>(Q.N.SERIAL, NumSer);

                dt = Context.Query(Q.INGArticulos.self);
            }
            catch (Exception ex)
            {
                throw new Exception("Error al ObtenerIDSerialesPorSerial", ex);
            }

            return dt;
        }
        /// <summary>
        /// Binds nroPed as NUMINT through Context and returns the packages query result. The
        /// parameter list is not cleared first.
        /// </summary>
        public DataTable GetBultos(int nroPed)
        {
            string sql = Q.REMITOS.ConsultarBultos;
            Context.AddParameter(Q.N.NUMINT, nroPed);
            return Context.Query(sql);
        }
        /// <summary>
        /// For each package in dtDetalle, it reads the package's NUMINT, fetches the serial ids
        /// tied to it and runs DestruirSerial once per id. No transaction is started here, and the
        /// loop does nothing for an empty table.
        /// </summary>
        public void LimpiarBultos(DataTable dtDetalle)
        {
            foreach (DataRow dr in dtDetalle.Rows)
            {
                int nroBulto = FuncionesComunes.NNInt32(dr[Q.C.NUMINT]);
                // The Dapper calls use the shared connection and pass the transaction held by
                // Context.DB.command. This makes them join any transaction already open on that
                // connection.
                var result = SqlMapper.Query<int>(this.Context.DB.connection, Q.REMITOS.GetSeriales, new
                {
                    NumIntBulto = nroBulto
                }, Context.DB.command.Transaction);
                foreach (int serie in result)
                    SqlMapper.Execute(Context.DB.connection, Q.REMITOS.DestruirSerial, new
                    {
                        NumIntSerie = serie
                    }, Context.DB.command.Transaction);
            }
        }
        #endregion
    }
}
