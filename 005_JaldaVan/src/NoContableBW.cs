/*
 * Moves non-accounting stock movements between environments as DataSets. GetMovNoContable loads
 * one movement and the records it refers to into a single DataSet: the user, cost centres, price
 * list, account and its lookups, article lines, serials, transport, works and article catalogue.
 * SaveMovNoContables replays such a DataSet into another environment. It finds each referenced
 * record there by a natural key such as login, CUIT, name, serial text, plate, DNI or description,
 * or adds it, and then inserts the movement and its children with fresh keys. Elimino deletes or
 * annuls a movement, and ModificoTran overwrites a movement that was already copied. Each writing
 * method runs in one transaction, rolls back and rethrows on any exception, and passes query
 * parameters by adding them to the shared DB object before the named query runs.
 */
using System;
using System.Data;

namespace JaldaVan
{
    public class NoContableBW
    {
        /// <summary>
        /// Environment used by GetMovNoContable and Elimino; SaveMovNoContables and ModificoTran do
        /// their writes through the ENr they receive.
        /// </summary>
        public SylaVel.Entorno EN;
        public NoContableBW(SylaVel.Entorno valEN) { EN = valEN; }

        /// <summary>
        /// Fills ds with one table per entity related to movement nInt. Lookups keyed by a single
        /// code (user, price list, account and its lookups, movement vendor) are added only when
        /// Validar finds the record, so those tables may be absent. Most query-based tables are
        /// always added, possibly empty. Throws with Source "Get" when the movement itself is not
        /// found.
        /// </summary>
        public void GetMovNoContable(int nInt, DataSet ds)
        {
            if (ds == null) { ds = new DataSet(); }
            else { ds.Clear(); }

            // The header must exist first: every later lookup reads its keys (RESPON_, LISPRE_,
            // CTACTE_, VENDED_, NUMINT_) from the fields Validar loaded.
            MOVNOCONTABLES ocMovNoContables = new MOVNOCONTABLES(EN);
            ocMovNoContables.NUMINT_ = nInt;
            if (ocMovNoContables.Validar()) { ds.Tables.Add(ocMovNoContables.dt); }
            else { throw new Exception("No se encuentra el movimiento." + nInt.ToString()) { Source = "Get" }; }

            USUARIOS regUsuarios = new USUARIOS(EN);
            regUsuarios.NUMERO_ = ocMovNoContables.RESPON_;
            if (regUsuarios.Validar()) { ds.Tables.Add(regUsuarios.dt); }

            CENTROS_COSTO ocCentro = new CENTROS_COSTO(EN);
            // The movement key is added as a named parameter on the shared EN.DB before Consultar
            // runs the named query; every Consultar call below follows this pattern.
            EN.DB.AddParameter("NUMINT_", ocMovNoContables.NUMINT_);
            ocCentro.Consultar(ocCentro.dt, "CENTROS_NOCON");
            ds.Tables.Add(ocCentro.dt);

            LISTAPRECIOS regListaPrecios = new LISTAPRECIOS(EN);
            regListaPrecios.NUMERO_ = ocMovNoContables.LISPRE_;
            if (regListaPrecios.Validar()) { ds.Tables.Add(regListaPrecios.dt); }

            DETMOVNOCONART ocDetMovNoContArt = new DETMOVNOCONART(EN);
            // Article lines are selected by NUMERO_, the line field that holds the parent
            // movement's NUMINT_, as SaveMovNoContables also sets it.
            EN.DB.AddParameter("NUMERO_", ocMovNoContables.NUMINT_);
            ocDetMovNoContArt.Consultar(ocDetMovNoContArt.dt, "SELECT_NUMINT_");
            ds.Tables.Add(ocDetMovNoContArt.dt);

            CUENTAS regCuentas = new CUENTAS(EN);
            // The account is found by the movement's CTACTE_; its ACTIVI_, CATEGO_, LOCALI_,
            // VENDED_ and ZONA_ then drive the five lookups that follow.
            regCuentas.NUMINT_ = ocMovNoContables.CTACTE_;

            if (regCuentas.Validar()) { ds.Tables.Add(regCuentas.dt); }

            ACTIVIDADES regActividad = new ACTIVIDADES(EN);
            regActividad.NUMERO_ = regCuentas.ACTIVI_;
            if (regActividad.Validar()) { ds.Tables.Add(regActividad.dt); }

            CATEGORIAS regCategorias = new CATEGORIAS(EN);
            regCategorias.NUMERO_ = regCuentas.CATEGO_;
            if (regCategorias.Validar()) { ds.Tables.Add(regCategorias.dt); }

            LOCALIDADES regLocalidades = new LOCALIDADES(EN);
            regLocalidades.NUMERO_ = regCuentas.LOCALI_;
            if (regLocalidades.Validar()) { ds.Tables.Add(regLocalidades.dt); }

            VENDEDORES regVendedores2 = new VENDEDORES(EN);
            regVendedores2.NUMERO_ = regCuentas.VENDED_;
            // The account's vendor is renamed VENDEDORES2 so it can sit beside the movement's own
            // vendor table added further down; SaveMovNoContables reads it under this name.
            if (regVendedores2.Validar()) { regVendedores2.dt.TableName = "VENDEDORES2"; ds.Tables.Add(regVendedores2.dt); }

            ZONAS regZonas = new ZONAS(EN);
            regZonas.NUMERO_ = regCuentas.ZONA_;
            if (regZonas.Validar()) { ds.Tables.Add(regZonas.dt); }

            // Serial movements and the serials themselves are both selected by the movement key;
            // SaveMovNoContables later pairs each serial movement with its serial through NROSER_.
            MOVSERIALESNOCON ocMovSN = new MOVSERIALESNOCON(EN);
            EN.DB.AddParameter("NUMERO_", ocMovNoContables.NUMINT_);
            ocMovSN.Consultar(ocMovSN.dt, "MOVSER_NUMINT_");
            ds.Tables.Add(ocMovSN.dt);

            SERIALES regSeriales = new SERIALES(EN);
            EN.DB.AddParameter("NUMERO_", ocMovNoContables.NUMINT_);
            regSeriales.Consultar(regSeriales.dt, "SELECT_NUMINT_");
            ds.Tables.Add(regSeriales.dt);

            VENDEDORES regVendedores = new VENDEDORES(EN);
            regVendedores.NUMERO_ = ocMovNoContables.VENDED_;
            if (regVendedores.Validar()) { ds.Tables.Add(regVendedores.dt); }

            DETCONXNOCONXART ocDetConxNoConxArt = new DETCONXNOCONXART(EN);
            EN.DB.AddParameter("MOVNOCON_", ocMovNoContables.NUMINT_);

            ocDetConxNoConxArt.Consultar(ocDetConxNoConxArt.dt, "GETFORMNOCON");
            ds.Tables.Add(ocDetConxNoConxArt.dt);

            MOVTRANSPORTE ocMovTransporte = new MOVTRANSPORTE(EN);
            EN.DB.AddParameter("NUMINT_", ocMovNoContables.NUMINT_);
            ocMovTransporte.Consultar(ocMovTransporte.dt, "SELECT_NUMMOV_");
            ds.Tables.Add(ocMovTransporte.dt);

            // Only the first transport row is loaded into properties. Its NUMVEH_ and NUMCHO_
            // decide whether vehicle and driver tables are added, so NUMVEH_ 0 yields no vehicle
            // table.
            if (ocMovTransporte.dt.Rows.Count > 0)
            {
                ocMovTransporte.SetProperty(ocMovTransporte.dt.Rows[0]); 

                TRANSPORTES ocTransportes = new TRANSPORTES(EN);
                EN.DB.AddParameter("NUMINT_", ocMovNoContables.NUMINT_);
                ocTransportes.Consultar(ocTransportes.dt, "TRANSPORTEXMOVIMIENTO");
                ds.Tables.Add(ocTransportes.dt);

                if (ocMovTransporte.NUMVEH_ > 0)
                {
                    VEHICULOS ocVehiculos = new VEHICULOS(EN);
                    EN.DB.AddParameter("NUMINT_", ocMovNoContables.NUMINT_);
                    ocVehiculos.Consultar(ocVehiculos.dt, "SELECT_NUMINT_");
                    ds.Tables.Add(ocVehiculos.dt);
                }

                if (ocMovTransporte.NUMCHO_ > 0)
                {
                    CHOFERES ocChoferes = new CHOFERES(EN);
                    EN.DB.AddParameter("NUMINT_", ocMovNoContables.NUMINT_);
                    ocChoferes.Consultar(ocChoferes.dt, "SELECT_NUMINT_");
                    ds.Tables.Add(ocChoferes.dt);
                }
            }

            MOVOBRAS ocMovObras = new MOVOBRAS(EN);
            // Parameters still held by EN.DB are discarded here, so the works query starts with
            // only NUMINT_.
            EN.DB.ClearAllParameters();
            EN.DB.AddParameter("NUMINT_", ocMovNoContables.NUMINT_);
            ocMovObras.Consultar(ocMovObras.dt, "SELECT_NUMMOV_");
            ds.Tables.Add(ocMovObras.dt);

            OBRAS ocObras = new OBRAS(EN);
            EN.DB.AddParameter("NUMINT_", ocMovNoContables.NUMINT_);
            ocObras.Consultar(ocObras.dt, "OBRASXMOVIMIENTO");
            ds.Tables.Add(ocObras.dt);

            // Articles and their sub-rubros, rubros, models, brands, locations, presentations and
            // units are each selected by the movement key, giving the catalogue rows its lines
            // use. SaveMovNoContables rebuilds missing articles from these tables.
            ARTICULOS ocArticulos = new ARTICULOS(EN);
            EN.DB.AddParameter("NUMINT_", ocMovNoContables.NUMINT_);
            ocArticulos.Consultar(ocArticulos.dt, "ARTXDETMOVNOCON");
            ds.Tables.Add(ocArticulos.dt);

            SUBRUBROS_ART regSubRub = new SUBRUBROS_ART(EN);
            EN.DB.AddParameter("NUMINT_", ocMovNoContables.NUMINT_);
            regSubRub.Consultar(regSubRub.dt, "SUBRUBROS_ART");
            ds.Tables.Add(regSubRub.dt);

            RUBROS_ART regRubros = new RUBROS_ART(EN);
            EN.DB.AddParameter("NUMINT_", ocMovNoContables.NUMINT_);
            regRubros.Consultar(regRubros.dt, "RUBROS_ART");
            ds.Tables.Add(regRubros.dt);

            MODELO regModelos = new MODELO(EN);
            EN.DB.AddParameter("NUMINT_", ocMovNoContables.NUMINT_);
            regModelos.Consultar(regModelos.dt, "MODELOS_ART");
            ds.Tables.Add(regModelos.dt);

            MARCA regMarcas = new MARCA(EN);
            EN.DB.AddParameter("NUMINT_", ocMovNoContables.NUMINT_);
            regMarcas.Consultar(regMarcas.dt, "MARCAS_ART");
            ds.Tables.Add(regMarcas.dt);

            UBICACIONES_ART regUbicaArt = new UBICACIONES_ART(EN);
            EN.DB.AddParameter("NUMINT_", ocMovNoContables.NUMINT_);
            regUbicaArt.Consultar(regUbicaArt.dt, "UBICACIONES_ART");
            ds.Tables.Add(regUbicaArt.dt);

            PRESENTACIONES regPresenArt = new PRESENTACIONES(EN);
            EN.DB.AddParameter("NUMINT_", ocMovNoContables.NUMINT_);
            regPresenArt.Consultar(regPresenArt.dt, "PRESENTACIONES_ART");
            ds.Tables.Add(regPresenArt.dt);

            UNIDADES regUnidades = new UNIDADES(EN);
            EN.DB.AddParameter("NUMINT_", ocMovNoContables.NUMINT_);
            regUnidades.Consultar(regUnidades.dt, "UNIDADES_ART");
            ds.Tables.Add(regUnidades.dt);
        }

        /// <summary>
        /// Copies a movement DataSet into ENr and returns the new movement's NUMINT_. Referenced
        /// records are resolved before the movement is inserted, and the movement before its lines,
        /// because each child row takes the freshly assigned key of its parent. Any failure rolls
        /// back every write made here and rethrows.
        /// </summary>
        public int SaveMovNoContables(DataSet ds, SylaVel.Entorno ENr)
        {
            try
            {
                // All writes below share this transaction, so a failure on the last work record
                // also undoes the movement and its lines.
                ENr.DB.InicioTransaccion();

                USUARIOS regUsuario = new USUARIOS(ENr);
                // The user is matched on the target by LOGIN_, not by the source number; when
                // ID_USUARIO_LOGIN returns 0, the user row from the DataSet is inserted.
                regUsuario.SetProperty(ds.Tables["USUARIOS"].Rows[0]);
                ENr.DB.ClearAllParameters();
                ENr.DB.AddParameter("LOGIN_", regUsuario.LOGIN_);
                regUsuario.NUMERO_ = (short)ENr.DB.GetNumber("ID_USUARIO_LOGIN");
                if (regUsuario.NUMERO_ == 0) { if (!regUsuario.Agregar()) throw new Exception("No se ha podido Agregar el usuario.\r" + regUsuario.NOMBRE_); }

                CENTROS_COSTO ocCentroCosto = new CENTROS_COSTO(ENr);
                // Each cost centre row is loaded and checked with Validar; a centre not found on
                // the target is added from that row.
                foreach (DataRow dr2 in ds.Tables["CENTROS_COSTO"].Rows) 
                {
                    ocCentroCosto.SetProperty(dr2);
                    if (!ocCentroCosto.Validar())
                    {
                        if (!ocCentroCosto.Agregar()) { throw new Exception("ERROR al Agregar Centro de Costo. " + dr2["NUMINT_"].ToString()); }
                    }
                }


                LISTAPRECIOS ocListaPrecios = new LISTAPRECIOS(ENr);
                // Only the first price list row is used; it is added when the target lacks it.
                ocListaPrecios.SetProperty(ds.Tables["LISTAPRECIOS"].Rows[0]);
                if (!ocListaPrecios.Validar())
                {
                    if (!ocListaPrecios.Agregar()) { throw new Exception("ERROR al Agregar lista de precios. " + ocListaPrecios.DESCRI_); }
                }

                CUENTAS ocCuentas = new CUENTAS(ENr);
                ocCuentas.SetProperty(ds.Tables["CUENTAS"].Rows[0]);
                // NROPRO_ keeps the account's source key before NUMINT_ is replaced by the
                // target's matching key, or by 0 when none is found.
                ocCuentas.NROPRO_ = ocCuentas.NUMINT_;
                ENr.DB.ClearAllParameters();
                ENr.DB.AddParameter("TIPO_", ocCuentas.TIPO_);

                // With IDENTI_ 1 and a non-empty CUIT_, the account is matched by type, VAT regime
                // and CUIT; otherwise it is matched by type, name, address and phone.
                if (ocCuentas.IDENTI_ == 1 && ocCuentas.CUIT_.Length > 0)
                {
                    ENr.DB.AddParameter("REGIVA_", ocCuentas.REGIVA_);
                    ENr.DB.AddParameter("CUIT_", ocCuentas.CUIT_);

                    DataTable ddr = ENr.Query("SELECT_NOMBRE");

                    ocCuentas.NUMINT_ = 0;
                    // The first row wins unless several rows share the CUIT. In that case a row
                    // whose NOMBRE_ equals the account name, ignoring case, replaces it, and the
                    // last such row wins. Example: rows (10, "ACME") and (12, "Acme SA") with the
                    // name "acme sa" give 12; with no name match the result stays 10.
                    if (ddr.Rows.Count > 0)
                    {
                        ocCuentas.NUMINT_ = Comunes.FuncionesComunes.NNInt32(ddr.Rows[0]["NUMINT_"]);

                        if (ddr.Rows.Count > 1)
                        {
                            foreach (DataRow dr3 in ddr.Rows)
                            {
                                if (Comunes.FuncionesComunes.NNString(dr3["NOMBRE_"]).ToUpper() == ocCuentas.NOMBRE_.ToUpper())
                                {
                                    ocCuentas.NUMINT_ = Comunes.FuncionesComunes.NNInt32(dr3["NUMINT_"]);
                                }
                            }
                        }
                    }
                }
                else
                {
                    ENr.DB.AddParameter("NOMBRE_", ocCuentas.NOMBRE_);
                    ENr.DB.AddParameter("DOMICI_", ocCuentas.DOMICI_);
                    ENr.DB.AddParameter("TELEFO_", ocCuentas.TELEFO_);
                    ocCuentas.NUMINT_ = ENr.DB.GetNumber("SELECT_CAPENOMTEL");
                }               

                // The activity is searched on the target by the code the account carries; when
                // missing, it is added from the first ACTIVIDADES row. Category, locality and zone
                // below follow the same pattern.
                ACTIVIDADES regActividads = new ACTIVIDADES(ENr);
                regActividads.NUMERO_ = ocCuentas.ACTIVI_;
                if (!regActividads.Validar())
                {
                    regActividads.SetProperty(ds.Tables["ACTIVIDADES"].Rows[0]);
                    if (!regActividads.Agregar()) { throw new Exception("No se ha podido Agregar la Actividad: " + regActividads.NOMBRE_); }
                }

                CATEGORIAS regCategorias = new CATEGORIAS(ENr);
                regCategorias.NUMERO_ = ocCuentas.CATEGO_;
                if (!regCategorias.Validar())
                {
                    regCategorias.SetProperty(ds.Tables["CATEGORIAS"].Rows[0]);
                    if (!regCategorias.Agregar()) { throw new Exception("No se ha podido agregar la Categoría: " + regCategorias.NOMBRE_); }
                }

                LOCALIDADES regLocalidades = new LOCALIDADES(ENr);
                regLocalidades.NUMERO_ = ocCuentas.LOCALI_;
                if (!regLocalidades.Validar())
                {
                    regLocalidades.SetProperty(ds.Tables["LOCALIDADES"].Rows[0]);
                    if (!regLocalidades.Agregar()) { throw new Exception("No se ha podido agregar la Localidad: " + regLocalidades.NOMBRE_); }
                }

                VENDEDORES regVendedores = new VENDEDORES(ENr);
                regVendedores.NUMERO_ = ocCuentas.VENDED_;
                // A missing vendor is added only when the DataSet has a VENDEDORES2 table, which
                // GetMovNoContable adds only when the account's vendor exists on the source.
                if (!regVendedores.Validar() && ds.Tables.Contains("VENDEDORES2"))
                {
                    regVendedores.SetProperty(ds.Tables["VENDEDORES2"].Rows[0]);
                    if (!regVendedores.Agregar()) { throw new Exception("No se han podido agregar el Vendedor: " + regVendedores.NOMBRE_); }
                }

                ZONAS regZonas = new ZONAS(ENr);
                regZonas.NUMERO_ = ocCuentas.ZONA_;
                if (!regZonas.Validar())
                {
                    regZonas.SetProperty(ds.Tables["ZONAS"].Rows[0]);
                    if (!regZonas.Agregar()) { throw new Exception("No se ha podido agregar la Zona: " + regZonas.NOMBRE_); }
                }

                //Si no existe lo agrega
                if (ocCuentas.NUMINT_ == 0)
                {
                    ENr.DB.AddParameter("TIPO_", ocCuentas.TIPO_);
                    // NUMERO_ is the next account number for the type: when SELECT_NROB returns
                    // 57, the new account gets 58.
                    ocCuentas.NUMERO_ = ENr.DB.GetNumber("SELECT_NROB") + 1;
                    if (!ocCuentas.Agregar()) { throw new Exception("No se ha podido Agregar la Cuenta: " + ocCuentas.NOMBRE_); }
                }

                MOVNOCONTABLES ocMovNoCont = new MOVNOCONTABLES(ENr);
                // The header keeps its source key in NUMORI_. NUMINT_ is set to 0 before Agregar,
                // and the account and responsible user are replaced by the target keys found
                // above.
                ocMovNoCont.SetProperty(ds.Tables["NOCONTABLES"].Rows[0]);
                ocMovNoCont.NUMORI_ = ocMovNoCont.NUMINT_;
                ocMovNoCont.NUMINT_ = 0;
                ocMovNoCont.CTACTE_ = ocCuentas.NUMINT_;
                ocMovNoCont.RESPON_ = regUsuario.NUMERO_;

                // The NUMINT_ read after this Agregar serves as the parent key of every child row
                // and as the return value.
                if (!ocMovNoCont.Agregar()) { throw new Exception("ERROR al crear el registro del Movimiento No Contable. " + ocMovNoCont.COMPRO_ + " " + ocMovNoCont.NROCOM_); }

                COMPROBANTES regComprobante = new COMPROBANTES(EN) { CODIGO_ = ocMovNoCont.COMPRO_ };
                regComprobante.Validar();

                //Vuelos de Artículo.
                DETMOVNOCONART ocDetMovNocontArt = new DETMOVNOCONART(ENr);

                //Seriales.
                MOVSERIALESNOCON ocMovSerial = new MOVSERIALESNOCON(ENr);
                SERIALES ocSeriales = new SERIALES(ENr);
                DETCONXNOCONXART ocDetConxNoConxArt = new DETCONXNOCONXART(ENr);

                //Artículo en los cuadros
                ARTICULOS regArticulos;
                SUBRUBROS_ART regSubRub;
                RUBROS_ART regRubros;
                MODELO regModelos;
                MARCA regMarcas;
                UBICACIONES_ART regUbicaArt;
                PRESENTACIONES regPresenArt;
                UNIDADES regUnidArt;

                // Each article line is copied under a new key. Its source key, kept in TRANID_, is
                // what links the line's serial and relation rows in VOLART and RELACCION.
                foreach (DataRow dr in ds.Tables["VOLARTICULO"].Rows)
                {
                    ocDetMovNocontArt.SetProperty(dr);

                    // When an ARTICULO table is present, the article with the line's CODART_ is
                    // picked from it. Single quotes are doubled for the RowFilter expression, so a
                    // code O'B becomes 'O''B'. DefaultView[0] requires a matching row.
                    if (ds.Tables.Contains("ARTICULO"))
                    {
                        regArticulos = new ARTICULOS(ENr);
                        ds.Tables["ARTICULO"].DefaultView.RowFilter = "CODIGO_= '" + (ocDetMovNocontArt.CODART_ ?? "").Replace("'", "''") + "'";
                        regArticulos.SetProperty(ds.Tables["ARTICULO"].DefaultView[0].Row);

                        // An article missing on the target is rebuilt with its whole
                        // classification. Each lookup row is picked by the key the article or its
                        // parent carries. The rows are then added parent first: rubro before
                        // sub-rubro, brand before model, and every lookup before the article
                        // itself.
                        if (!regArticulos.Validar())
                        {
                            regSubRub = new SUBRUBROS_ART(ENr);
                            regRubros = new RUBROS_ART(ENr);
                            regModelos = new MODELO(ENr);
                            regMarcas = new MARCA(ENr);
                            regUbicaArt = new UBICACIONES_ART(ENr);
                            regPresenArt = new PRESENTACIONES(ENr);
                            regUnidArt = new UNIDADES(ENr);

                            ds.Tables["SUBRUB"].DefaultView.RowFilter = "NUMINT_ = " + regArticulos.SUBRUB_;
                            regSubRub.SetProperty(ds.Tables["SUBRUB"].DefaultView[0].Row);
                            ds.Tables["RUBROS"].DefaultView.RowFilter = "NUMINT_ = " + regSubRub.RUBRO_;
                            regRubros.SetProperty(ds.Tables["RUBROS"].DefaultView[0].Row);
                                     
                            ds.Tables["MODELOS"].DefaultView.RowFilter = "NUMINT_ = " + regArticulos.MODELO_;
                            regModelos.SetProperty(ds.Tables["MODELOS"].DefaultView[0].Row);
                            ds.Tables["MARCAS"].DefaultView.RowFilter = "NUMINT_ = " + regModelos.MARCA_;
                            regMarcas.SetProperty(ds.Tables["MARCAS"].DefaultView[0].Row);
                                     
                            ds.Tables["UBICACIONES"].DefaultView.RowFilter = "NUMINT_ = " + regArticulos.UBICAC_;
                            regUbicaArt.SetProperty(ds.Tables["UBICACIONES"].DefaultView[0].Row);
             
                            ds.Tables["PRESENTACIONES"].DefaultView.RowFilter = "NUMINT_ = " + regArticulos.PRESEN_;
                            regPresenArt.SetProperty(ds.Tables["PRESENTACIONES"].DefaultView[0].Row);
                            ds.Tables["UNIDADES"].DefaultView.RowFilter = "NUMINT_ = " + regArticulos.UNIDAD_;
                            regUnidArt.SetProperty(ds.Tables["UNIDADES"].DefaultView[0].Row);



                            if (!regRubros.Validar())
                            {
                                if (!regRubros.Agregar()) { throw new Exception("ERROR al crear el Rubro Art. " + regRubros.NOMBRE_); }
                            }

                            if (!regSubRub.Validar())
                            {
                                if (!regSubRub.Agregar()) { throw new Exception("ERROR al crear el Subrubro Art. " + regSubRub.NOMBRE_); }
                            }

                            if (!regMarcas.Validar())
                            {
                                if (!regMarcas.Agregar()) { throw new Exception("ERROR al crear la Marca Art. " + regMarcas.NOMBRE_); }
                            }

                            if (!regModelos.Validar())
                            {
                                if (!regModelos.Agregar()) { throw new Exception("ERROR al crear el Modelo Art. " + regModelos.NOMBRE_); }
                            }

                            if (!regUbicaArt.Validar())
                            {
                                if (!regUbicaArt.Agregar()) { throw new Exception("ERROR al crear la ubicación del Art. " + regUbicaArt.NOMBRE_); }
                            }

                            if (!regPresenArt.Validar())
                            {
                                if (!regPresenArt.Agregar()) { throw new Exception("ERROR al crear la presentación del Art. " + regPresenArt.NOMBRE_); }
                            }

                            if (!regUnidArt.Validar())
                            {
                                if (!regUnidArt.Agregar()) { throw new Exception("ERROR al crear la unidad del Art. " + regUnidArt.NOMBRE_); }
                            }


                            if (!regArticulos.Agregar()) { throw new Exception("ERROR al crear el Artículo Art. " + regArticulos.CODIGO_ + " " + regArticulos.DESCRI_); }
                        }
                    }

                    // Both filters use the line's source NUMINT_, so they must be set before
                    // NUMINT_ is replaced by the generator value below.
                    ds.Tables["VOLART"].DefaultView.RowFilter = "TRANID_ = " + ocDetMovNocontArt.NUMINT_;
                    ds.Tables["RELACCION"].DefaultView.RowFilter = "ARTIPED_ = " + ocDetMovNocontArt.NUMINT_;
                    ocDetMovNocontArt.TRANID_ = ocDetMovNocontArt.NUMINT_;
                    // Gen_ID advances the GEN_DETMOVNOCONART generator by 1 to give the new line's
                    // key.
                    ocDetMovNocontArt.NUMINT_ = ENr.DB.Gen_ID("GEN_DETMOVNOCONART", 1);
                    ocDetMovNocontArt.NUMERO_ = ocMovNoCont.NUMINT_;

                    // CTRCOM_ points to another line. SELECT_CTRCOM_, given a source line key and
                    // the movement's DEPORI_, returns the target line copied from it, or 0. On 0
                    // the line points to itself. Example: source CTRCOM_ 500 already copied as 900
                    // gives 900; an uncopied 500 gives the new line's own key.
                    ENr.DB.ClearAllParameters();
                    ENr.DB.AddParameter("NUMINT_", ocDetMovNocontArt.CTRCOM_);
                    ENr.DB.AddParameter("DEPORI_", ocMovNoCont.DEPORI_);

                    ocDetMovNocontArt.CTRCOM_ = ENr.DB.GetNumber("SELECT_CTRCOM_");
                    if (ocDetMovNocontArt.CTRCOM_ == 0) { ocDetMovNocontArt.CTRCOM_ = ocDetMovNocontArt.NUMINT_; }

                    if (!ocDetMovNocontArt.Agregar()) { throw new Exception("ERROR al crear el Movimiento de Artículo. " + ocDetMovNocontArt.CODART_ + " " + ocDetMovNocontArt.DESCRI_); }

                    // Each serial movement of this line finds its serial row in SERIALES by
                    // NROSER_. The serial is then matched on the target by its SERIAL_ text, and
                    // added with the account as PROVEE_ when absent.
                    foreach (DataRowView drSerial in ds.Tables["VOLART"].DefaultView)
                    {
                        ocMovSerial.SetProperty(drSerial.Row);
                        ds.Tables["SERIALES"].DefaultView.RowFilter = "NUMINT_ = " + ocMovSerial.NROSER_;
                        ocSeriales.SetProperty(ds.Tables["SERIALES"].DefaultView[0].Row);

                        ENr.DB.ClearAllParameters();
                        ENr.DB.AddParameter("SERIAL_", ocSeriales.SERIAL_);
                        ocSeriales.NUMINT_ = ENr.DB.GetNumber("SELECT_SERIAL_");

                        if (ocSeriales.NUMINT_ == 0)
                        {
                            ocSeriales.PROVEE_ = ocCuentas.NUMINT_;
                            if (!ocSeriales.Agregar()) { throw new Exception("ERROR al crear el Serial. " + ocSeriales.SERIAL_); }
                        }

                        // The serial movement is re-pointed to the target serial and to the new
                        // line before it is inserted.
                        ocMovSerial.NROSER_ = ocSeriales.NUMINT_;
                        ocMovSerial.NOCONT_ = ocDetMovNocontArt.NUMINT_;
                        if (!ocMovSerial.Agregar()) { throw new Exception("ERROR al crear el Movimiento del Serial. " + ocSeriales.SERIAL_); }
                    }

                    // A relation row is copied only when SELECT_ART_ASIENT_ finds a target value
                    // for its ASIENT_ and the movement's DEPORI_. A result of 0 skips the row
                    // without error.
                    foreach (DataRowView drRelacion in ds.Tables["RELACCION"].DefaultView)
                    {
                        ocDetConxNoConxArt.SetProperty(drRelacion.Row);

                        ENr.DB.AddParameter("DEPORI_", ocMovNoCont.DEPORI_);
                        ENr.DB.AddParameter("ASIENT_", ocDetConxNoConxArt.ASIENT_);
                        ocDetConxNoConxArt.ASIENT_ = ENr.DB.GetNumber("SELECT_ART_ASIENT_");
                        if (ocDetConxNoConxArt.ASIENT_ > 0)
                        {
                            ocDetConxNoConxArt.NUMINT_ = ocDetMovNocontArt.NUMINT_;
                            if (!ocDetConxNoConxArt.Agregar()) { throw new Exception("ERROR al crear el DetConxNoConxArt del Movimiento de Artículo. " + ocDetConxNoConxArt.NUMINT_); }
                        }
                    }
                }

                // The account's vendor is checked again, this time by the NUMINT_ stored in
                // VENDEDORES2, converted to Int16.
                VENDEDORES regVenta = new VENDEDORES(ENr);
                if (ds.Tables.Contains("VENDEDORES2"))
                {
                    regVenta.NUMERO_ = Comunes.FuncionesComunes.NNInt16(ds.Tables["VENDEDORES2"].Rows[0]["NUMINT_"]);

                    if (!regVenta.Validar())
                    {
                        regVenta.SetProperty(ds.Tables["VENDEDORES2"].Rows[0]);
                        if (!regVenta.Agregar()) { throw new Exception("No se han podido agregar el Vendedor: " + regVenta.NOMBRE_); }
                    }
                }

                // MOVTRANSPORTES and MOVCONOBRA must be present, possibly empty, because the
                // DataSet indexer returns null for a missing table name and reading Rows on null
                // would throw.
                if (ds.Tables["MOVTRANSPORTES"].Rows.Count > 0)
                {
                    MOVTRANSPORTE ocMovTransporte = new MOVTRANSPORTE(ENr);
                    ocMovTransporte.SetProperty(ds.Tables["MOVTRANSPORTES"].Rows[0]);

                    // The carrier is matched by CUIT_, the vehicle by PATCHA_ and the driver by
                    // DNI_. Each is added when its lookup returns 0; the vehicle and driver are
                    // handled only when their tables exist.
                    TRANSPORTES regTransporte = new TRANSPORTES(ENr);
                    regTransporte.SetProperty(ds.Tables["TRANSPORTES"].Rows[0]);
                    ENr.DB.ClearAllParameters();
                    ENr.DB.AddParameter("CUIT_", regTransporte.CUIT_);
                    regTransporte.CUENTA_ = ENr.DB.GetNumber("SELECT_TRANSPORTE");
                    if (regTransporte.CUENTA_ == 0) { if (!regTransporte.Agregar()) throw new Exception("No se ha podido Agregar el Transporte."); }

                    VEHICULOS regVehiculos = new VEHICULOS(ENr);
                    if (ds.Tables.Contains("VEHICULOS"))
                    {
                        regVehiculos.SetProperty(ds.Tables["VEHICULOS"].Rows[0]);
                        ENr.DB.ClearAllParameters();
                        ENr.DB.AddParameter("PATCHA_", regVehiculos.PATCHA_);
                        regVehiculos.NUMERO_ = Comunes.FuncionesComunes.NNInt16(ENr.DB.GetNumber("SELECT_VEHICULOS"));
                        if (regVehiculos.NUMERO_ == 0) { if (!regVehiculos.Agregar()) throw new Exception("No se ha podido Agregar el Vehiculo."); }
                    }

                    CHOFERES regChoferes = new CHOFERES(ENr);
                    if (ds.Tables.Contains("CHOFERES"))
                    {
                        regChoferes.SetProperty(ds.Tables["CHOFERES"].Rows[0]);
                        ENr.DB.ClearAllParameters();
                        ENr.DB.AddParameter("DNI_", regChoferes.DNI_);
                        regChoferes.NUMERO_ = Comunes.FuncionesComunes.NNInt16(ENr.DB.GetNumber("SELECT_CHOFERES_NUM"));
                        if (regChoferes.NUMERO_ == 0) { if (!regChoferes.Agregar()) throw new Exception("No se ha podido Agregar el Chofer."); }
                    }

                    // NUMINT_ 0 makes this a new row, linked to the new movement and to the target
                    // keys of carrier, vehicle and driver.
                    ocMovTransporte.NUMINT_ = 0;
                    ocMovTransporte.NUMMOV_ = ocMovNoCont.NUMINT_;
                    ocMovTransporte.NUMTRA_ = regTransporte.CUENTA_;
                    ocMovTransporte.NUMVEH_ = regVehiculos.NUMERO_;
                    ocMovTransporte.NUMCHO_ = regChoferes.NUMERO_;

                    if (!ocMovTransporte.Agregar()) { throw new Exception("Error al Agregar el Movimiento del Transporte."); }
                }

                if (ds.Tables["MOVCONOBRA"].Rows.Count > 0)
                {
                    MOVOBRAS ocMovObras = new MOVOBRAS(ENr);
                    ocMovObras.SetProperty(ds.Tables["MOVCONOBRA"].Rows[0]);

                    OBRAS regObras = new OBRAS(ENr);
                    regObras.SetProperty(ds.Tables["OBRAS"].Rows[0]);
                    ENr.DB.ClearAllParameters();
                    // The work is matched on the target by DESCRI_; a new work is attached to the
                    // movement's target account.
                    ENr.DB.AddParameter("DESCRI_", regObras.DESCRI_);
                    regObras.NUMINT_ = ENr.DB.GetNumber("SELECT_COMPDES");
                    if (regObras.NUMINT_ == 0)
                    {
                        regObras.CUENTA_ = ocMovNoCont.CTACTE_;
                        if (!regObras.Agregar()) throw new Exception("No se ha podido Agregar la Obra.");
                    }

                    ocMovObras.NUMINT_ = 0;
                    ocMovObras.NUMMOV_ = ocMovNoCont.NUMINT_;
                    ocMovObras.NUMOBR_ = regObras.NUMINT_;

                    if (!ocMovObras.Agregar()) { throw new Exception("Error al Agregar el Movimiento de Obra."); }
                }

                // Commits all writes. The returned key is the target movement's NUMINT_, not the
                // source key kept in NUMORI_.
                ENr.DB.FinTransaccion();
                return ocMovNoCont.NUMINT_;
            }
            catch (Exception) { ENr.DB.RollbackTransaccion(); throw; }
        }


        /// <summary>
        /// Removes movement NInt's article lines and conversion details, and its serial movements
        /// when asked. It then either deletes the header or, with SoloAnular, keeps it and writes
        /// FecAnu into FECANU_; the lines are removed in both cases. Returns true or throws after
        /// rolling back. FecAnu defaults to default(DateTime).
        /// </summary>
        public bool Elimino(int NInt, DateTime FecAnu = new DateTime(), bool SoloAnular = false, bool ConSeriales = false)
        {
            try
            {
                EN.DB.InicioTransaccion();
                MOVNOCONTABLES ocMovNoCon = new MOVNOCONTABLES(EN);
                ocMovNoCon.NUMINT_ = NInt;
                if (!ocMovNoCon.Validar()) { throw new Exception("ERROR al ubicar el Movimiento  del Artículo No Contable. " + ocMovNoCon.NUMINT_.ToString()); }

                // NUMINT_ is added again before each Execute, one parameter per delete statement.
                EN.DB.AddParameter("NUMINT_", ocMovNoCon.NUMINT_);
                if (!EN.DB.Execute("DELETE_DETMOVNOCONART")) { throw new Exception("ERROR al eliminar el Detalle del Movimiento No Contable."); }

                EN.DB.AddParameter("NUMINT_", ocMovNoCon.NUMINT_);

                if (!EN.DB.Execute("DELETE_DETCONXNOCONXART")) { throw new Exception("ERROR al eliminar el Detalle de la Conversión del Movimiento No Contable."); }

                // Serial movements are removed only when ConSeriales is true; otherwise they are
                // left in place.
                if (ConSeriales)
                {
                    EN.DB.AddParameter("NUMINT_", ocMovNoCon.NUMINT_);
                    if (!EN.DB.Execute("DELETE_SERMOVNOCON")) { throw new Exception("No se ha podido eliminar el Movimiento de los Seriales."); }
                }
                
                if (!SoloAnular)
                {
                    if (!ocMovNoCon.Eliminar()) { throw new Exception("ERROR al eliminar el Movimiento del Artículo No Contable."); }
                }
                else 
                {
                    ocMovNoCon.FECANU_ = FecAnu;
                    if (!ocMovNoCon.Modificar()) { throw new Exception("ERROR al anular el Movimiento del Artículo No Contable."); }
                }


                EN.DB.FinTransaccion();
                return true;
            }
            catch (Exception) { EN.DB.RollbackTransaccion(); throw; }
        }

        /// <summary>
        /// Overwrites target movement pkDest with the header and lines in ds, inside one
        /// transaction on ENr. The account and responsible user are kept from the target record,
        /// not taken from the DataSet. Lines already copied are updated and new ones are added;
        /// target lines with no source row are left untouched. Returns true or throws after rolling
        /// back.
        /// </summary>
        public bool ModificoTran(DataSet ds, SylaVel.Entorno ENr, int pkDest)
        {
            try
            {
                ENr.DB.InicioTransaccion();

                MOVNOCONTABLES ocMovNoCont = new MOVNOCONTABLES(ENr);
                ocMovNoCont.SetProperty(ds.Tables["NOCONTABLES"].Rows[0]);
                // NUMORI_ records the source key, and NUMINT_ is forced to pkDest so that
                // Modificar writes the existing target row.
                ocMovNoCont.NUMORI_ = ocMovNoCont.NUMINT_;
                ocMovNoCont.NUMINT_ = pkDest;

                // Both lookups run with pkDest and read the target's current account and user.
                ENr.DB.AddParameter("NUMINT_", pkDest);
                ocMovNoCont.CTACTE_ = ENr.DB.GetNumber("SELECT_NOCOSP_CUENTA");
                ocMovNoCont.RESPON_ = Comunes.FuncionesComunes.NNInt16(ENr.DB.GetNumber("SELECT_USUARIO_MOVNOCON"));

                if (!ocMovNoCont.Modificar()) { throw new Exception("ERROR al modificar el Movimiento No Contable.  " + ocMovNoCont.COMPRO_ + " " + ocMovNoCont.NROCOM_); }

                DETMOVNOCONART ocDetMovNoCon = new DETMOVNOCONART(ENr);

                foreach (DataRow dr in ds.Tables["VOLARTICULO"].Rows)
                {
                    ocDetMovNoCon.SetProperty(dr);
                    ocDetMovNoCon.TRANID_ = ocDetMovNoCon.NUMINT_;

                    ENr.DB.AddParameter("NUMINT_", ocDetMovNoCon.NUMINT_);
                    ENr.DB.AddParameter("DEPORI_", ocMovNoCont.DEPORI_);
                    ocDetMovNoCon.NUMINT_ = ENr.DB.GetNumber("SELECT_CTRCOM_");

                    if (ocDetMovNoCon.NUMINT_ > 0)
                    {
                        ocDetMovNoCon.NUMERO_ = ocMovNoCont.NUMINT_;

                        // The same lookup maps the source CTRCOM_ to its target line; on 0 the
                        // line points to itself.
                        ENr.DB.AddParameter("NUMINT_", ocDetMovNoCon.CTRCOM_);
                        ENr.DB.AddParameter("DEPORI_", ocMovNoCont.DEPORI_);
                        ocDetMovNoCon.CTRCOM_ = ENr.DB.GetNumber("SELECT_CTRCOM_");
                        if (ocDetMovNoCon.CTRCOM_ == 0) { ocDetMovNoCon.CTRCOM_ = ocDetMovNoCon.NUMINT_; }

                        if (!ocDetMovNoCon.Modificar()) { throw new Exception("ERROR al modificar el Movimiento del Artículo.  " + ocDetMovNoCon.NUMINT_.ToString() + " | " + ocDetMovNoCon.CODART_); }
                    }

                    else
                    {
                        // A new line gets a generator key and points CTRCOM_ at itself, whatever
                        // the source CTRCOM_ was.
                        ocDetMovNoCon.NUMINT_ = ENr.DB.Gen_ID("GEN_DETMOVNOCONART", 1);
                        ocDetMovNoCon.NUMERO_ = ocMovNoCont.NUMINT_;
                        ocDetMovNoCon.CTRCOM_ = ocDetMovNoCon.NUMINT_;

                        if (!ocDetMovNoCon.Agregar()) { throw new Exception("ERROR al agregar el Movimiento.  " + ocDetMovNoCon.NUMINT_.ToString() + " | " + ocDetMovNoCon.CODART_); }
                    }
                }

                ENr.DB.FinTransaccion();
                return true;
            }
            catch (Exception) { ENr.DB.RollbackTransaccion(); throw; }
        }
    }
}
