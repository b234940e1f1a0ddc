' Lists sales negotiations in a grid, filtered through a filter panel, and lets the user export
' them to a report or delete one. On load the helpers are created, the panels, grid and buttons
' are built, and a first query starts. Each query copies the panel filters into diccionarioFP and
' runs BW1 with the QueryWithParams argument. RunAsyncProcess fills dtNegoc on the worker, and
' EndAsyncProcess then binds it to the grid. Export also goes through BW1, but the report itself
' is built in EndAsyncProcess from the grid's data. A successful delete queries again.
Imports BaseForms
Imports Comunes
Imports SylaVel
Imports BE_Ventas

Public Class FrmNegociaciones1

    ''' <summary>
    ''' Used only to supply the article search helper for the article filter.
    ''' </summary>
    Dim Sis As Sistema
    ''' <summary>
    ''' Runs the negotiation query on the background worker.
    ''' </summary>
    Dim VentasHelper As BEVentas
    ''' <summary>
    ''' Replaced with a fresh object on each delete, keyed by the selected grid row.
    ''' </summary>
    Dim Neg As NEGOCIACIONES
    Private ReadOnly Art As ARTICULOS
    ''' <summary>
    ''' Audit entry built per delete and handed to Eliminar.
    ''' </summary>
    Dim Log As LOGS
    ''' <summary>
    ''' Result of the last query. It is written on the worker thread and read by the grid binding,
    ''' the export guard and the report total. It stays Nothing until a query has finished.
    ''' </summary>
    Private dtNegoc As DataTable
    ''' <summary>
    ''' Snapshot of the filter values, taken on the UI thread in Consultar so the worker reads this
    ''' dictionary and not the panel controls.
    ''' </summary>
    Private diccionarioFP As Dictionary(Of String, Object)

    Private Sub FrmConsultaCheq_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Both helpers must exist before Consultar, because the background query calls
        ' VentasHelper.
        Sis = New Sistema(Ent)
        VentasHelper = New BEVentas(Ent2)

        ConfigurarControles()
        Consultar()

    End Sub

    ''' <summary>
    ''' Keeps at least one of the General and Clientes_No_Negociados checkboxes checked. Example:
    ''' General is on and Clientes_No_Negociados is off; the user unchecks General, so d.ValBoolean
    ''' is False, the other box is also False, and it is set to True. Checking a box, or unchecking
    ''' one while the other is on, changes nothing.
    ''' </summary>
    Protected Friend Overrides Sub FP_HizoCheck(d As DataItem)

        Try
            Select Case d.Nombre
                Case Enumerados.FilterPanels.Negociaciones_Todas
                    ' When Todas is checked the seller combo is disabled; unchecking it enables
                    ' the combo again.
                    If NNBoolean(d.Valor) Then
                        Me.FP.Items(Enumerados.FilterPanels.Negociaciones_Vendedores).Control.Enabled = False
                    Else
                        Me.FP.Items(Enumerados.FilterPanels.Negociaciones_Vendedores).Control.Enabled = True
                    End If
                Case Enumerados.FilterPanels.Negociaciones_General
                    If d.ValBoolean Then Exit Select
                    If Me.FP.Items(Enumerados.FilterPanels.Clientes_No_Negociados).ValBoolean Then Exit Select
                    Me.FP.Items(Enumerados.FilterPanels.Clientes_No_Negociados).Valor = True
                Case Enumerados.FilterPanels.Clientes_No_Negociados
                    If d.ValBoolean Then Exit Select
                    If Me.FP.Items(Enumerados.FilterPanels.Negociaciones_General).ValBoolean Then Exit Select
                    Me.FP.Items(Enumerados.FilterPanels.Negociaciones_General).Valor = True
            End Select
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Supplies the search helper only for the article filter; for any other item bh is left as
    ''' passed in.
    ''' </summary>
    Protected Friend Overrides Sub FP_NecesitoBuscadorHelper(d As DataItem, ByRef bh As IBuscadorHelper)
        Try
            Select Case d.Nombre
                Case Enumerados.FilterPanels.Negociaciones_Articulos
                    bh = Sis.GetBusHelperArt(False)
            End Select
        Catch ex As Exception
            ProcesarExcepciones(ex, GNames_.nd, GNames_.nd, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The seller combo is filled from a fresh VENDEDORES query each time it is requested. It
    ''' stores the seller number as the value and shows the name.
    ''' </summary>
    Protected Friend Overrides Sub FP_NecesitoComboBox(d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox)
        Select Case d.Nombre
            Case Enumerados.FilterPanels.Negociaciones_Vendedores
                Dim Dt As New DataTable
                Call New VENDEDORES(Ent2).Consultar(Dt)
                cbo.DataSource = Dt
                cbo.ValueMember = NameOf(VENDEDORES.NUMERO_)
                cbo.DisplayMember = NameOf(VENDEDORES.NOMBRE_)
        End Select
    End Sub

    ''' <summary>
    ''' The dictionary passed in is ignored; Consultar reads FP.Filtros itself.
    ''' </summary>
    Protected Friend Overrides Sub FP_Consultar(CriteriosDePrefiltrado As Dictionary(Of String, Object))
        Me.Consultar()
    End Sub

    Protected Friend Overrides Sub BTOpciones_HizoClick(d As DataItem)


        Select Case d.Nombre
            Case Enumerados.botopc.Negoc_Exportar.ToString

                ' Export needs a finished query that returned rows; otherwise only a notice is
                ' shown.
                If dtNegoc Is Nothing OrElse dtNegoc.Rows.Count <= 0 Then
                    MsgBox(Comunes.Mensajes.No_Ahy_Datapara_Exportar, MsgBoxStyle.Information, Comunes.Objetos.Avisos, Comunes.Mensajes.DGControlsInfoClick, GNames_.nd, 0)
                Else
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                    ' The ExportToexcel argument makes EndAsyncProcess take its report branch. If
                    ' a query is still running, the click starts nothing.
                    If (Not Me.BW1.IsBusy) Then BW1.RunWorkerAsync(GProcess_.ExportToexcel)
                End If

            Case Enumerados.botopc.Negoc_Eliminar.ToString

                ' Deleting needs a non-empty grid with a selected row.
                If Me.DG.Filas.Count > 0 AndAlso Me.DG.FilaSeleccionada IsNot Nothing Then
                    Dim Resp As Integer
                    Dim wtr As String

                    If Ent.UH.TienePermiso(Enumerados.CasosUsos.NegociacionBorrar) Then
                        wtr = GNames_.nd
                        Me.Neg = New NEGOCIACIONES(Me.Ent2)
                        With Me.Neg
                            ' Only the key is taken from the grid, read through the same Numero
                            ' column key the grid was built with. The confirmation and log text
                            ' later read CODART_, AUTORI_ and PRECIO_ from this object after
                            ' Validar.
                            .NUMERO_ = NNInt32(Me.DG.FilaSeleccionada(Enumerados.grd.Numero.ToString))


                            If Me.Neg.Validar() Then

                                Resp = FrmBase.MsgBox(Comunes.Mensajes.T_Bor_Reg & NNString(Me.Neg.NUMERO_) & Comunes.Mensajes.DeArticulo & Me.Neg.CODART_ & Comunes.Mensajes.PM, MsgBoxStyle.Question, Comunes.Objetos.Avisos, Comunes.Mensajes.DGControlsInfoClick, GNames_.nd, 0)

                                If Resp = MsgBoxResult.Yes Then
                                    ' The log records the delete use case and a description of the
                                    ' record: table, article, number, authorisation and price. It
                                    ' is passed into Eliminar.
                                    Me.Log = New LOGS(Ent2) With {
                                        .CASOUS_ = Enumerados.CasosUsos.NegociacionBorrar.ToString,
                                        .OBSERV_ = Mensajes.Tabla & Me.Neg.TableName & " " & Me.Neg.CODART_ & Mensajes.conNumeroEs & Me.Neg.NUMERO_ & " " & Mensajes.confDeAut & Me.Neg.AUTORI_ & " " & Mensajes.yconPrEs & Me.Neg.PRECIO_}

                                    If .Eliminar(GNames_.nd, Nothing, wtr, Me.Log) = False Then
                                        FrmBase.MsgBox(Comunes.Mensajes.NoSeGraboElRegistro, MsgBoxStyle.Critical, Comunes.Objetos.Avisos, Comunes.Mensajes.DGControlsInfoClick, GNames_.nd, 0)
                                    Else
                                        ' Querying again after a successful delete drops the
                                        ' removed row from the grid.
                                        Me.Consultar()
                                    End If
                                End If
                            End If
                        End With

                    Else
                        FrmBase.SinPermiso("No posee permisos para acceder a " & Ent.UH.LastUCPermisos & ".")
                    End If

                Else
                    FrmBase.MsgBox(Comunes.Mensajes.No_Elegio_Registros, MsgBoxStyle.Information, Comunes.Objetos.Avisos, Comunes.Mensajes.DGControlsInfoClick, GNames_.nd, 0)
                End If

        End Select
    End Sub

    Protected Friend Overrides Sub BTGeneral_HizoClick(d As DataItem)
        Select Case d.Nombre

            Case Enumerados.botgen.Salir.ToString
                Me.Close()

        End Select
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. Worker and e are stored on Ent before the work starts. Only
    ''' QueryWithParams does work here; ExportToexcel passes straight through to EndAsyncProcess.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Ent.Worker = Worker
        Ent.WEvent = e

        Worker.ReportProgress(0, "Consultando Datos...")
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Select Case e.Argument.ToString

            Case GProcess_.QueryWithParams
                ' Uses the filter snapshot, never the live panel controls.
                Me.dtNegoc = VentasHelper.ConsultarNegociaciones(Me.diccionarioFP)

        End Select

    End Sub

    ''' <summary>
    ''' Chooses its branch by CurrentAsyncProcess, the process the worker just finished.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)
        Select Case Me.CurrentAsyncProcess
            Case GProcess_.QueryWithParams
                If dtNegoc.Rows.Count > 0 Then
                    With Me.DG
                        .DSource = Me.dtNegoc
                        ' The footer shows the row count followed by a fixed text. For example, 25
                        ' rows give "25" plus Regobtenidos.
                        .Pie = CStr(Me.dtNegoc.Rows.Count) & Comunes.Mensajes.Regobtenidos
                        .SetearGrilla()
                    End With

                Else

                    ' An empty result leaves the grid in the state Consultar reset it to and shows
                    ' a notice instead.
                    FrmBase.MsgBox(Comunes.Mensajes.NoHayDataCriterios, MsgBoxStyle.Information, Comunes.Objetos.Avisos, Comunes.Mensajes.DGControlsInfoClick, GNames_.nd, 0)

                End If

            Case GProcess_.ExportToexcel
                ' Report columns are rebuilt from scratch on every export, with width, format and
                ' type for each. Both quantity columns use the f4 format.
                With Me.FastReportes1
                    .PH = Me.Ent.PH
                    .Items.Clear()
                    .Items.Add(KUC_FR_Items.Numero.ToString, GFriendlyName.Numero, 8, GNames_.nd, GetType(Integer))
                    .Items.Add(KUC_FR_Items.Nombre_Vendedor.ToString, GFriendlyName.NombreVendedor, 8, GNames_.nd, GetType(String))
                    .Items.Add(KUC_FR_Items.Fecha_Inicio.ToString, GFriendlyName.FechaInicio, 10, GNames_pr.fdtm, GetType(DateTime))
                    .Items.Add(KUC_FR_Items.Fecha_Vencimiento.ToString, GFriendlyName.FechaVencimiento, 10, GNames_pr.fdtm, GetType(DateTime))
                    .Items.Add(KUC_FR_Items.Codigo_Articulo.ToString, GFriendlyName.CodigoArticulo, 10, GNames_.nd, GetType(String))
                    .Items.Add(KUC_FR_Items.Nombre_Articulo.ToString, GFriendlyName.NombreArticulo, 18, GNames_.nd, GetType(String))
                    .Items.Add(KUC_FR_Items.Fecha_Entrada.ToString, GFriendlyName.FechaEntrada, 8, GNames_.nd, GetType(Integer))
                    .Items.Add(KUC_FR_Items.Cantidad_de_Entrada.ToString, GFriendlyName.CantidadEntrada, 8, GNames_.nd, GetType(Double)).Formato = GNames_pr.f4
                    .Items.Add(KUC_FR_Items.Cantidad_Restante.ToString, GFriendlyName.CantidadRestante, 12, GNames_.nd, GetType(Double)).Formato = GNames_pr.f4
                    .Items.Add(KUC_FR_Items.Nro_Lote_Importacion.ToString, GFriendlyName.NroLoteImportacion, 8, GNames_.nd, GetType(Long))

                    ' Rows come from the grid's own table view, while the total below counts
                    ' dtNegoc rows.
                    .dv = Me.DG.GetDataTable.DefaultView
                    .Imagen = FuncionesFront.ByteToImage(Me.Ent.Logo)
                    .Titulo = GFriendlyName.Negociaciones
                    ' The report header repeats the filters applied in the panel.
                    .Filtros = FP.FiltrosAplicados
                    .Fecha = Mensajes.FechaDeConsulta & DateTime.Now.ToShortDateString
                    .Total = Mensajes.CantidadDeRegistros & NNString(dtNegoc.Rows.Count)
                    .PieDePagina = Ent.Empresa.NOMBRE_ & GNames_.sep & Ent.Usuario.NOMBRE_
                    .FontSize = 8
                    .PreView()
                End With


        End Select

        ' The wait cursor set by Consultar or the export click is cleared after either branch.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Builds the button bars, the three-column filter panel and the grid columns. Each
    ''' ReCrearControles call comes after its Items are filled.
    ''' </summary>
    Public Sub ConfigurarControles()


        With Me.BTGeneral
            .PH = Me.Ent.PH
            .Items.Clear()
            .Items.Add(Enumerados.botgen.Salir.ToString, Comunes.Objetos.Salir_Nombre, TiposDeControl.BOTON_CONSULTAR, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, GNames_.nd, True, GNames_.nd)
            .ReCrearControles()
        End With

        With Me.FP
            .Columnas = 3
            .PH = Me.Ent.PH
            .Height = 100
            ' The article filter uses a search box; its helper comes from
            ' FP_NecesitoBuscadorHelper.
            .Items.Add(Enumerados.FilterPanels.Negociaciones_Articulos.ToString, GFriendlyName.CodigoArticulo, TiposDeControl.BuscadorLinea, 0, True, Nothing, GetType(String))
            ' The seller filter is a combo, filled in FP_NecesitoComboBox.
            .Items.Add(Enumerados.FilterPanels.Negociaciones_Vendedores.ToString, Comunes.CasosUsos.Vendedor, TiposDeControl.ComboBox, 0, True, Nothing, GetType(Integer))
            .Items.Add(Enumerados.FilterPanels.Negociaciones_General.ToString, GFriendlyName.NegSinNumNegPorVen, TiposDeControl.CheckBox, 0, False, Nothing, GetType(Boolean))
            .Items.Add(Enumerados.FilterPanels.Clientes_Numero_de_Negociacion_Desde.ToString, Mensajes.FP_NDN_DS, TiposDeControl.NumericUpDown, 0, True, Nothing, GetType(Integer))
            .Items.Add(Enumerados.FilterPanels.Articulos_Sin_Negociacion.ToString, GFriendlyName.ArticulosSinNegociacion2, TiposDeControl.DateTimePicker, 0, True, Nothing, GetType(DateTime))
            .Items.Add(Enumerados.FilterPanels.Clientes_No_Negociados.ToString, GFriendlyName.ClientesSinNegociacion, TiposDeControl.CheckBox, 0, False, Nothing, GetType(Boolean))
            .ReCrearControles()
            ' General starts checked, so the rule kept by FP_HizoCheck holds from the start.
            .Items(Enumerados.FilterPanels.Negociaciones_General).Valor = True
        End With

        With Me.DG
            .PH = Me.Ent.PH
            ' Column keys here must match the names that row reads use, such as Numero in the
            ' delete handler.
            .Items.Add(Enumerados.grd.Numero.ToString, GFriendlyName.Numero, 8, GNames_.nd, GetType(Integer))
            .Items.Add(Enumerados.grd.CodigoArticulo.ToString, GFriendlyName.CodigoArticulo, 10, GNames_.nd, GetType(String))
            .Items.Add(Enumerados.grd.NombreArticulo.ToString, GFriendlyName.NombreArticulo, 15, GNames_.nd, GetType(String))
            .Items.Add(Enumerados.grd.CantidadEntrada.ToString, GFriendlyName.CantidadEntrada, 9, GNames_pr.f4, GetType(Double))
            .Items.Add(Enumerados.grd.FechaEntrada.ToString, GFriendlyName.FechaDeEntrada, 8, GNames_.nd, GetType(Double))
            .Items.Add(Enumerados.grd.FechaInicio.ToString, GFriendlyName.FechaInicio, 12, GNames_.nd, GetType(DateTime))
            .Items.Add(Enumerados.grd.FechaVencimiento.ToString, GFriendlyName.FechaVencimiento, 12, GNames_.nd, GetType(DateTime))
            .Items.Add(Enumerados.grd.NombreVendedor.ToString, GFriendlyName.Vendedor, 8, GNames_.nd, GetType(String))
            .Items.Add(Enumerados.grd.CantidadRestante.ToString, GFriendlyName.CantidadRestante, 9, GNames_.nd, GetType(Double))

            .Items.Add(Enumerados.grd.NroLoteImportacion.ToString, GFriendlyName.NroLoteImportacion, TiposDeControl.CheckBox, 9, True, Nothing, GetType(Long), Nothing, Nothing, False, Nothing, 0, GNames_.nd, True)

            ' The grid is a detail-type grid, and the DP panel is hidden.
            .Tipo = TiposDeGrillas.TGConDetalle
            Me.DP.Visible = False
        End With

        With Me.BTOpciones
            .PH = Me.Ent.PH
            .Items.Clear()
            .Items.Add(Enumerados.botopc.Negoc_Nuevo.ToString, GFriendlyName.Nuevo, TiposDeControl.BOTON_CONSULTAR, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, GNames_.nd, True, GNames_.nd).Grupo = "Grupo 1"
            ' The delete button's key is the case that BTOpciones_HizoClick matches for deletion.
            .Items.Add(Enumerados.botopc.Negoc_Eliminar.ToString, Comunes.Mensajes.Bor_NegocyNegoSpClie, TiposDeControl.BOTON_CONSULTAR, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, GNames_.nd, True, GNames_.nd)
            ' The export button's caption is the same ExportToexcel value that is passed to the
            ' worker.
            .Items.Add(Enumerados.botopc.Negoc_Exportar.ToString, GProcess_.ExportToexcel, TiposDeControl.BOTON_CONSULTAR, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, GNames_.nd, True, GNames_.nd)
            .ReCrearControles()
        End With
    End Sub

    ''' <summary>
    ''' Clears the grid, takes a fresh filter snapshot and starts the background query. If BW1 is
    ''' already busy, no new query starts.
    ''' </summary>
    Public Sub Consultar()
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Me.DG.Reset()
        Me.diccionarioFP = Me.FP.Filtros

        If (Not Me.BW1.IsBusy) Then BW1.RunWorkerAsync(GProcess_.QueryWithParams)

    End Sub
End Class
