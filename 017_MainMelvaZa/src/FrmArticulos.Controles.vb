' Sets up every panel and grid of the articles form in one pass: a four-column filter panel with a
' search assistant, a small article grid, the article data panel, and the price, stock, voucher
' and attribute panels with their editable grids. Each panel or grid gets its PH from Ent or, for
' the stock pair, from Ent2 before items are added. Changes that reach into an item's Control are
' made after ReCrearControles on that panel. At the end, the secondary panels and editable grids
' are registered with Crud1 and Crud1 is put in its Inicio state.
Imports System.Resources
Imports BaseForms
Imports BaseForms.DataPanel
Imports BaseForms.Dialogos
Imports BaseForms.Grilla
Imports SylaVel
Imports Comunes
Imports MainMelvaZa.BaseDeDatos
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.UI.PivotGrid
Imports Telerik.WinControls


Partial Class FrmArticulos
    Inherits BaseForms.FrmBase

    ''' <summary>
    ''' Builds all item lists, events and registrations for the form. The Crud1 lists are filled
    ''' last, just before Crud1.CambiarEstado, so every panel and grid in them is already configured
    ''' when that state change runs.
    ''' </summary>
    Private Sub ConfigurarControles()

        ' Filter panel laid out in four columns; each item pairs an ART_ or CMP_ key with a label
        ' key, a control type and a value type.
        With FP
            .Columnas = 4
            .PH = Ent.PH
            .Items.Add(ART_.CCSART, ART_.NRART, TiposDeControl.Texto, 0, True, Nothing, GetType(String))
            .Items.Add(ART_.DSART, ART_.CORTO, TiposDeControl.Buscador, 0, True, Nothing, GetType(String))
            .Items.Add(ART_.DSCOMERCIAL, ART_.DSCOMERCIAL2, TiposDeControl.Buscador, 0, True, Nothing, GetType(String))
            .Items.Add(ART_.NRCUENTA, ART_.RUBROS, TiposDeControl.Buscador, 0, True, Nothing, GetType(Integer))
            .Items.Add(ART_.CCSSCCUENTA, ART_.NRSUBCUENTA, TiposDeControl.Texto, 0, True, Nothing, GetType(String))
            .Items.Add(ART_.NRMENU, ART_.SUBRUBROS, TiposDeControl.Buscador, 0, True, Nothing, GetType(String))
            .Items.Add(ART_.NRMARCA, ART_.MARCAS, TiposDeControl.Buscador, 0, True, Nothing, GetType(String))
            .Items.Add(ART_.SERIE, LBLarticulo, TiposDeControl.Buscador, 0, True, Nothing, GetType(Integer))
            .Items.Add(CMP_.NRGDC, GDS.Gdcta, TiposDeControl.Numerico, 0, False)
            .Items.Add(ART_.NRMODELO, ART_.MODELOS, TiposDeControl.Combo, 0, False, Nothing, GetType(Byte))
            .Items.Add(CMP_.NRCOLOR, CMP_.SColores, TiposDeControl.Buscador, 0, True, Nothing, GetType(Integer))
            .Items.Add(ART_.NRFAMILIA, ART_.FAMILIAS, TiposDeControl.Buscador, 0, True, Nothing, GetType(Integer))

            ' Controls are rebuilt once all items exist. The family item is then disabled in this
            ' panel, so it shows but cannot be edited here. CargarFamilias is called further down
            ' this method.
            .ReCrearControles()
            .Habilitar(.Items(ART_.NRFAMILIA), False)

            ' The assistant's items come from a filter over StockHelper.Art.Columns. The
            ' HABILITADO entry is then forced to a check box. The colours entry is only switched
            ' to plain text when the import produced it, so a column set without it is skipped
            ' rather than indexed.
            .ConAsistente = True
            .AsisteItems.ImportFromColumnsFilter(StockHelper.Art.Columns)
            .AsisteItems(ART_.HABILITADO).TipoControl = TiposDeControl.Check
            If .AsisteItems(ART_.CCSCOLORES) IsNot Nothing Then
                .AsisteItems(ART_.CCSCOLORES).TipoControl = TiposDeControl.Texto
            End If
            ' Both buscador handlers are attached to the same dialog event, so each raise runs
            ' DPDatos_NecesitoBuscadorHelper and then DPPrecios_NecesitoBuscadorHelper, in the
            ' order they were added; the assistant's Consultar event goes to FiltrarAsistente.
            AddHandler .Dialog.FP_NecesitoBuscadorHelperEvent, AddressOf DPDatos_NecesitoBuscadorHelper
            AddHandler .Dialog.FP_NecesitoBuscadorHelperEvent, AddressOf DPPrecios_NecesitoBuscadorHelper
            AddHandler .Dialog.FP_NecesitoComboBoxEvent, AddressOf DPprecios_NecesitoComboBox
            AddHandler .Dialog.FP_ConsultarEvent, AddressOf FiltrarAsistente
        End With


        ' Small list grid with four columns, widths 20, 40, 20 and 20.
        With DGArt
            .PH = Ent.PH
            .Items.Add(ART_.CCSART, ART_.NRART, 20)
            .Items.Add(ART_.CCSSCCUENTA, ART_.NRSUBCUENTA, 40)
            .Items.Add(ART_.DSART, ART_.CORTO, 20)
            .Items.Add(ART_.DSCOMERCIAL, ART_.DSCOMERCIAL2, 20)
            .Tipo = TiposDeGrillas.Small

        End With

        ' The main form's AbreForm is handed as a delegate to DPDatos and DPPrecios, so both
        ' panels open other forms through the shared frmMain_ instance.
        Dim principal As FrmMainSabio = FrmMainSabio.frmMain_

        ' Three-column scrolling data panel. Almost all its items go in GRP; the stock thresholds
        ' at the end go in GRPExtra.
        With DPDatos
            .conEnlaceManualDeBuscadores = True
            .columnas = 3
            .PH = Ent.PH
            .abreForm = AddressOf principal.AbreForm
            .AutoScroll = True
            ' The code item passes GRP as an argument instead of setting Grupo afterwards, and
            ' shows its value with NumeroProgresivoLocal presentation.
            .items.Add(ART_.CCSART, LBLcodigo, TiposDeControl.Texto, 0, False, Nothing, GetType(String), Nothing, GRP).Presentacion = TiposDePresentacion.NumeroProgresivoLocal
            .items.Add(ART_.NRTIPO, ART_.TIPOS, TiposDeControl.Combo, 0, True, Nothing, GetType(Integer)).Grupo = GRP
            .items.Add(ART_.NRUNIDAD, ART_.UNIDADES, TiposDeControl.Buscador, 0, True, Nothing, GetType(Integer)).Grupo = GRP
            .items.Add(ART_.CODIGO, ART_.DSCODIGO, TiposDeControl.Texto, 0, True, Nothing, GetType(String)).Grupo = GRP
            .items.Add(ART_.NRIVA, ART_.IVA, TiposDeControl.Combo, 0, True, Nothing, GetType(Integer)).Grupo = GRP
            .items.Add(ART_.DSCOMERCIAL, ART_.DSCOMERCIAL2, TiposDeControl.Buscador, 0, False, Nothing, GetType(String)).Grupo = GRP
            .items.Add(ART_.CODMARCA, ART_.DSCODMARCA, TiposDeControl.Texto, 0, True, Nothing, GetType(String)).Grupo = GRP
            .items.Add(ART_.NRORIGEN, ART_.ORIGENES, TiposDeControl.Combo, 0, True, Nothing, GetType(Integer)).Grupo = GRP
            .items.Add(ART_.NRMARCA, ART_.MARCAS, TiposDeControl.Buscador, 0, False, Nothing, GetType(Integer)).Grupo = GRP
            .items.Add(ART_.DSART, ART_.CORTO, TiposDeControl.Buscador, 0, False, Nothing, GetType(String)).Grupo = GRP
            .items.Add(ART_.NRESTADO, ART_.ESTADOS, TiposDeControl.Combo, 0, True, Nothing, GetType(Integer)).Grupo = GRP
            .items.Add(ART_.NRPROVEEDOR, ART_.PROVEEDORES, TiposDeControl.Buscador, 0, False, Nothing, GetType(Integer)).Grupo = GRP
            .items.Add(ART_.NRMENU, ART_.SUBRUBROS, TiposDeControl.Buscador, 0, False, Nothing, GetType(Integer)).Grupo = GRP
            .items.Add(ART_.NRTALLE, ART_.TALLES, TiposDeControl.Combo, 0, True, Nothing, GetType(Integer)).Grupo = GRP
            .items.Add(ART_.NRDEPOSITO, ART_.DEPOSITOS, TiposDeControl.Buscador, 0, False, Nothing, GetType(Integer)).Grupo = GRP
            .items.Add(ART_.NRCUENTA, ART_.RUBROS, TiposDeControl.Buscador, 0, False, Nothing, GetType(Integer)).Grupo = GRP
            .items.Add(ART_.NRTEMPORADA, ART_.TEMPORADAS, TiposDeControl.Combo, 0, False, Nothing, GetType(Integer)).Grupo = GRP
            .items.Add(ART_.NRGENERO, ART_.GENEROS, TiposDeControl.Buscador, 0, False, Nothing, GetType(Integer)).Grupo = GRP
            ' The subaccount item takes GRP positionally, with two extra arguments, False and 3,
            ' and also uses NumeroProgresivoLocal presentation. The colours item below passes the
            ' same False and 3.
            .items.Add(ART_.CCSSCCUENTA, ART_.NRSUBCUENTA, TiposDeControl.Texto, 0, False, Nothing, GetType(String), Nothing, GRP, False, 3).Presentacion = TiposDePresentacion.NumeroProgresivoLocal
            .items.Add(ART_.PESO, ART_.DSPESO, TiposDeControl.Numerico, 0, False, Nothing, GetType(Integer)).Grupo = GRP
            ' Long text item for colours; it passes 10240 in the slot where the other items pass
            ' 0, and it is grouped by the positional GRP argument.
            .items.Add(ART_.CCSCOLORES, ART_.COLORES, TiposDeControl.TextoLargo, 10240, True, Nothing, GetType(String), Nothing, GRP, False, 3)
            .items.Add(ART_.NRO0, ART_.Numero0, TiposDeControl.Texto, 0, True, Nothing, GetType(String), Nothing, GRP)
            .items.Add(CMP_.NRains_ext, CMP_.ains_ext, TiposDeControl.Texto).Grupo = GRP
            .items.Add(CMP_.NRPEDIDO, LBLpedido, TiposDeControl.Texto).Grupo = GRP
            .items.Add(CMP_.NRCAJAS, LBLcajas, TiposDeControl.Texto).Grupo = GRP
            .items.Add(ART_.ALTO, ART_.DSALTO, TiposDeControl.Numerico).Grupo = GRP
            .items.Add(ART_.ANCHO, ART_.DSANCHO, TiposDeControl.Numerico).Grupo = GRP
            .items.Add(ART_.LARGO, ART_.DSLARGO, TiposDeControl.Numerico).Grupo = GRP
            ' Minimum stock, maximum stock and reorder point are integers kept in their own group,
            ' GRPExtra, apart from the main fields.
            .items.Add(ART_.STOCKMIN, ART_.DSSTOCKMIN, TiposDeControl.Numerico, 0, True, Nothing, GetType(Integer)).Grupo = GRPExtra
            .items.Add(ART_.STOCKMAX, ART_.DSSTOCKMAX, TiposDeControl.Numerico, 0, True, Nothing, GetType(Integer)).Grupo = GRPExtra
            .items.Add(ART_.PUNTOPEDIDO, ART_.DSPUNTOPEDIDO, TiposDeControl.Numerico, 0, True, Nothing, GetType(Integer)).Grupo = GRPExtra


            ' Called after every item is listed and before the controls are rebuilt, so the column
            ' import covers all items above.
            .items.ImportMaxFromColumns(StockHelper.Art.Columns)
            .ReCrearControles()
            ' The panel starts in its Inicial state once its controls exist.
            .Estado = EstadosPanel.Inicial
        End With

        ' Two-column price panel. Cotización, precio cotizado, precio final, tope de descuento and
        ' costo are read-only, so they can be shown but not typed.
        With DPPrecios
            .abreForm = AddressOf principal.AbreForm
            .columnas = 2
            .PH = Ent.PH
            .items.Add(PROV_.CCSPROV, PROV_.RAZONSOCIAL, TiposDeControl.Buscador)
            .items.Add(VTA_P.CCSART, VTA_P.DSART, TiposDeControl.Buscador)
            .items.Add(VTA_P.PRECIO, VTA_P.DSPRECIO, TiposDeControl.Numerico)
            .items.Add(BaseDeDatos.Cotizaciones.CCSCOT, BaseDeDatos.Cotizaciones.DSCOT, TiposDeControl.Combo)
            .items.Add(BaseDeDatos.Cotizaciones.VALOR, LBLvalorcot, TiposDeControl.Texto)
            .items.Add(VTA_P.COTIZACION, LBLcotizacion, TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal)).SoloLectura = True

            ' Items keyed ESPACIO with empty labels only fill grid cells so the two-column layout
            ' lines up. The same key is used again at 130 and 132.
            .items.Add(ESPACIO, "", TiposDeControl.Etiqueta)
            .items.Add(VTA_P.PRECIOCOTIZADO, LBLpreciocotizado, TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal)).SoloLectura = True
            .items.Add(AT_.PARTIDA, LBLpartida, TiposDeControl.Texto)
            .items.Add(VTA_P.PRECIOFINAL, LBLpreciofinal, TiposDeControl.Numerico).SoloLectura = True
            .items.Add(DETALLE_COLOR.CANT, LBLunidades, TiposDeControl.Numerico)
            .items.Add(PROV_.CODIGOPROV, PROV_.CODIGO, TiposDeControl.Combo)
            .items.Add(ART_.HABILITADO, LBLhabilitado, TiposDeControl.Check)

            .items.Add(AT_.TOPEDESCUENTO, LBLtopedescuento, TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal)).SoloLectura = True
            .items.Add(VTA_P.BONIFICACION, LBLbonificacion, TiposDeControl.Numerico)
            .items.Add(VTA_P.COSTO, LBLcosto, TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal)).SoloLectura = True
            .items.Add(ESPACIO, "", TiposDeControl.Etiqueta)
            .items.Add(VTA_P.PRECIOIVA, VTA_P.PRECIOCONIVA, TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal)).Presentacion = TiposDePresentacion.Moneda
            .items.Add(ESPACIO, "", TiposDeControl.Etiqueta)
            .items.Add(MDA_.DSMDA, LBLMoneda, TiposDeControl.Combo)

            ' Voucher fields are keyed with the COMPROBANTE prefix, so they stay apart from the
            ' same base keys used elsewhere, for example VTA_P.PRECIO here in DPPrecios against
            ' COMPROBANTE + VTA_P.PRECIO in DPComp. The discount item joins the same group but
            ' keeps its plain key.
            .items.Add(COMPROBANTE + CMP_.NRO, LBLamortizacion, TiposDeControl.Texto).Grupo = COMPROBANTE
            .items.Add(COMPROBANTE + VTA_P.IMPORTE, LBLimporte, TiposDeControl.Numerico).Grupo = COMPROBANTE
            .items.Add(VTA_P.DESCUENTO, LBLdescuento, TiposDeControl.Numerico).Grupo = COMPROBANTE
            .items.Add(COMPROBANTE + CMP_.TOTAL, LBLtotal, TiposDeControl.Numerico).Grupo = COMPROBANTE
            ' The total is looked up by its prefixed key after being added and made read-only,
            ' since it is a result rather than an input.
            .items(COMPROBANTE + CMP_.TOTAL).SoloLectura = True
            .items.Add(COMPROBANTE + PROV_.RAZONSOCIAL, LBLrazonsocial, TiposDeControl.Combo).Grupo = COMPROBANTE
            .items.Add(COMPROBANTE + CMP_.CONDICION, LBLcondicion, TiposDeControl.Combo).Grupo = COMPROBANTE
            .items.Add(COMPROBANTE + CMP_.TIPO, LBLtipo, TiposDeControl.Combo).Grupo = COMPROBANTE
            .items.Add(COMPROBANTE + CMP_.SUCURSAL, LBLsucursal, TiposDeControl.Combo).Grupo = COMPROBANTE
            .items.Add(COMPROBANTE + CMP_.VENDEDOR, LBLvendedor, TiposDeControl.Combo).Grupo = COMPROBANTE
            .ReCrearControles()
            ' The price control is only available after ReCrearControles, and it is cast to
            ' NumericTextBox to show four decimals.
            DirectCast(.items(VTA_P.PRECIO).Control, NumericTextBox).Decimales = 4
        End With

        ' Existing columns are cleared first, so the grid ends up with exactly the columns listed
        ' below.
        With DGPrecios
            .PH = Ent.PH
            .Items.Clear()
            ' The article column's width depends on ConProcesos: with processes it is 25, and the
            ' 25-wide serial number column below becomes visible, so together they take 25 + 25 =
            ' 50. Without processes the article column alone is 50 and the serial column is
            ' hidden.
            .Items.Add(ART_.ARTICULO, LBLarticulo, NNInt32(FuncionesComunes.IIf(ConProcesos, 25, 50)), ART_.FILTROART, Nothing).TipoControl = TiposDeControl.Buscador
            .Items.Add(GS_.UNIDADPRESENTACION, LBLprecio, 20, FORMATO_NUMERO, Nothing)
            .Items.Add(ART_.UNIDAD, ART_.DSUNIDAD, 10, , Nothing)
            .Items.Add(VTA_P.PRECIOANTERIOR, LBLprecioanterior, 20, , Nothing).SoloLectura = True
            .Items.Add(AT_.NROSERIE, LBLnroserie, 25, , Nothing).Oculto = Not ConProcesos
            ' The quotation number and the voucher date columns have width 0 and are hidden. Their
            ' values travel with each row without being displayed.
            .Items.Add(CMP_.NRCOT, LBLnrcot, 0, , Nothing).Oculto = True
            .Items.Add(DETALLE + VTA_P.FECHA_DESDE, COMPROBANTE + CMP_.FECHA, 0, , Nothing).Oculto = True
            .Tipo = TiposDeGrillas.Small
        End With

        ' The stock grid and the stock panel below take PH from Ent2, while every other panel and
        ' grid in this method uses Ent.
        With DGStock
            .PH = Ent2.PH
            .Items.Add(GS_.ID_GS, AT_.ID_GV, 20, , Nothing)
            .Items.Add(GS_.SERIES, VTA_V.Serie, 40, , Nothing)
            .Items.Add(VTA_P.COSTOFISCAL, VTA_P.DSCOSTOFISCAL, 40, , Nothing)
            .Tipo = TiposDeGrillas.Small
        End With


        With DPStock
            .columnas = 2

            .PH = Ent2.PH
            .items.Add(GS_.CANT, GS_.DSCANT, TiposDeControl.Numerico, 0, False, Nothing, GetType(Decimal))
            .items.Add(GS_.COSTO, GS_.DSCOSTO, TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal))
            .items.Add(GS_.PUBLICO, GS_.DSPUBLICO, TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal))
            .items.Add(GS_.PRECIODOLAR, BaseDeDatos.Precios.TIPODOLAR, TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal)).SoloLectura = True
            .items.Add(VTA_P.COSTOFISCAL, VTA_P.COSTOFISCALSIVA, TiposDeControl.Numerico, 0, False, Nothing, GetType(Decimal)).SoloLectura = True
            .items.Add(AT_.FECHA_REF_GV, AT_.FECHA_REF_GV_SIN, TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal)).SoloLectura = True
            .items.Add(AT_.FECHA_REF_TSC, AT_.FECHA_REF_TSC_SIN, TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal)).SoloLectura = True
            ' Barcode, serial and location are grouped in GRPPesos and pass 20, 10 and 10 in the
            ' slot where the numeric items pass 0.
            .items.Add(ART_.CODBARRA, ART_.DSCODBARRA, TiposDeControl.Texto, 20, True, Nothing, GetType(String)).Grupo = GRPPesos
            .items.Add(PESOS.N0SERIE, PESOS.DSN0SERIE, TiposDeControl.Texto, 10, True, Nothing, GetType(String)).Grupo = GRPPesos
            .items.Add(PESOS.Ubicacion, ALMA.NRO_ALMA, TiposDeControl.Texto, 10, True, Nothing, GetType(String)).Grupo = GRPPesos
            .items.Add(UnidadLitros, LBLlitros, TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal))
            .items.Add(BaseDeDatos.Precios.DOLAR, LBLdolar, TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal))
            .items.Add(GS_.SN0SERIE, GS_.Gs_N0SERIE, TiposDeControl.Combo, 0, False)
            ' This item uses a literal key, "FECHADESTOCK", instead of a constant.
            .items.Add("FECHADESTOCK", LBLfechastock, TiposDeControl.Numerico, 0, False)
            .items.Add(VTA_P.FECHA_DESDE, BaseDeDatos.Precios.Fecha, TiposDeControl.Combo, 0, False)
            .items.Add(GS_.MINSTK, GS_.DSMINSTK, TiposDeControl.Numerico).SoloLectura = True
            .items.Add(GS_.TOTAL, GS_.TOTAL, TiposDeControl.Etiqueta, 0, True, Nothing, GetType(Decimal))
            .ReCrearControles()
            ' Quantity, cost and public price get four decimals once their controls exist.
            DirectCast(.items(GS_.CANT).Control, NumericTextBox).Decimales = 4
            DirectCast(.items(GS_.COSTO).Control, NumericTextBox).Decimales = 4
            DirectCast(.items(GS_.PUBLICO).Control, NumericTextBox).Decimales = 4
            ' Sweeps the numeric items and gives four decimals to any whose upper-cased label
            ' equals UnidadLitros. The match compares Etiqueta, not the item key, so the litres
            ' item added above, keyed UnidadLitros with label LBLlitros, is only hit when that
            ' label upper-cases to the same text.
            For Each p As DataItem In .items
                If p.TipoControl = TiposDeControl.Numerico Then
                    Dim s = p.Etiqueta.ToUpper
                    Select Case s
                        Case UnidadLitros
                            DirectCast(p.Control, NumericTextBox).Decimales = 4
                    End Select
                End If
            Next

        End With

        ' Editable grid of price lists. The hidden columns NR_VTA_P, NAME, CODIGOESTADO and
        ' NR_LISTA carry row identity and state without taking any width.
        With DGListas

            .PH = Ent2.PH

            .Items.Add(VTA_P.NR_VTA_P, VTA_P.DSNR_VTA_P, 0, , Nothing).Oculto = True
            ' The list column is a buscador narrowed by VTA_P.FILTROLISTA; the supplier column
            ' beside it is read-only.
            .Items.Add(ART_.DSLISTA, VTA_P.DSLISTA, 15, VTA_P.FILTROLISTA, Nothing).TipoControl = TiposDeControl.Buscador
            .Items.Add(ART_.PROVEEDOR, ART_.DSPROVEEDOR, 20, , Nothing).SoloLectura = True
            .Items.Add(GS_.UNIDADPRESENTACION, GS_.DSUNIDADPRESENTACION, 10, FORMATO_NUMERO, Nothing)
            .Items.Add(GS_.UNIDADSIN, GS_.DSUNIDADSIN, 10, , Nothing)
            .Items.Add(VTA_P.PRECIOMODIFICADO, VTA_P.PRECIOCONIVA, 10, FORMATO_NUMERO, Nothing)
            .Items.Add(VTA_P.DESCUENTO, LBLdescuento, 10, , Nothing)
            .Items.Add(GS_.NAME, "", 0, , Nothing).Oculto = True
            .Items.Add(GS_.CODIGOBARRA, GS_.DSCODIGOBARRA, 10, , Nothing)
            .Items.Add(VTA_P.CODIGOESTADO, "", 0, , Nothing).Oculto = True
            ' Active flag is edited as a check box directly in the grid.
            .Items.Add(VTA_P.ACTIVO, LBLactivo, 10, , Nothing).TipoControl = TiposDeControl.CheckBox
            .Items.Add(VTA_P.NR_LISTA, "", 0, , Nothing).Oculto = True

            .Tipo = TiposDeGrillas.Small
        End With


        ' Single-column voucher panel. Items with empty keys and labels act as spacer rows between
        ' the check boxes.
        With DPComp
            .columnas = 1
            .PH = Ent.PH
            .items.Add(COMPROBANTE + CMP_.ANULADO, LBLanulado, TiposDeControl.Check)
            ' Price and business-name items are text controls typed Decimal, formatted with
            ' FORMATO_MONEDA and made read-only.
            .items.Add(COMPROBANTE + VTA_P.PRECIO, LBLprecio, TiposDeControl.Texto, 0, True, Nothing, GetType(Decimal), , , , , , , , FORMATO_MONEDA).SoloLectura = True
            .items.Add("", "", TiposDeControl.Etiqueta)
            .items.Add(COMPROBANTE + COMISIONVENDEDOR, LBLcomision, TiposDeControl.Check)
            .items.Add("", "", TiposDeControl.Etiqueta)
            .items.Add(COMPROBANTE + CMP_.PAGADO, LBLpagado, TiposDeControl.Check)
            .items.Add(COMPROBANTE + SOCIOS.RAZONSOCIAL, SOCIOS.RAZONSOCIAL, TiposDeControl.Texto, 0, True, Nothing, GetType(Decimal), , , , , , , , FORMATO_MONEDA).SoloLectura = True
            .ReCrearControles()
        End With

        ' Voucher grid titled Facescaja. The voucher column is a buscador filtered by CMP_.NRCMP
        ' under a NUMDESCRIPCION-prefixed key.
        With DGComp
            .PH = Ent.PH
            .Titulo = Facescaja
            .Items.Add(NUMDESCRIPCION + CMP_.NRCMP, ART_.NRART, 12, CMP_.NRCMP, Nothing).TipoControl = TiposDeControl.Buscador
            ' This Add passes a control type in place of a width, unlike the neighbouring columns.
            .Items.Add(ART_.CCSSCCUENTA, ART_.NRSUBCUENTA, TiposDeControl.Texto).SoloLectura = True
            .Items.Add(VTA_P.PRECIO, LBLprecio, 10, FORMATO_NUMERO, Nothing).SoloLectura = True
            .Items.Add(DETALLE_COLOR.CANT, LBLcantidad, 10, FORMATO_NUMERO, Nothing).SoloLectura = True
            ' The added weight item is kept in a With block so it can be disabled and given
            ' FORMATO_NUMERO in one place.
            With .Items.Add(ART_.PESO, LBLpeso, TiposDeControl.Numerico, 0, False, Nothing, GetType(Decimal))
                .Habilitado = False
                .Formato = FORMATO_NUMERO
            End With
            .Tipo = TiposDeGrillas.Small

        End With

        ' Voucher-side list grid with the same keys as DGListas minus the plain-unit, discount and
        ' barcode columns, and without number formats.
        With DGListComp
            .PH = Ent.PH

            .Items.Add(VTA_P.NR_VTA_P, VTA_P.DSNR_VTA_P, 0, , Nothing).Oculto = True
            .Items.Add(ART_.DSLISTA, VTA_P.DSLISTA, 15, VTA_P.FILTROLISTA, Nothing).TipoControl = TiposDeControl.Buscador
            .Items.Add(ART_.PROVEEDOR, ART_.DSPROVEEDOR, 20, , Nothing).SoloLectura = True
            .Items.Add(GS_.UNIDADPRESENTACION, GS_.DSUNIDADPRESENTACION, 10, , Nothing)
            .Items.Add(VTA_P.PRECIOMODIFICADO, VTA_P.PRECIOCONIVA, 10, , Nothing)
            .Items.Add(GS_.NAME, "", 0, , Nothing).Oculto = True
            .Items.Add(VTA_P.CODIGOESTADO, "", 0, , Nothing).Oculto = True
            .Items.Add(VTA_P.ACTIVO, LBLactivo, 10, , Nothing).TipoControl = TiposDeControl.CheckBox
            .Items.Add(VTA_P.NR_LISTA, "", 0, , Nothing).Oculto = True

            .Tipo = TiposDeGrillas.Small
        End With

        ' Applications grid. The hidden NRCONFRONT column keeps the row key, and the brand
        ' buscador filters on NUMDESCRIPCION + CCSCONFRONT.
        With DGAplicaciones
            .PH = Ent.PH
            .Items.Add(ART_.NRCONFRONT, ART_.LBLNRCONFRONT, 0, , Nothing).Oculto = True
            .Items.Add(ART_.NRMARCA, ART_.MARCAS, 40, NUMDESCRIPCION + ART_.CCSCONFRONT, Nothing).TipoControl = TiposDeControl.Buscador
            .Items.Add(ART_.DSCOMERCIAL, ART_.DSCOMERCIAL2, 40, , Nothing).SoloLectura = True
            .Items.Add(ART_.FILTROBUSQUEDA, ART_.DSFILTROBUSQUEDA, TiposDeControl.Texto)
            .Tipo = TiposDeGrillas.Small
        End With
        ' CargarFamilias runs after the grids are configured and before DPAtr is set up.
        CargarFamilias()

        ' The attribute panel only gets PH, three columns and scrolling here. No items are added
        ' and ReCrearControles is not called in this method.
        With DPAtr
            .PH = Ent.PH
            .columnas = 3
            .AutoScroll = True
        End With

        ' Two buttons are added to the ABM bar in GRPOculto and hidden at once, so they exist as
        ' items and controls without being shown.
        With btABM
            Dim botonOculto1 = .Items.Add(ART_.NRARTOCULTO, ART_.DSNRARTOCULTO, TiposDeControl.Boton)
            botonOculto1.Grupo = GRPOculto
            botonOculto1.Oculto = True
            Dim botonOculto2 = .Items.Add(ART_.CCSARTOCULTO, ART_.DSCCSARTOCULTO, TiposDeControl.Boton)
            botonOculto2.Grupo = GRPOculto
            botonOculto2.Oculto = True
            .ReCrearControles()
        End With

        ' DPPrecios, DPStock, DPComp and DPAtr are listed as Crud1's other panels, and four grids
        ' as its editable grids. FP, DGArt, DPDatos, DGStock and DGListComp are not added to
        ' either list.
        Crud1.OtrosPaneles.Add(DPPrecios)
        Crud1.OtrosPaneles.Add(DPStock)
        Crud1.OtrosPaneles.Add(DPComp)
        Crud1.OtrosPaneles.Add(DPAtr)
        Crud1.GrillasEditables.Add(DGPrecios)
        Crud1.GrillasEditables.Add(DGListas)
        Crud1.GrillasEditables.Add(DGComp)
        Crud1.GrillasEditables.Add(DGAplicaciones)
        ' Set after both lists are filled, so any panel or grid Crud1 reaches through them is
        ' already registered when the Inicio state is applied.
        Crud1.CambiarEstado(Estados_Panel.Inicio)

    End Sub

End Class
