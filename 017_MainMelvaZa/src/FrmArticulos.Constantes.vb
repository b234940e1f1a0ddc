Partial Public Class FrmArticulos

#Region "Constantes"

    ''' <summary>Names of the fields, columns and buttons of the article, with their labels.</summary>
    Private NotInheritable Class ART_
        ''' <summary>
        ''' Each column or field name is followed by the label shown for it, so CCSART holds
        ''' "CODIGO_" and NRART shows it as "Código". Many of these texts appear again in _ART,
        ''' VTA_P and eDatosArt, and changing one copy does not change the others.
        ''' </summary>
        Public Const CCSART As String = "CODIGO_"
        Public Const NRART As String = "Código"
        Public Const CCSSCCUENTA As String = "DESCRI_"
        Public Const NRSUBCUENTA As String = "Descripción"
        Public Const DSART As String = "CODABR_"
        Public Const CORTO As String = "Código corto"
        Public Const DSCOMERCIAL As String = "DESMODELO"
        Public Const DSCOMERCIAL2 As String = "Nombre comercial"
        Public Const NRCUENTA As String = "IdRubro_"
        Public Const RUBROS As String = "Rubro"
        Public Const NRMENU As String = "SUBRUB_"
        Public Const SUBRUBROS As String = "Subrubro"
        Public Const NRMARCA As String = "IdMarca_"
        Public Const MARCAS As String = "Marca"
        Public Const SERIE As String = "SERIE"
        Public Const NRMODELO As String = "MODELO"
        Public Const MODELOS As String = "Modelo"
        Public Const NRFAMILIA As String = "FAMILIA"
        Public Const FAMILIAS As String = "Familia"
        Public Const NRTIPO As String = "TIPPRO_"
        Public Const TIPOS As String = "Tipo de producto"
        Public Const NRUNIDAD As String = "IdUnidad_"
        Public Const UNIDADES As String = "Unidad"
        Public Const CODIGO As String = "CODBAR_"
        Public Const DSCODIGO As String = "Código de barras"
        ''' <summary>
        ''' NRIVA holds the same "IVA_" text as _ART.PORCENIVA, VTA_P.PRECIOIVA and eDatosArt.IVA.
        ''' </summary>
        Public Const NRIVA As String = "IVA_"
        Public Const IVA As String = "IVA"
        Public Const CODMARCA As String = "CODMTX_"
        Public Const DSCODMARCA As String = "Código MTX"
        Public Const NRORIGEN As String = "MONEDA_"
        Public Const ORIGENES As String = "Moneda"
        Public Const NRESTADO As String = "TIPMOV_"
        Public Const ESTADOS As String = "Estado"
        Public Const NRPROVEEDOR As String = "CODPRO_"
        Public Const PROVEEDORES As String = "Proveedor"
        Public Const NRTALLE As String = "PRESEN_"
        Public Const TALLES As String = "Presentación"
        Public Const NRDEPOSITO As String = "UBICAC_"
        Public Const DEPOSITOS As String = "Ubicación"
        Public Const NRTEMPORADA As String = "PERFIL_"
        Public Const TEMPORADAS As String = "Perfil"
        ''' <summary>
        ''' NRGENERO, NRCONFRONT and _ART.MODELO all hold "MODELO_", labelled either "Nro. de
        ''' modelo" or "Modelo".
        ''' </summary>
        Public Const NRGENERO As String = "MODELO_"
        Public Const GENEROS As String = "Nro. de modelo"
        Public Const PESO As String = "PESO_"
        Public Const DSPESO As String = "Peso"
        Public Const CCSCOLORES As String = "OBSERV_"
        Public Const COLORES As String = "Observaciones"
        ''' <summary>
        ''' NRO0 and _ART.FECAHAULTCOM name the same "FECULTCOM" column.
        ''' </summary>
        Public Const NRO0 As String = "FECULTCOM"
        Public Const Numero0 As String = "Última compra"
        Public Const ALTO As String = "ALTO"
        Public Const DSALTO As String = "Alto"
        Public Const ANCHO As String = "ANCHO"
        Public Const DSANCHO As String = "Ancho"
        Public Const LARGO As String = "LARGO"
        Public Const DSLARGO As String = "Largo"
        ''' <summary>
        ''' These three hold the article's own stock levels, each ending in an underscore.
        ''' GS_.MINSTK holds "NIVMIN", which has no underscore.
        ''' </summary>
        Public Const STOCKMIN As String = "NIVMIN_"
        Public Const DSSTOCKMIN As String = "Stock mínimo"
        Public Const STOCKMAX As String = "NIVOPT_"
        Public Const DSSTOCKMAX As String = "Stock máximo"
        Public Const PUNTOPEDIDO As String = "NIVREP_"
        Public Const DSPUNTOPEDIDO As String = "Punto de pedido"
        Public Const HABILITADO As String = "VTAWEB_"
        Public Const ARTICULO As String = "ARTICULO"
        Public Const FILTROART As String = ""
        Public Const UNIDAD As String = "UNIDAD"
        Public Const DSUNIDAD As String = "Unidad"
        Public Const DSLISTA As String = "LISTA"
        Public Const PROVEEDOR As String = "PROVEEDOR"
        Public Const DSPROVEEDOR As String = "Proveedor"
        Public Const CODBARRA As String = "CODBARRA"
        Public Const DSCODBARRA As String = "Código de barras"
        Public Const NRCONFRONT As String = "MODELO_"
        Public Const LBLNRCONFRONT As String = "Modelo"
        Public Const CCSCONFRONT As String = ""
        Public Const FILTROBUSQUEDA As String = "FILTRO"
        Public Const DSFILTROBUSQUEDA As String = "Filtro de búsqueda"
        Public Const NRARTOCULTO As String = "ArtOculto1"
        Public Const DSNRARTOCULTO As String = ""
        Public Const CCSARTOCULTO As String = "ArtOculto2"
        Public Const DSCCSARTOCULTO As String = ""
    End Class

    ''' <summary>Columns of the article rows and the fields of the prices panel that the code reads.</summary>
    Private NotInheritable Class _ART
        ''' <summary>
        ''' PREVTA1 and VTA_P.PRECIO both hold "PRELIS_", the column that eDatosArt.PrVenta also
        ''' names.
        ''' </summary>
        Public Const CODIGO_ As String = "CODIGO_"
        Public Const CHKSTOCK As String = "MUESTK_"
        Public Const DESMARCA As String = "IdMarca_"
        Public Const MARCA As String = "MARCA"
        Public Const DESRUBRO As String = "IdRubro_"
        Public Const RUBRO As String = "RUBRO"
        Public Const MODELO As String = "MODELO_"
        Public Const FECAHAULTCOM As String = "FECULTCOM"
        Public Const PREVTA1 As String = "PRELIS_"
        Public Const COSTO As String = "COSTO"
        Public Const MARGEN As String = "MARGEN"
        Public Const PREVTASIVA As String = "PREVTASIVA"
        Public Const PORGAN As String = "PORUTI_"
        Public Const PORCOMCOM As String = "COMISI_"
        Public Const PORCENPER As String = "PORCENPER"
        Public Const PORGANESP As String = "PORGANESP"
        Public Const PORCENIVA As String = "IVA_"
        Public Const DESCUENTO As String = "BONIFI_"
        Public Const COSBRU As String = "COSBRU"
        Public Const COSREP As String = "COSREP_"
        ''' <summary>
        ''' Each UPACOM name is COMPROBANTE ("UPA") followed by one of CMP_.TIPO, CMP_.SUCURSAL or
        ''' CMP_.VENDEDOR, so UPACOMGAN is "UPA" + "COMGAN".
        ''' </summary>
        Public Const UPACOMGAN As String = "UPACOMGAN"
        Public Const UPACOMCOM As String = "UPACOMCOM"
        Public Const UPACOMPER As String = "UPACOMPER"
    End Class

    ''' <summary>Prices: fields of the prices panel and columns of the price lists.</summary>
    Private NotInheritable Class VTA_P
        ''' <summary>
        ''' COTIZACION, PRECIOCOTIZADO, PRECIOFINAL and BONIFICACION hold the same texts as
        ''' _ART.MARGEN, PREVTASIVA, PORGAN and PORCOMCOM. When matching a field, go by the text and
        ''' not by the member name.
        ''' </summary>
        Public Const PRECIO As String = "PRELIS_"
        Public Const DSPRECIO As String = "Precio"
        Public Const COSTO As String = "COSTO"
        Public Const COTIZACION As String = "MARGEN"
        Public Const PRECIOCOTIZADO As String = "PREVTASIVA"
        Public Const PRECIOFINAL As String = "PORUTI_"
        Public Const BONIFICACION As String = "COMISI_"
        Public Const PRECIOIVA As String = "IVA_"
        Public Const PRECIOCONIVA As String = "IVA %"
        Public Const DESCUENTO As String = "BONIFI_"
        Public Const CCSART As String = "ARTPROV"
        Public Const DSART As String = "Artículo del proveedor"
        Public Const IMPORTE As String = "IMPORTE"
        Public Const COSTOFISCAL As String = "COSTOFISCAL"
        Public Const DSCOSTOFISCAL As String = "Costo fiscal"
        Public Const COSTOFISCALSIVA As String = "Costo fiscal sin IVA"
        Public Const FECHA_DESDE As String = "FECVIG_"
        Public Const NR_VTA_P As String = "NUMERO"
        Public Const DSNR_VTA_P As String = "Número"
        Public Const DSLISTA As String = "Lista"
        Public Const FILTROLISTA As String = ""
        Public Const PRECIOMODIFICADO As String = "PRECIO"
        Public Const PRECIOANTERIOR As String = "PRECIOANTERIOR"
        Public Const CODIGOESTADO As String = "ESTADO"
        Public Const ACTIVO As String = "ACTIVO"
        Public Const NR_LISTA As String = "LISTA_"
    End Class

    ''' <summary>Pieces of the names of the prices and composition panels' fields, and filters.</summary>
    Private NotInheritable Class CMP_
        ''' <summary>
        ''' The composition selectors' names are built from these pieces. eComposicion.TipoCantidad,
        ''' "UPAANULADO", is COMPROBANTE followed by ANULADO.
        ''' </summary>
        Public Const NRO As String = "NRO"
        Public Const TOTAL As String = "TOTAL"
        Public Const CONDICION As String = "CONDICION"
        Public Const TIPO As String = "COMGAN"
        Public Const SUCURSAL As String = "COMCOM"
        Public Const VENDEDOR As String = "COMPER"
        Public Const ANULADO As String = "ANULADO"
        Public Const PAGADO As String = "PAGADO"
        Public Const FECHA As String = "FECHA"
        Public Const NRCOT As String = "NRCOT"
        ''' <summary>
        ''' NRCMP holds the same "CODINS" column as eComposiciones.CODCMP. That column gives the
        ''' component code read from the first component row.
        ''' </summary>
        Public Const NRCMP As String = "CODINS"
        Public Const NRCAJAS As String = "CANTXPACK1_"
        Public Const NRPEDIDO As String = "PERCEP_"
        Public Const NRains_ext As String = "REMCAR_"
        Public Const ains_ext As String = "Remito de carne"
        Public Const NRGDC As String = "GRUPO"
        Public Const NRCOLOR As String = "COLOR"
        Public Const SColores As String = "Color"
    End Class

    ''' <summary>Stock: fields of the stock panel (the stock totals of the article) and columns of the grids.</summary>
    Private NotInheritable Class GS_
        ''' <summary>
        ''' The labels tell what each field holds. COSTO holds the committed quantity and PUBLICO
        ''' holds the available quantity.
        ''' </summary>
        Public Const CANT As String = "CantidadTotal"
        Public Const DSCANT As String = "Stock total"
        Public Const COSTO As String = "CantidadComprometida"
        Public Const DSCOSTO As String = "Comprometido"
        Public Const PUBLICO As String = "CantidadDisponible"
        Public Const DSPUBLICO As String = "Disponible"
        Public Const PRECIODOLAR As String = "Locales"
        Public Const MINSTK As String = "NIVMIN"
        Public Const DSMINSTK As String = "Stock mínimo"
        Public Const TOTAL As String = "TOTAL"
        Public Const SN0SERIE As String = "SERIEPESO"
        Public Const Gs_N0SERIE As String = "Serie"
        ''' <summary>
        ''' ID_GS holds "NUMERO_", the same text as eDGDepositos.DEPOS and CampoNumero.
        ''' </summary>
        Public Const ID_GS As String = "NUMERO_"
        Public Const SERIES As String = "DESCRIP"
        Public Const UNIDADPRESENTACION As String = "PRECIOUNIDAD"
        Public Const DSUNIDADPRESENTACION As String = "Precio"
        Public Const UNIDADSIN As String = "SINIVA"
        Public Const DSUNIDADSIN As String = "Sin IVA"
        Public Const NAME As String = "NOMBRE"
        Public Const CODIGOBARRA As String = "CODBAR"
        Public Const DSCODIGOBARRA As String = "Código de barras"
    End Class

    ''' <summary>
    ''' PARTIDA and TOPEDESCUENTO repeat _ART.PORGANESP and _ART.PORCENPER. Each FECHA_REF column is
    ''' followed by its label in the member ending in _SIN.
    ''' </summary>
    Private NotInheritable Class AT_
        Public Const PARTIDA As String = "PORGANESP"
        Public Const TOPEDESCUENTO As String = "PORCENPER"
        Public Const NROSERIE As String = "NROSERIE"
        Public Const ID_GV As String = "Depósito"
        Public Const FECHA_REF_GV As String = "STKFISICO"
        Public Const FECHA_REF_GV_SIN As String = "Stock físico"
        Public Const FECHA_REF_TSC As String = "STKDISPONIBLE"
        Public Const FECHA_REF_TSC_SIN As String = "Stock disponible"
    End Class

    ''' <summary>
    ''' CODIGOPROV is a column and CODIGO is its label. CCSPROV holds the same text as
    ''' ART_.PROVEEDOR.
    ''' </summary>
    Private NotInheritable Class PROV_
        Public Const CCSPROV As String = "PROVEEDOR"
        Public Const RAZONSOCIAL As String = "RAZONSOCIAL"
        Public Const CODIGOPROV As String = "LISTAPROV"
        Public Const CODIGO As String = "Lista del proveedor"
    End Class

    Private NotInheritable Class PESOS
        Public Const N0SERIE As String = "SERIEPESO"
        Public Const DSN0SERIE As String = "Serie de balanza"
        Public Const Ubicacion As String = "UBICACION"
    End Class

    ''' <summary>The fields that the locked code range compares with the stored article.</summary>
    Private NotInheritable Class eDatosArt
        ''' <summary>
        ''' The lock reads CODIGO_, NOMBRE, TIPPRO and UNIDA through DPDatos but reads IVA through
        ''' DPPrecios, so each key names a field of the panel it is read from.
        ''' </summary>
        Public Const CODIGO_ As String = "CODIGO_"
        Public Const NOMBRE As String = "DESCRI_"
        Public Const TIPPRO As String = "TIPPRO_"
        Public Const UNIDA As String = "IdUnidad_"
        Public Const IVA As String = "IVA_"
        ''' <summary>
        ''' PrCosto and PrVenta become the kit's cost and sale totals when quantity type 1 and price
        ''' type 10 are chosen. When TIPCOM_ is 0, they fill the composition panel directly.
        ''' </summary>
        Public Const PrCosto As String = "COSTO"
        Public Const PrVenta As String = "PRELIS_"
        ''' <summary>
        ''' This column is read from the article row with NNInt16. A stored 21 sets quantity type 1
        ''' and price type 20, and PasarDatosComposicion rebuilds it as 1 + 20.
        ''' </summary>
        Public Const FixOBkTCP As String = "TIPCOM_"
    End Class

    ''' <summary>The fields of the composition panel.</summary>
    Private NotInheritable Class eComposicion
        ''' <summary>
        ''' TipoCantidad takes 1 or 2 and TipoPrecio takes 10 or 20. Because the two ranges do not
        ''' overlap, a sum tells both choices apart, and the only possible sums are 11, 12, 21 and
        ''' 22.
        ''' </summary>
        Public Const TipoCantidad As String = "UPAANULADO"
        Public Const TipoPrecio As String = "UPACOMISION"
        ''' <summary>
        ''' PreUni receives the cost total and PrecioFinal the sale total. Both are set to 0 when
        ''' the article is not a kit.
        ''' </summary>
        Public Const PreUni As String = "UPAPRELIS_"
        Public Const PrecioFinal As String = "UPARAZONSOCIAL"
    End Class

    ''' <summary>Columns of the components (ConsultarComposicion).</summary>
    Private NotInheritable Class eComposiciones
        ''' <summary>
        ''' COSTOU times UNIDADES adds to the cost total, and PREUNI times UNIDADES adds to the sale
        ''' total. For example, a PRECIOTOTAL of 4.00 with a CANTIDAD of 2.5 adds 10.00 to the sale.
        ''' LimpiarFilaComposicion clears the cells of COSTOU and PREUNI by these names.
        ''' </summary>
        Public Const CODCMP As String = "CODINS"
        Public Const COSTOU As String = "PRECIOINS"
        Public Const PREUNI As String = "PRECIOTOTAL"
        Public Const UNIDADES As String = "CANTIDAD"
    End Class

    ''' <summary>Columns of the families (ConsultarFamilias).</summary>
    Private NotInheritable Class _FAMILIA
        ''' <summary>
        ''' Each family row is stamped with its page name in "TIPO___", which is not among these
        ''' columns.
        ''' </summary>
        Public Const NOMBRE As String = "CODIGO"
        Public Const TITULO As String = "DESCRIPFAMILIA"
        Public Const PORSEGMENTO As String = "INDICEFAMILIA"
    End Class

    Private NotInheritable Class MDA_
        Public Const DSMDA As String = "MONEDADES"
    End Class

    Private NotInheritable Class DETALLE_COLOR
        Public Const CANT As String = "COSREP_"
    End Class

    Private NotInheritable Class VTA_V
        ''' <summary>
        ''' VTA_V.Serie and AT_.ID_GV both hold the label "Depósito", and ALMA.NRO_ALMA repeats the
        ''' label of ART_.DEPOSITOS.
        ''' </summary>
        Public Const Serie As String = "Depósito"
    End Class

    Private NotInheritable Class ALMA
        Public Const NRO_ALMA As String = "Ubicación"
    End Class

    Private NotInheritable Class SOCIOS
        ''' <summary>
        ''' COMPROBANTE followed by this text gives "UPARAZONSOCIAL", the name of
        ''' eComposicion.PrecioFinal. PROV_.RAZONSOCIAL holds the same text.
        ''' </summary>
        Public Const RAZONSOCIAL As String = "RAZONSOCIAL"
    End Class

    Private NotInheritable Class GDS
        Public Const Gdcta As String = "Grupo"
    End Class

    Private NotInheritable Class eDGDepositos
        ''' <summary>
        ''' The depot query reads this column from DGStock's selected row and converts it with
        ''' NNInt32 before setting the query form's depot filter.
        ''' </summary>
        Public Const DEPOS As String = "NUMERO_"
    End Class

    ''' <summary>The button of btAceptar that cancels the edit.</summary>
    Private NotInheritable Class e
        ''' <summary>
        ''' VerificarBloqueoArticulos looks this button up by its text in btAceptar.Items and clicks
        ''' it. It does so both when the password dialog does not return OK and when no password is
        ''' configured.
        ''' </summary>
        Public Const selec As String = "Cancelar"
    End Class

    Private NotInheritable Class cScriptIncompatible
        Public Const ScriptBase As String = ""
    End Class

    ''' <summary>The background jobs of the form.</summary>
    Private NotInheritable Class CrudArticulo
        ''' <summary>
        ''' Consultando_ is defined from ConsultarDatos, so changing this job's text also changes
        ''' that constant.
        ''' </summary>
        Public Const ConsultarDatos As String = "ConsultarDatos"
        Public Const ConsultarDatosXFila As String = "ConsultarDatosXFila"
        Public Const Grabar As String = "Grabar"
        Public Const BorraRegistro As String = "BorraRegistro"
    End Class

    ''' <summary>Tables of the quotes and of the dollar price.</summary>
    Private NotInheritable Class BaseDeDatos
        ''' <summary>
        ''' VALOR holds "COSBRU", the same column as _ART.COSBRU, and LBLvalorcot labels it.
        ''' Precios.TIPODOLAR below holds the same text as GS_.PRECIODOLAR.
        ''' </summary>
        Public NotInheritable Class Cotizaciones
            Public Const CCSCOT As String = "COTIZACION"
            Public Const DSCOT As String = "Cotización"
            Public Const VALOR As String = "COSBRU"
        End Class
        Public NotInheritable Class Precios
            Public Const TIPODOLAR As String = "Locales"
            Public Const DOLAR As String = "DOLAR"
            Public Const Fecha As String = "Vigencia"
        End Class
    End Class

    ''' <summary>The states of Crud1 (EstadosPanel as text) and the states the form puts it in.</summary>
    Private Const AD As String = "30"
    ''' <summary>
    ''' AL and AD share the text "30", and cEstadoGrilla and MD share "20".
    ''' </summary>
    Private Const AL As String = "30"
    Private Const MD As String = "20"
    Private Const ED As String = "40"
    Private Const cEstadoGrilla As String = "20"
    Private Const cConsulta As String = "10"
    ''' <summary>
    ''' cAceptarcancelar and Estados_Panel.Inicio hold the same typed state, EstadosPanel.eConsulta.
    ''' </summary>
    Private Const cAceptarcancelar As BaseForms.EstadosPanel = BaseForms.EstadosPanel.eConsulta

    Private NotInheritable Class Estados_Panel
        Public Const Inicio As BaseForms.EstadosPanel = BaseForms.EstadosPanel.eConsulta
    End Class

    ''' <summary>The buttons of btABM (Botonera's preset names) and btAceptar.</summary>
    Private Const ucADD As String = "Nuevo"
    Private Const ucEDIT As String = "Editar"
    Private Const ucDEL As String = "Borrar"
    Private Const ucPRINT As String = "Imprimir"
    Private Const ucSAVEANDNEW As String = "Copiar"

    ''' <summary>The operations that BEStock.GrabarArticulo takes: add, modify, delete.</summary>
    Private Const OPERA_ALTA As String = "A"
    Private Const OPERA_MODIFICA As String = "M"
    Private Const OPERA_BAJA As String = "B"

    ''' <summary>The prefix of a successful save (a name that does not tell its text: String.Empty).</summary>
    Private Const C001 As String = ""

    ''' <summary>Tab names, as SolapaActiva holds them.</summary>
    Private Const consPrecios As String = "pagPrecios"
    Private Const consStock As String = "pagStock"
    Private Const consListaPrecio As String = "pagListas"
    Private Const consComposicion As String = "pagComposicion"
    Private Const consAplicaciones As String = "pagAplicaciones"
    Private Const consFamilias As String = "pagFamilias"
    Private Const consAtributos As String = "pagAtributos"

    Private Const Consultando_ As String = CrudArticulo.ConsultarDatos
    Private Const constTodos As String = "0"
    Private Const constCrud As String = "crud"
    Private Const constNoInformarAlUsuario As String = ""

    ' Groups of the panels' fields.
    Private Const GRP As String = "Datos"
    Private Const GRPExtra As String = "Stock"
    Private Const GRPOculto As String = "Oculto"
    Private Const GRPPesos As String = "Balanza"
    ''' <summary>
    ''' COMPROBANTE is the "UPA" prefix shared by the composition panel's field names and by _ART's
    ''' UPACOM names. COMPROBANTE followed by COMISIONVENDEDOR gives "UPACOMISION", the name of
    ''' eComposicion.TipoPrecio.
    ''' </summary>
    Private Const COMPROBANTE As String = "UPA"
    Private Const COMISIONVENDEDOR As String = "COMISION"
    Private Const NUMDESCRIPCION As String = ""
    Private Const DETALLE As String = "DET"
    Private Const ESPACIO As String = "ESPACIO"
    Private Const UnidadLitros As String = "LITROS"

    ' Formats, separators of the log text and messages.
    Private Const FORMATO_NUMERO As String = "N2"
    Private Const FORMATO_MONEDA As String = "C2"
    Private Const SEP1 As String = "; "
    Private Const SEP3 As String = "="
    ''' <summary>
    ''' LOGMD and MDLOG each start with a space, so either can follow a value directly.
    ''' </summary>
    Private Const LOGMD As String = " Antes: "
    Private Const MDLOG As String = " Después: "
    Private Const Facescaja As String = "Componentes"
    Private Const rsArticulos As String = "Artículos"
    Private Const rsGestionComercial As String = "Gestión comercial"
    Private Const rsGrabadoOK As String = "El artículo se grabó correctamente."
    Private Const rsBorradoOK As String = "El artículo se eliminó."
    ''' <summary>
    ''' The three error texts end in ": " and rsConfirmaBorrar opens a question, so each one is
    ''' completed with text appended after it.
    ''' </summary>
    Private Const rserrGrabar As String = "No se pudo grabar el artículo: "
    Private Const rserrGrabarNuevo As String = "No se pudo dar de alta el artículo: "
    Private Const rserrBorrar As String = "No se pudo eliminar el artículo: "
    Private Const rsConfirmaBorrar As String = "¿Elimina el artículo "

    ' Tables of the lookups and their columns.
    Private Const TablaUnidades As String = "UNIDADES"
    Private Const TablaMarcas As String = "MARCA"
    Private Const TablaModelos As String = "MODELO"
    Private Const TablaRubros As String = "RUBROS"
    Private Const TablaSubrubros As String = "SUBRUBROS_ART"
    Private Const TablaUbicaciones As String = "UBICACIONES_ART"
    Private Const TablaFamilias As String = "FAMILIAS"
    Private Const CampoNumero As String = "NUMERO_"
    Private Const CampoNombre As String = "NOMBRE_"
    ''' <summary>
    ''' CampoDescripcion holds "DESCRI_", the same text as ART_.CCSSCCUENTA and eDatosArt.NOMBRE.
    ''' </summary>
    Private Const CampoDescripcion As String = "DESCRI_"

    Private Const LBLcodigo As String = "Código"
    Private Const LBLarticulo As String = "Artículo"
    Private Const LBLpedido As String = "Percepción"
    Private Const LBLcajas As String = "Cajas por pack"
    Private Const LBLvalorcot As String = "Costo bruto"
    Private Const LBLcotizacion As String = "Margen"
    Private Const LBLpreciocotizado As String = "Precio sin IVA"
    Private Const LBLpartida As String = "% Ganancia especial"
    Private Const LBLpreciofinal As String = "% Utilidad"
    Private Const LBLunidades As String = "Costo de reposición"
    Private Const LBLhabilitado As String = "Venta web"
    Private Const LBLtopedescuento As String = "% Percepción"
    Private Const LBLbonificacion As String = "% Comisión"
    Private Const LBLcosto As String = "Costo"
    Private Const LBLMoneda As String = "Moneda"
    Private Const LBLamortizacion As String = "Número"
    Private Const LBLimporte As String = "Importe"
    Private Const LBLdescuento As String = "Bonificación"
    Private Const LBLtotal As String = "Total"
    Private Const LBLrazonsocial As String = "Razón social"
    Private Const LBLcondicion As String = "Condición"
    Private Const LBLtipo As String = "Actualiza margen con la compra"
    Private Const LBLsucursal As String = "Actualiza comisión con la compra"
    Private Const LBLvendedor As String = "Actualiza percepción con la compra"
    Private Const LBLprecio As String = "Precio"
    Private Const LBLprecioanterior As String = "Precio anterior"
    Private Const LBLnroserie As String = "Nro. de serie"
    Private Const LBLnrcot As String = "Cotización"
    Private Const LBLlitros As String = "Litros"
    Private Const LBLdolar As String = "Dólar"
    Private Const LBLfechastock As String = "Fecha de stock"
    Private Const LBLactivo As String = "Activo"
    ''' <summary>
    ''' LBLanulado and LBLcomision label the two composition selectors, whose names end in
    ''' CMP_.ANULADO and COMISIONVENDEDOR.
    ''' </summary>
    Private Const LBLanulado As String = "Cantidad de los componentes"
    Private Const LBLcomision As String = "Precio de los componentes"
    Private Const LBLpagado As String = "Pagado"
    Private Const LBLcantidad As String = "Cantidad"
    Private Const LBLpeso As String = "Peso"

    ''' <summary>The title the form's messages carry, the separator of the exempt types and the prefix of the families' grids.</summary>
    Private NotInheritable Class Constantes
        ''' <summary>
        ''' The form's message boxes and its exception handler calls pass sistema as their title.
        ''' </summary>
        Public Const sistema As String = "Artículos"
        ''' <summary>
        ''' The exempt-type list is split on this text. For example, "3,7" gives "3" and "7", each
        ''' is converted with NNInt32, and an article of type 7 is exempt.
        ''' </summary>
        Public Const separador As String = ","
        ''' <summary>
        ''' A family page's grid is found as this prefix plus the page's UniqueName, so a page named
        ''' "F1" is searched for a control "dgF1". A page without that control adds nothing to the
        ''' combined table.
        ''' </summary>
        Public Const prefijoDGFamilias As String = "dg"
        Public Const nulo As String = ""
    End Class

    ''' <summary>Kinds of data of the grids' columns, as a format: none.</summary>
    Private NotInheritable Class TiposDeDatos
        ''' <summary>
        ''' The brackets let the keyword String serve as a member name.
        ''' </summary>
        Public Const [String] As String = ""
    End Class

#End Region

End Class
