' Shows a filterable list of stock movements with a running balance, and can print it or open the
' document behind a selected row. Consultar takes a snapshot of the filter panel FP into
' DiccionarioFP and starts the background worker. RunAsyncProcess fills dtStock and adds the Saldo
' column, then EndAsyncProcess binds the grid DG, lays out its columns and fills the totals panel
' DP. Printing and opening a document also run through the worker, and their real work happens in
' EndAsyncProcess. They read the snapshot from the last query, not the panel's current state.
Imports SylaVel
Imports BaseForms
Imports Comunes
Imports Krypton.Toolkit
Imports BE_Stock
Imports BE_Comprobantes
Imports System.ComponentModel
Public Class FrmConsultaMovimientosStock
    Inherits FrmBase

#Region "Variables"

    Public ComboTablas As Integer
    Public ComboRegistro As Integer
    Public FecDes As Date
    Public codigo_ As String = "" 'DESDE ABM ARTICULO
    Public deposito_ As Integer = 0 'DESDE FORMULARIO STOCK

    ''' <summary>
    ''' Helpers built in InicializarForm on every load. Every lookup, query and document check below
    ''' goes through them.
    ''' </summary>
    Private Sis As SylaVel.Sistema
    Private StockHelper As BEStock
    Private compro As COMPROBANTES

    ''' <summary>
    ''' Result of the last query. The worker writes it, and EndAsyncProcess, the print path and the
    ''' button checks read it. Nothing reads it while a query is still running.
    ''' </summary>
    Private dtStock As DataTable
    ''' <summary>
    ''' Flags read from system parameters when the form loads. contaPresu is passed to the query and
    ''' decides whether the budget combo is shown. conNroSer decides whether serial-number filters
    ''' exist and which quantity column drives the balance.
    ''' </summary>
    Private contaPresu As Boolean
    Private conNroSer As Boolean

    ''' <summary>
    ''' Filter snapshot taken by Consultar. Keys are filter item names, plus the movement combo
    ''' value that is always added. The worker, the print layout and the report title all read from
    ''' this same snapshot.
    ''' </summary>
    Private DiccionarioFP As Dictionary(Of String, Object)

#End Region


#Region "Formularios"
    ''' <summary>
    ''' Runs on the first Show. Helpers and parameters must be loaded before the controls are built,
    ''' because ConfigurarControles reads contaPresu and conNroSer.
    ''' </summary>
    Private Sub FrmConsultaMovimientosStock_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        InicializarForm()
        ConfigurarControles()

        ' When the form is opened with a preset article or warehouse, the query runs at once. The
        ' matching filter values come from FP_NecesitoValorPorDefecto.
        If Not String.IsNullOrEmpty(codigo_) OrElse deposito_ <> 0 Then
            Consultar()
        End If

    End Sub

#End Region


#Region "FP"

    Private Sub FP_Consultar(cp As Dictionary(Of String, Object)) Handles FP.Consultar
        ' A new query is ignored while the worker is busy, so dtStock and DiccionarioFP are not
        ' replaced mid-run.
        If Not BW1.IsBusy Then Consultar()
    End Sub

    ''' <summary>
    ''' Supplies the search helper for each lookup-type filter item, chosen by item name. Most
    ''' lookups read one table with a fixed limit of 500.
    ''' </summary>
    Private Sub FP_NecesitoBuscadorHelper(d As DataItem, ByRef bh As IBuscadorHelper) Handles FP.NecesitoBuscadorHelper
        Select Case d.Nombre

            Case cimFILTROARTICULO
                bh = Sis.GetBusHelperArt(False, True, Nothing, False, 0, False, False, 0, 0, False, True, 0, False, False)

            Case cimCODIGOCAJA
                bh = Sis.GetBuscadorHelperXTabla(TN.CAJAS, tC.DENOMINACION, Nothing, cSELECCIONAR, 500, "", "")

            Case cimDEPOSITOS
                bh = Sis.GetBuscadorHelperXTabla(TN.DEPOSITOS, tC.NOMBRE, Nothing, "", 500, "", "")

            Case cimNUMCOMPROBANTE
                bh = Sis.GetBuscadorHelperXTabla(TN.COMPROBANTES, tC.NOMBRE, Nothing, "", 500, "", "")

            Case cimSUCURSAL
                bh = Sis.GetBuscadorHelperXTabla(TN.SUCURSALES, tC.NOMBRE, Nothing, "", 500, "", "")

            Case cmbCUENTACONTABLE
                bh = Sis.GetBusHelperCuentas(0, Nothing, False, False)

            Case cimPUNTODEVENTA
                bh = Sis.GetBuscadorHelperXTabla(TN.PUNTODEVENTA, tC.NOMBRE, Nothing, "", 500, "", "")

            Case cimCLIENTE
                bh = Sis.GetBuscadorHelperXTabla(TN.CLIENTES, tC.NOMBRE, Nothing, "", 500, "", "")

            Case cimPROVEEDOR
                bh = Sis.GetBuscadorHelperXTabla(TN.PROVEEDORES, tC.NOMBRE, Nothing, "", 500, "", "")

            Case cimGRUPOS
                bh = Sis.GetBuscadorHelperXTabla(TN.ARTGRUPOS, tC.NOMBRE, Nothing, "", 500, "", "")

        End Select

    End Sub

    Private Sub FP_NecesitoComboBox(d As DataItem, ByRef cbo As KryptonComboBox) Handles FP.NecesitoComboBox
        Select Case d.Nombre
            ' Options are built in memory. Each value is the pair's key, matched by the code
            ' column name set as ValueMember.
            Case cimTIPOMOV
                Dim l As New List(Of KeyValuePair(Of Integer, String))
                l.Add(New KeyValuePair(Of Integer, String)(0, "Ventas y Compras"))
                l.Add(New KeyValuePair(Of Integer, String)(1, "Ventas"))
                l.Add(New KeyValuePair(Of Integer, String)(2, "Compras"))
                l.Add(New KeyValuePair(Of Integer, String)(3, "Movimientos de Stock"))
                cbo.DataSource = l
                cbo.DisplayMember = tC.DESCRIPCION
                cbo.ValueMember = tC.CODIGO

            Case cmbPRESUPUESTO
                Dim lPre As New List(Of KeyValuePair(Of Integer, String))
                lPre.Add(New KeyValuePair(Of Integer, String)(0, "Consolida Presupuestos"))
                lPre.Add(New KeyValuePair(Of Integer, String)(1, "Contabiliza Presupuestos"))
                lPre.Add(New KeyValuePair(Of Integer, String)(2, "No Contabiliza Presupuestos"))
                cbo.DataSource = lPre
                cbo.DisplayMember = tC.DESCRIPCION
                cbo.ValueMember = tC.CODIGO

            Case cimPUNTODEVENTA
                cbo.DataSource = Sis.GetTablaDatos(TN.PUNTODEVENTA, "", tC.DETALLE, "")
                cbo.DisplayMember = tC.DETALLE
                cbo.ValueMember = tC.NROPTOVTA
                ' The point-of-sale combo is only editable for users holding the point-of-sale
                ' permission.
                FP.Items(d.Nombre).Control.Enabled = Ent.UH.TienePermiso(PERMISOS.PUNTOVTA)


            ' The movement combo's value has two uses. Any value other than 0 switches to the
            ' grouped, priced layout, and 5 means valuation. Users without the stock-detail
            ' permission get a single blank option with value 0, so they always see the plain
            ' layout.
            Case cmbMovimientos
                Dim l As New List(Of KeyValuePair(Of Integer, String))
                If Ent.UH.TienePermiso(PERMISOS.STKDETALLE) Then
                    l.Add(New KeyValuePair(Of Integer, String)(0, "Todos"))
                    l.Add(New KeyValuePair(Of Integer, String)(1, "Ventas"))
                    l.Add(New KeyValuePair(Of Integer, String)(2, "Movimientos de Stock"))
                    l.Add(New KeyValuePair(Of Integer, String)(3, "Compras"))
                    l.Add(New KeyValuePair(Of Integer, String)(4, "Ventas Facturadas No Remitidas"))
                    l.Add(New KeyValuePair(Of Integer, String)(5, "Valuar"))
                Else
                    l.Add(New KeyValuePair(Of Integer, String)(0, ""))
                End If
                cbo.DataSource = l
                cbo.DisplayMember = tC.DESCRIPCION
                cbo.ValueMember = tC.CODIGO

            Case cimLISTAPRECIOS
                ' Price lists are loaded from the database each time the combo is built.
                Dim dt As New LISTAPRECIOS(Ent)
                dt.Consultar(dt.dt)
                cbo.DataSource = dt.dt
                cbo.ValueMember = tC.CODLISTA
                cbo.DisplayMember = tC.DENOMINACION

        End Select
    End Sub

    Private Sub FP_ComboChange(d As DataItem) Handles FP.ComboChange
        Select Case d.Nombre
            Case cmbMovimientos
                ' Only the valuation option (5) uses the price-list and detailed-view filters, so
                ' both are shown only then. When shown, an unselected price list defaults to the
                ' first entry so the query always gets a list.
                Dim valuar As Boolean = d.ValInt32 = 5
                FP.Ocultar(FP.Items(cimLISTAPRECIOS), Not valuar)
                FP.Ocultar(FP.Items(cimVERDETALLADO), Not valuar)

                If valuar Then
                    Dim c As KryptonComboBox = TryCast(FP.Items(cimLISTAPRECIOS).Control, KryptonComboBox)
                    If c IsNot Nothing AndAlso c.Items.Count > 0 AndAlso c.SelectedIndex < 0 Then c.SelectedIndex = 0
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Pre-fills and ticks the article or warehouse filter when the caller set codigo_ or deposito_
    ''' before showing the form.
    ''' </summary>
    Private Sub FP_NecesitoValorPorDefecto(d As DataItem) Handles FP.NecesitoValorPorDefecto
        Select Case d.Nombre
            Case cimFILTROARTICULO
                If Not String.IsNullOrEmpty(codigo_) Then
                    FP.MarcarItem(d, True)
                    d.Valor = codigo_
                End If
            Case cimDEPOSITOS
                If deposito_ > 0 Then
                    FP.MarcarItem(d, True)
                    d.Valor = deposito_
                End If
        End Select
    End Sub

    Private Sub FP_NecesitoRecargarEnLeave(DataItem As DataItem) Handles FP.NecesitoRecargarEnLeave
        Select Case DataItem.Nombre
            Case cimTIPOMOV
                Dim RecargaNroPresupuesto = contaPresu And Ent.UH.TienePermiso(PERMISOS.PRESUP_ESVTACON)
        End Select
    End Sub

#End Region

#Region "DG"
    ''' <summary>
    ''' A double-click does the same as the open-document button, including its checks.
    ''' </summary>
    Private Sub DG_DobleClick(sender As Object, e As EventArgs) Handles DG.DobleClick
        If DG.FilaSeleccionada IsNot Nothing Then
            BTOpciones_HizoClick(BTOpciones.Items(btnVERCOMPROBANTE))
        End If
    End Sub
#End Region

#Region "BT"
    Private Sub BTGeneral_HizoClick(d As DataItem) Handles BTGeneral.HizoClick
        Select Case d.Nombre
            Case btnCERRAR
                Me.Close()
        End Select
    End Sub

    Private Sub BTOpciones_HizoClick(d As DataItem) Handles BTOpciones.HizoClick
        Select Case d.Nombre
            Case btnVERCOMPROBANTE
                ' All three checks are needed before opening a document: a query has run, it
                ' returned rows, and a row is selected. The document form itself is opened later
                ' in EndAsyncProcess.
                If IsNothing(dtStock) = False AndAlso dtStock.Rows.Count > 0 AndAlso DG.FilasSeleccionadas.Count > 0 Then
                    BW1.RunWorkerAsync(argument:=SubProcesos.VERDETALLECOMPRO)
                Else
                    MsgBox(MENSAJES.ELIJALOMQUESEA, MsgBoxStyle.Information, MSGTIT.INFO)
                End If

            Case btnIMPRIMIR
                ' Printing needs rows. The report layout is built in EndAsyncProcess.
                If IsNothing(dtStock) = False AndAlso dtStock.Rows.Count > 0 Then
                    BW1.RunWorkerAsync(argument:=SubProcesos.IMPRIMIR)
                Else
                    MsgBox(MENSAJES.NOHAYDATOS, MsgBoxStyle.Information, MSGTIT.INFO)
                End If

        End Select

    End Sub

#End Region

#Region "Asincronismo"
    ''' <summary>
    ''' Runs on the worker thread. It stores the worker and its event args on Ent, then reports
    ''' progress 0 before starting. Only the query does real work here. Opening a document and
    ''' printing pass straight through to EndAsyncProcess.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e

        Worker.ReportProgress(0, INICIO)

        Select Case e.Argument.ToString
            Case SubProcesos.CONSULTAR
                ' Running balance over the rows in the order the query returns them. Quantities 5,
                ' -2 and 3 give Saldo values of 5, 3 and 6.
                Dim k As Double = 0.00
                dtStock = StockHelper.ConsultarMovimientosStock(DiccionarioFP, conNroSer, contaPresu)
                If Not dtStock Is Nothing Then
                    dtStock.Columns.Add("Saldo", Type.GetType("System.Double"))
                    For Each r As DataRow In dtStock.Rows
                        ' When serial numbers are enabled and the serial filter is ticked, the
                        ' balance adds the per-serial quantity. Otherwise it adds the real
                        ' quantity.
                        If conNroSer AndAlso DiccionarioFP.ContainsKey(cimSERIAL) AndAlso NNBoolean(DiccionarioFP.Item(cimSERIAL)) Then
                            k += NNDecimal(r.Item(tD.CANT))
                        Else
                            k += NNDecimal(r.Item(tDSDC.CANTIDADREAL))
                        End If
                        r.Item("Saldo") = k
                    Next
                End If
            Case SubProcesos.VERDETALLECOMPRO
        End Select
    End Sub

    ''' <summary>
    ''' Runs after the worker finishes and does all UI work for the chosen sub-process.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        Cursor.Current = Cursors.WaitCursor

        Select Case CurrentAsyncProcess
            Case SubProcesos.CONSULTAR
                ' A Nothing table means the query failed to return data, as opposed to returning
                ' no rows. In that case the grid is left as it is.
                If dtStock Is Nothing Then
                    MsgBox(MENSAJES.NORECUPERARDATOS, MsgBoxStyle.Exclamation, MSGTIT.INFO)
                    Exit Sub
                End If

                Dim Agrupados As Boolean = FP.Items(cmbMovimientos).ValInt32 <> 0
                ' Serial mode shows the serial number and per-item quantity and hides the
                ' real-quantity column. The description columns are narrowed to make room.
                Dim SoloSeriados = conNroSer AndAlso DiccionarioFP.ContainsKey(cimSERIAL) AndAlso NNBoolean(DiccionarioFP.Item(cimSERIAL))

                If SoloSeriados Then

                    DG.Items(tDSDC.NUMSERIE).Oculto = False
                    DG.Items(tD.CANT).Oculto = False
                    DG.Items(tDSDC.CANTIDADREAL).Oculto = True
                    DG.Items(tC.TIPODEARTICULO).Ancho = 12
                    DG.Items(tC.DENOMINACION).Ancho = 14
                Else

                    DG.Items(tDSDC.NUMSERIE).Oculto = True
                    DG.Items(tD.CANT).Oculto = True
                    DG.Items(tDSDC.CANTIDADREAL).Oculto = False
                    DG.Items(tC.TIPODEARTICULO).Ancho = 14
                    DG.Items(tC.DENOMINACION).Ancho = 16

                End If

                ' The unit-price column appears only in the grouped layout, which is any movement
                ' option other than 0.
                DG.Items(cimPRECIOUNITARIO).Oculto = Not Agrupados

                If Agrupados Then
                    DG.Items(tD.CODIGO).Ancho = 8
                    DG.Items(tC.COMPROBANTE).Ancho = 7
                    DG.Items(tC.TIPODEARTICULO).Ancho = 8
                    DG.Items("Saldo").Ancho = 10
                    DG.Items(cimPRECIOUNITARIO).Ancho = 11
                Else

                    DG.Items(tD.CODIGO).Ancho = 10
                    DG.Items(tC.COMPROBANTE).Ancho = 10
                    DG.Items("Saldo").Ancho = 8

                End If

                DG.DSource = dtStock
                DG.SetearGrilla()

                DG.Pie = INFOREG & dtStock.Rows.Count

                ' The footer sums the real-quantity column and, in the grouped layout, the
                ' unit-price column when the result has one. The price total is shown rounded to 2
                ' decimals, in the DP item that reuses the movement combo's name.
                Dim CantReal As Decimal = 0.0
                Dim ImporteValuado As Decimal = 0.0
                Dim tPrecio = dtStock.Columns.Contains(cimPRECIOUNITARIO)

                For Each r As DataRow In dtStock.Rows
                    CantReal += NNDecimal(r.Item(tDSDC.CANTIDADREAL))

                    If Agrupados Then
                        If tPrecio Then ImporteValuado += NNDecimal(r.Item(cimPRECIOUNITARIO))
                    End If
                Next
                DP.items("SALDO").Valor = CantReal

                If Agrupados Then
                    DP.Ocultar(DP.items(cmbMovimientos), False)
                    DP.items(cmbMovimientos).Formato = FORMATOMONEDANDEC
                    DP.items(cmbMovimientos).Valor = Math.Round(ImporteValuado, 2)
                Else
                    DP.Ocultar(DP.items(cmbMovimientos), True)
                End If
            Case SubProcesos.VERDETALLECOMPRO
                ' Opens the document for the selected row on the UI thread.
                ConsultarDetalleComprobante()
            Case SubProcesos.IMPRIMIR
                Dim llevaImporteValuado = Me.FP.Items(cmbMovimientos).ValInt32 <> 0
                Dim includeListaPrecio = DiccionarioFP.ContainsKey(cimLISTAPRECIOS)
                Dim includeSerial = conNroSer AndAlso DiccionarioFP.ContainsKey(cimSERIAL) AndAlso NNBoolean(DiccionarioFP.Item(cimSERIAL))

                With FastReportes1
                    .PH = Ent.PH
                    .Items.Clear()
                    ' Landscape is used when the grouped layout is active or a price list was part
                    ' of the snapshot. In that case the column set comes from
                    ' AgregarColumnasImpresionApaisada.
                    .Apaisada = If(llevaImporteValuado, True, includeListaPrecio)

                    If .Apaisada Then
                        AgregarColumnasImpresionApaisada(llevaImporteValuado, includeSerial)
                    Else
                        .Items.Add(cimFECHAHORA, cFECHA, 10, FORMATOFECHAHORA, Nothing)
                        'Para que sea mas ancha.

                        .Items.Add(tC.NUMERO, tC.NROINT, 5, "", Nothing)
                        .Items.Add(cimRAZONSOCIAL, cimENTIDAD, 14, "", Nothing)
                        .Items.Add(tD.CODIGO, cimARTICULO1, 14, "", Nothing)
                        .Items.Add(tC.TIPODEARTICULO, cDETALLE, 15, "", Nothing)
                        .Items.Add(tC.TIPODECOMPROBANTES, tC.TIPO, 5, "", Nothing)
                        .Items.Add(tC.DENOMINACION, tC.NRO, 20, "", Nothing)


                        ' In serial mode the portrait report adds serial and quantity columns and
                        ' narrows the detail and number columns to fit.
                        If includeSerial Then
                            .Items.Add(tDSDC.NUMSERIE, cNUMEROSE, 10, "", Nothing)
                            .Items.Add(tD.CANT, cimCANTIDAD, 5, "", Nothing)
                            .Items(tC.TIPODEARTICULO).Ancho = 12
                            .Items(tC.DENOMINACION).Ancho = 15
                        Else
                            .Items.Add(tDSDC.CANTIDADREAL, cimCANTIDAD, 7, "", Nothing)
                        End If

                        .Items.Add("SALDO", cSALDO, 10, "", Nothing)
                    End If

                    ' Prints from the grid's data view, so the report follows the grid's current
                    ' sort and filter.
                    .dv = DG.GetDataTable.DefaultView
                    .Imagen = BaseForms.FuncionesFront.ByteToImage(Ent.Logo)
                    .Titulo = TituloImpresion(llevaImporteValuado)
                    .Filtros = FP.FiltrosAplicados
                    .Fecha = FECHAEMISION & Date.Now.ToShortDateString
                    .Total = REGSTOTAL & NNString(dtStock.Rows.Count)
                    .PieDePagina = Ent.Empresa.NOMBRE_ & GUION & Ent.Usuario.NOMBRE_
                    .PreView()

                End With
        End Select
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Expects FastReportes1.Items to have just been cleared. Fixed columns are added first, and
    ''' the detail and number columns start at width 0. The space left out of 100 is then split
    ''' 40/60 between them. Without serials or valuation the fixed widths sum to 58, so 42 remain:
    ''' detail gets CInt(16.8) = 17 and number gets 25. With valuation the fixed widths sum to 75,
    ''' so 25 remain, split 10 and 15.
    ''' </summary>
    Private Sub AgregarColumnasImpresionApaisada(ByVal valuar As Boolean, ByVal detallado As Boolean)

        With FastReportes1.Items
            .Add(cimFECHAHORA, cFECHA, 7, FORMATOFECHAHORA, Nothing)
            .Add(tC.NUMERO, tC.NROINT, 4, "", Nothing)
            .Add(cimRAZONSOCIAL, cimENTIDAD, 10, "", Nothing)
            .Add(tD.CODIGO, cimARTICULO1, 9, "", Nothing)

            .Add(tC.COMPROBANTE, cCOMPROBANTE, 7, "", Nothing)
            Dim cdetalle = .Add(tC.TIPODEARTICULO, FrmConsultaMovimientosStock.cDETALLE, 0, "", Nothing)
            .Add(tC.TIPODECOMPROBANTES, cimTCOMPRO, 8, "", Nothing)

            Dim citconcepto = .Add(tC.DENOMINACION, tC.NRO, 0, "", Nothing)

            If detallado Then
                .Add(tDSDC.NUMSERIE, cNUMEROSE, 8, "", Nothing)
                .Add(tD.CANT, cimCANTIDAD, 5, "", Nothing)
            Else
                .Add(tDSDC.CANTIDADREAL, cimCANTIDAD, 6, "", Nothing)
            End If

            .Add("Saldo", cSALDO, 7, "", Nothing)

            If valuar Then
                .Add(tD.PRECIOVENTAPOND, cimBOOLE, 8, TIPOMONEDANDEC, Nothing)
                .Add(cimPRECIOUNITARIO, cimPRECIO, 9, TIPOMONEDANDEC, Nothing)
            End If

            Dim al = 100 - .Sum(Function(x) x.Ancho)

            cdetalle.Ancho = CInt(al * 0.4)
            citconcepto.Ancho = al - cdetalle.Ancho

        End With

    End Sub

    ''' <summary>
    ''' Report title. The cimFECHAHASTA item is a Fecha control captioned cimHASTA, so it supplies
    ''' the end date.
    ''' </summary>
    Private Function TituloImpresion(ByVal valuar As Boolean) As String
        ' Builds the date-range line from the snapshot, adding only the bounds that were filtered.
        ' In valuation mode a second line adds the chosen combo texts.
        Dim r As String
        Dim c = MOVIMIENTOSENTRE
        Dim conDesde = DiccionarioFP.ContainsKey(cimFECHADESDE)
        Dim conHasta = DiccionarioFP.ContainsKey(cimFECHAHASTA)
        If conDesde Then c &= DESDE & NNDateTime(DiccionarioFP.Item(cimFECHADESDE)).ToShortDateString
        If conHasta Then c &= HASTA & NNDateTime(DiccionarioFP.Item(cimFECHAHASTA)).ToShortDateString
        If Not valuar Then
            r = c
        Else
            Dim t = TIPO & TextoCombo(cmbMovimientos)
            If FP.Items(cmbMovimientos).ValInt32 = 5 Then
                ' The inventory date is the date-only part of the end-date filter, but only when
                ' that filter is set and the detailed view was ticked. Otherwise it is today.
                Dim d As Date = If(conHasta AndAlso DiccionarioFP.ContainsKey(cimVERDETALLADO) AndAlso NNBoolean(DiccionarioFP.Item(cimVERDETALLADO)), NNDateTime(DiccionarioFP.Item(cimFECHAHASTA)).Date, Date.Today)
                t &= COMA & TextoCombo(cimLISTAPRECIOS) & INVENTARIOS & d.ToShortDateString
            End If
            r = c & vbNewLine & t
        End If
        Return r
    End Function

    ''' <summary>
    ''' Returns the text the combo currently displays, or an empty string when the item's control is
    ''' not a combo.
    ''' </summary>
    Private Function TextoCombo(nombre As String) As String
        Dim c As KryptonComboBox = TryCast(FP.Items(nombre).Control, KryptonComboBox)
        If c Is Nothing Then Return ""
        Return c.Text
    End Function

#End Region

#Region "Metodos"

    Private Sub InicializarForm()
        Sis = New SylaVel.Sistema(Ent)
        StockHelper = New BEStock(Ent)
        compro = New COMPROBANTES(Ent)

        ' When the budget parameter cannot be read, budgets are treated as not counted. When the
        ' serial parameter cannot be read, conNroSer keeps its default of False.
        If Ent.PH.Setear(PARAMETROS.STKPRESUP) Then
            contaPresu = Ent.PH.BOOLE1_
        Else
            contaPresu = False
        End If

        If Ent.PH.Setear(PARAMETROS.STKNROSERIE) Then
            conNroSer = Ent.PH.BOOLE1_
        End If

    End Sub

    Private Sub ConfigurarControles()

        With BTOpciones
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add(btnVERCOMPROBANTE, cimABRIRCOMPROBANTE, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Grupo = MENU_VER
            .Items.Add(btnIMPRIMIR, cimIMPRIMIR, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .ReCrearControles()
        End With

        With BTGeneral
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add(btnCERRAR, cimSALIR, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .ReCrearControles()
        End With

        ' Filter panel layout. Items marked hidden before ReCrearControles never show. The
        ' price-list and detailed-view items are hidden after the controls exist, so
        ' FP_ComboChange can show them later.
        With FP
            .Columnas = 4
            .PH = Ent.PH
            .Height = 220

            .Items.Add(cimFILTROARTICULO, cimARTICULO, TiposDeControl.Buscador, 0, True, Nothing, GetType(Int32), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)

            '---------------------------------------------------------------------------------------
            .Items.Add(cimFILTRODETALLE, cimDETALLE, TiposDeControl.TextBox, 0, True, Nothing, GetType(Int32), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            '---------------------------------------------------------------------------------------

            .Items.Add(cimFECHADESDE, cFECHADESDE, TiposDeControl.Fecha, 0, True, Nothing, GetType(DateTime), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)

            .Items.Add(cimFECHAHASTA, cimHASTA, TiposDeControl.Fecha, 0, True, Nothing, GetType(DateTime), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)

            .Items.Add(cimDEPOSITOS, cDEPOSITO, TiposDeControl.Buscador, 0, True, Nothing, GetType(Int32), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cimNUMEROSE, cNROSERIE, TiposDeControl.TextBox, 0, True, Nothing, GetType(Int32), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cimNUMCOMPROBANTE, cCOMPROBANTE, TiposDeControl.Buscador, 0, True, Nothing, GetType(Int32), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cimCODIGOCAJA, cCAJA, TiposDeControl.Buscador, 0, True, Nothing, GetType(Int32), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cimSUCURSAL, cSUCURSAL, TiposDeControl.Buscador, 0, True, Nothing, GetType(Int32), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cimTIPOMOV, cESTADO, TiposDeControl.Combo, 0, False, Nothing, GetType(Int32), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cmbPRESUPUESTO, cPRESUPUESTO, TiposDeControl.Combo, 0, False, Nothing, GetType(Int32), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cmbCUENTACONTABLE, cimCUENTA, TiposDeControl.Buscador, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cimPUNTODEVENTA, cPUNTODEVENTA, TiposDeControl.Combo, 0, True, Nothing, GetType(DateTime), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cimCLIENTE, cCLIENTE, TiposDeControl.Buscador, 0, True, Nothing, GetType(Int32), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cimPROVEEDOR, cPROVEEDOR, TiposDeControl.Buscador, 0, True, Nothing, GetType(Int32), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cimGRUPOS, cGRUPO, TiposDeControl.Buscador, 0, True, Nothing, GetType(Int32), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)

            .Items.Add(cmbMovimientos, cimPRECIO, TiposDeControl.Combo, 0, False, Nothing, GetType(Int32), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cimLISTAPRECIOS, cLISTAPRECIOS, TiposDeControl.Combo, 0, False, Nothing, GetType(Int32), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)

            .Items.Add(cimVERDETALLADO, cVERDETALLADO, TiposDeControl.Check, 0, False, Nothing, GetType(Boolean), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(cimSERIAL, cSERIAL, TiposDeControl.Check, 0, False, Nothing, GetType(Boolean), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)

            ' The budget combo is visible only when budgets are counted and the user holds the
            ' matching permission.
            If Not (contaPresu And Ent.UH.TienePermiso(PERMISOS.PRESUP_ESVTACON)) Then .Items(cmbPRESUPUESTO).Oculto = True
            If Not conNroSer Then
                .Items(cimNUMEROSE).Oculto = True
                .Items(cimSERIAL).Oculto = True
            End If

            .ReCrearControles()

            .Ocultar(.Items(cimLISTAPRECIOS), True)
            .Ocultar(.Items(cimVERDETALLADO), True)

        End With

        ' Column keys match the names in the query result, plus the Saldo column the worker adds.
        ' Widths are changed per query in EndAsyncProcess.
        With DG
            .PH = Ent.PH
            .Items.Add(cimFECHAHORA, cFECHA, 8, "", Nothing)
            .Items.Add(tC.NUMERO, tC.NROINT, 5, "", Nothing)
            .Items.Add(cimRAZONSOCIAL, cRazonSoc, 11, "", Nothing)

            .Items.Add(tD.CODIGO, cimARTICULO1, 10, "", Nothing)
            .Items.Add(tC.COMPROBANTE, cCOMPROBANTE, 10, "", Nothing)

            .Items.Add(tC.TIPODEARTICULO, cDETALLE, 8, "", Nothing)

            .Items.Add(tC.TIPODECOMPROBANTES, cimTCOMPRO, 10, "", Nothing)
            .Items.Add(tC.DENOMINACION, tC.NRO, 8, "", Nothing)

            .Items.Add(tDSDC.NUMSERIE, cimNROSERIE, 10, "", Nothing)
            .Items.Add(tD.CANT, cimCANTIDAD, 5, "", Nothing)

            .Items.Add(tDSDC.CANTIDADREAL, cCANTIDAD, 8, "", Nothing)
            .Items.Add("Saldo", cimSALDO, 8, "", Nothing)

            .Items.Add(cimPRECIOUNITARIO, cimPRECIO, 10, TIPOMONEDANDEC, Nothing)
            .Tipo = TiposDeGrillas.VarianteLibre
            .Items(cimPRECIOUNITARIO).Oculto = True
        End With

        ' Totals panel with the real-quantity balance and the valued amount. The valued amount
        ' stays hidden until a grouped query fills it.
        With DP
            .PH = Ent.PH
            .columnas = 4
            .Height = 70
            .Caption = INFOTOTALES
            .items.Add("SALDO", cCANTIDADREAL, TiposDeControl.Decimal, 0, True, Nothing, Nothing, Nothing, Nothing, True, 0, 0, "", True, "", Nothing)
            .items.Add(cmbMovimientos, cimPRECIO, TiposDeControl.TextBox, 0, True, Nothing, GetType(Double), Nothing, Nothing, True, 0, 0, "", True, "", Nothing).Formato = FORMATOMONEDANDEC
            .ReCrearControles()
            .Ocultar(.items(cmbMovimientos), True)

        End With
    End Sub

    Private Sub Consultar()

        ' Without at least one restrictive filter, the user must confirm before a possibly large
        ' query runs.
        If HayFiltroRestrictivo() OrElse MsgBox(cMENSAJELARGO, MsgBoxStyle.Question + MsgBoxStyle.YesNo, MSGTIT.INFO) = MsgBoxResult.Yes Then

            DG.Reset()
            ' The snapshot gets the movement option even when its filter is not ticked, so the
            ' query always knows the mode. The price list and detailed flag are added only for
            ' valuation (5). Otherwise the detailed flag is removed so it cannot affect the query
            ' or the report title.
            DiccionarioFP = FP.Filtros

            DiccionarioFP(cmbMovimientos) = FP.Items(cmbMovimientos).ValInt32

            If FP.Items(cmbMovimientos).ValInt32 = 5 Then
                DiccionarioFP(cimLISTAPRECIOS) = FP.Items(cimLISTAPRECIOS).ValInt32
                DiccionarioFP(cimVERDETALLADO) = FP.Items(cimVERDETALLADO).ValBoolean
            Else
                DiccionarioFP.Remove(cimVERDETALLADO)
            End If

            BW1.RunWorkerAsync(argument:=SubProcesos.CONSULTAR)
        End If
    End Sub


    ''' <summary>
    ''' Only these eight filters count as restrictive. Filtering only by cash box, branch, document,
    ''' account or point of sale still triggers the confirmation prompt.
    ''' </summary>
    Private Function HayFiltroRestrictivo() As Boolean
        Return FP.Items(cimFILTROARTICULO).Marcado _
            OrElse FP.Items(cimFILTRODETALLE).Marcado _
            OrElse FP.Items(cimFECHADESDE).Marcado _
            OrElse FP.Items(cimFECHAHASTA).Marcado _
            OrElse FP.Items(cimDEPOSITOS).Marcado _
            OrElse FP.Items(cimCLIENTE).Marcado _
            OrElse FP.Items(cimPROVEEDOR).Marcado _
            OrElse FP.Items(cimGRUPOS).Marcado
    End Function

#Region "Traer los detalles de los doc"

    ''' <summary>
    ''' Takes the document code from the selected row's number column and the record number from its
    ''' record-item column. The code must pass validation before the document is opened.
    ''' </summary>
    Public Sub ConsultarDetalleComprobante()
        Dim NCOMPROBANTE As String = NNString(DG.FilaSeleccionada.Item(tC.NUMERO))
        Dim NITEM As Integer = NNInt32(DG.FilaSeleccionada.Item(cimNRECNROITEM))
        compro.CODIGO_ = NCOMPROBANTE
        If Not compro.Validar() Then
            MsgBox(MENSAJES.NROCBTEINCORRECTO, MsgBoxStyle.Critical, MSGTIT.INFO)
        Else
            ' The user needs either the general permission or the permission for this specific
            ' document code. The document's table and type then decide which form opens. Any other
            ' combination shows an information message instead.
            If Ent.UH.TienePermiso(PERMISOS.VENTCOMP_EDL) OrElse Ent.UH.TienePermiso(PERMISOS.VENTCOMP & compro.CODIGO_) Then
                Select Case compro.TABLA_

                    Case TN.VENCOMPROBANTES

                        Select Case compro.TIPO_
                            Case COMPROBANTES.Tipos.Facturas, COMPROBANTES.Tipos.CreditoDebito, COMPROBANTES.Tipos.Remitos, COMPROBANTES.Tipos.Pedidos
                                Dim f As New FrmVenCom
                                f.UseCase = USECASE_FORCONS & compro.CODIGO_
                                f.MostrarDatos(NITEM, "", Nothing, False)

                            Case COMPROBANTES.Tipos.Recibos, COMPROBANTES.Tipos.Pagos
                                Dim f As New FrmCobPag
                                f.UseCase = USECASE_FORCONS & compro.CODIGO_
                                f.MostrarDatos(NITEM, 0)

                            Case Else
                                MsgBox(cMENSAJENOREMNOCTE, MsgBoxStyle.Information, MSGTIT.INFO)
                        End Select

                    Case TN.NOCONTABLE
                        Dim f As New FrmNoCon
                        f.Parametros = McNOCONTABLE & NITEM & McNOCONTABIT & compro.CODIGO_
                        f.MostrarDatos(NITEM, "", Nothing)

                    Case TN.PEDIDOSDEVENTAS
                        MsgBox(cMENSAJENOREMNOCTE, MsgBoxStyle.Information, MSGTIT.INFO)

                    Case TN.MOVIMIENTOSDESTOCK

                        Select Case compro.TIPO_
                            Case COMPROBANTES.Tipos.MovimientosDeStock
                                Dim f As New FrmMovimientosDeStock
                                f.Parametros &= cMOVSTOCK & NITEM & cMOVSTOCKIT & compro.CODIGO_
                                f.Show()
                            Case Else
                                MsgBox(cMENSAJENOREMNOCTE, MsgBoxStyle.Information, MSGTIT.INFO)
                        End Select

                    Case Else
                        MsgBox(MENSAJES.NOCONSDETCBTE, MsgBoxStyle.Information, MSGTIT.INFO)
                End Select
            Else
                SinPermiso(MENSAJES.SINPERMISO & Ent.UH.LastUCPermisos & MENSAJES.SINPERMISOFIN)
            End If
        End If
    End Sub

#End Region

#Region "Ivocar el Form"
    ''' <summary>
    ''' Entry point for other forms. Show raises Load first, which builds the filter panel and does
    ''' not auto-query because codigo_ is empty. The filters are then set here and Consultar runs.
    ''' The article filter makes the query restrictive, so no confirmation prompt appears.
    ''' </summary>
    Public Sub MostrarDetalleMovimientos(codigo As String, Optional NroSer As String = "", Optional ByVal Ubicar As Integer = 0)
        Me.Show()

        FP.Items(cimFILTROARTICULO).Valor(True) = codigo : FP.Items(cimFILTROARTICULO).Marcado = True : FP.Tildar(FP.Items(cimFILTROARTICULO), True)
        ' Filtering by a serial number also ticks the serial check, so the balance and layout use
        ' per-serial quantities.
        If NroSer <> "" Then
            FP.Items(cimNUMEROSE).Valor(True) = NroSer
            FP.Items(cimNUMEROSE).Marcado = True
            FP.Tildar(FP.Items(cimNUMEROSE), True)
            FP.Items(cimSERIAL).Valor(True) = True
            FP.Items(cimSERIAL).Marcado = True
            FP.Tildar(FP.Items(cimSERIAL), True)
        End If

        ' A non-zero value pre-selects a document filter, narrowing the list to that document's
        ' movements.
        If Ubicar <> 0 Then
            FP.Items(cimNUMCOMPROBANTE).Valor(True) = Ubicar
            FP.Items(cimNUMCOMPROBANTE).Marcado = True
            FP.Tildar(FP.Items(cimNUMCOMPROBANTE), True)
        End If
        Consultar()
    End Sub

#End Region

#End Region

End Class
