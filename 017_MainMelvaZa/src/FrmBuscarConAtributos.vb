' Implements an article search dialog in which a filter panel (DPFiltros) drives a background
' query that fills grid DG, and an attribute panel (FPAtributos) narrows DG's rows further.
' Choosing a row loads the article's image and characteristic data and writes its marca, rubro and
' subrubro into the filters. It then starts a second background run that refreshes either the
' applications tab or one grid per family. BW1 runs both jobs: RunAsyncProcess fetches tables off
' the UI thread, EndAsyncProcess binds them, and a query asked for while BW1 is busy is queued in
' consultaPendiente. Closing with OK leaves the chosen row in filaActual.
Imports BaseForms
Imports SylaVel
Imports BE_Stock
Imports Comunes
Imports Krypton.Navigator
Imports Krypton.Toolkit
Imports Krypton.Workspace

Public Class FrmBuscarConAtributos : Inherits FrmBase
    Public filaActual As DataGridViewRow
    ''' <summary>
    ''' When False, the Shown handler gives focus to DG instead of leaving it on the filters.
    ''' </summary>
    Public focusFiltro As Boolean
    Public tamañoFuente As Decimal
    ''' <summary>
    ''' Cliente and Deposito are forced into the filters of every CONSULTAR run and passed to each
    ''' per-family query, so the caller sets them before showing the form.
    ''' </summary>
    Public Cliente As Integer = 0
    Public Deposito As Integer = 0
    ''' <summary>
    ''' On input, a non-empty Texto is put into the COD filter and filtered on Shown. On output it
    ''' holds the code of the row chosen by double-click.
    ''' </summary>
    Public Texto As String = S
    Private Sis As Sistema
    ''' <summary>
    ''' Current row of DG, updated by CambioFilaSeleccionada and returned by the DG double-click
    ''' handlers.
    ''' </summary>
    Private cf As DataGridViewRow
    ''' <summary>
    ''' Last row selected in any of the dynamically created family grids. All of them share this
    ''' field through Grilla_CambioFilaSeleccionada.
    ''' </summary>
    Private filaSeleccionada As DataGridViewRow
    Private StockHelper As BEStock
    ''' <summary>
    ''' Bound to Ent3; used only in RunAsyncProcess to load the applications of the current article.
    ''' </summary>
    Private StockHelper2 As BEStock
    ''' <summary>
    ''' Written by the worker in CONSULTAR and read in EndAsyncProcess, so it must not be touched
    ''' while BW1 is busy.
    ''' </summary>
    Private dt As DataTable
    Private ComproNoConHelper As BE_Comprobantes.BEComproNoCon
    ''' <summary>
    ''' Family code taken from the row picked in the Familia lookup; RunAsyncProcess sends it in
    ''' place of the Familia filter's own value.
    ''' </summary>
    Private familia As String = S
    Private dtAplicaciones As DataTable
    Private dtFamilias As DataTable
    Private foto As Image
    ''' <summary>
    ''' whereRubro, whereSubRubro and whereMarca are passed as where clauses to the lookup helpers;
    ''' in this class they are only ever reset to empty.
    ''' </summary>
    Private whereRubro As String = S
    Private whereSubRubro As String = S
    Private whereMarca As String = S

    ''' <summary>
    ''' Marca id that the Modelo lookup was last loaded for. A different id clears the chosen model,
    ''' and 0 means no marca.
    ''' </summary>
    Private MarcaAplicacionFiltro As Integer
    ''' <summary>
    ''' Sorted attribute names joined with PtoYComa, used to skip rebuilding FPAtributos when the
    ''' attribute set has not changed.
    ''' </summary>
    Private lastAtributosKey As String = S
    ''' <summary>
    ''' True while MostrarForaneasYFiltrosAtributos writes into the filters, so the DPFiltros event
    ''' handlers ignore those changes.
    ''' </summary>
    Private actualizandoForaneas As Boolean = False
    Private ReadOnly ColorFiltroNormal As Color = Color.FromArgb(255, 230, 200)
    Private ReadOnly ColorFiltroDeshabilitado As Color = Color.FromArgb(220, 220, 220)
    ''' <summary>
    ''' Name of the selected navDatos page. COTIZARHISTORIAL loads and binds only what this page
    ''' shows.
    ''' </summary>
    Private SolapaActiva As String = S
    ''' <summary>
    ''' Set when a query is requested while BW1 is busy; several such requests collapse into one
    ''' rerun at the end of the current job.
    ''' </summary>
    Private consultaPendiente As Boolean = False

    Private Sub DG_DobleClick() Handles DG.DobleClick
        If cf IsNot Nothing Then
            filaActual = cf
            Me.Texto = cf.Cells(Cns.Codigo).Value.ToString
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' On each row change: show the image (or the sin_imagen resource), fill the characteristic
    ''' data, and sync the foreign filters and attribute panel. Then refresh the active tab in the
    ''' background. If BW1 is busy the tab refresh is skipped for this row.
    ''' </summary>
    Private Sub Grilla1_CambioFilaSeleccionada(ByVal r As DataGridViewRow) Handles DG.CambioFilaSeleccionada
        If r IsNot Nothing Then
            cf = r
            Dim codart As String = NNString(r.Cells(Cns.Codigo).Value)

            ' The image lookup runs synchronously on the UI thread on every row change.
            foto = BaseForms.FuncionesFront.ByteToImage(StockHelper.ObtenerImagenArticulo(codart))
            If foto Is Nothing Then
                PB.Image = My.Resources.sin_imagen
            Else
                PB.Image = foto
            End If
            SetearDatosAtributos(codart)

            MostrarForaneasYFiltrosAtributos(codart)
            If codart <> S And Not BW1.IsBusy Then
                ' The code is stored on StockHelper.Art before the worker starts, because both
                ' COTIZARHISTORIAL branches read StockHelper.Art.CODIGO_.
                StockHelper.Art.CODIGO_ = codart
                StockHelper.Art.Validar()
                If Not BW1.IsBusy Then
                    BW1.RunWorkerAsync(COTIZARHISTORIAL)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Also handles DG.DobleClick. Unlike DG_DobleClick, it requires a data-bound row and does not
    ''' set Texto.
    ''' </summary>
    Private Sub Grilla1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.DobleClick
        If cf IsNot Nothing AndAlso cf.DataBoundItem IsNot Nothing Then
            filaActual = cf
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub FrmBuscar_Load() Handles Me.Load
        Try

            ' The helpers must exist before ConfigurarControles, which reads StockHelper.EN.PH and
            ' queries the families to build the tabs.
            StockHelper = New BEStock(Ent)
            StockHelper2 = New BEStock(Ent3)
            Sis = New Sistema(Ent2)
            ConfigurarControles()
            ' Preloads applications with an empty code so dtAplicaciones is not Nothing before any
            ' row is chosen.
            dtAplicaciones = StockHelper.ConsultarAplicacionesArticulo(S)
            navDatos.SelectedPage = pagFamilias
            SolapaActiva = navDatos.SelectedPage.Name
        Catch ex As Exception
            FrmBase.MsgBox(ex.Message, MsgBoxStyle.Information, "ATENCION!", "No se pudo consultar")
        End Try
    End Sub

    Private Sub FrmBuscar_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If Not focusFiltro Then
            DG.TomarFoco()
        End If
        If Not String.IsNullOrEmpty(Texto) Then
            ' Prefills COD with the caller's text and marks it, so the first filter run uses it.
            DPFiltros.Items(Cns.COD).Valor() = Texto
            DPFiltros.MarcarItem(DPFiltros.Items(Cns.COD))
            DPFiltros.Filtrar()
        End If
    End Sub

    Private Sub FrmBuscar_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        If cf IsNot Nothing Then
            filaActual = cf
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Bound to KeyUp despite its name. Up and Down hand focus to DG so the arrows move through the
    ''' results; the other navigation keys are ignored.
    ''' </summary>
    Private Sub FrmBuscar_KeyPress(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
        Select Case e.KeyCode
            Case Keys.Up, Keys.Down
                DG.TomarFoco()
                Exit Sub
            Case Keys.Left,
                Keys.Right,
                Keys.PageUp,
                Keys.PageDown,
                Keys.Home,
                Keys.End
                Exit Sub
        End Select
    End Sub

    Private Sub DPFiltros_Consultar(cp As System.Collections.Generic.Dictionary(Of String, Object)) Handles DPFiltros.Consultar
        Try
            ' If the attribute panel is still empty, it is built from the current rubro and
            ' subrubro before querying.
            If FPAtributos.Items Is Nothing OrElse FPAtributos.Items.Count = 0 Then
                ActualizarFiltroAtributosDesdeFiltros()
            End If
            ' Only one worker job can run at a time, so the request is queued and EndAsyncProcess
            ' starts it with the filters as they are then.
            If BW1.IsBusy Then
                consultaPendiente = True
                Exit Sub
            End If
            BW1.RunWorkerAsync(CONSULTAR)
        Catch ex As Exception
            FrmBase.MsgBox(ex.Message, MsgBoxStyle.Information, "ATENCION!", "No se pudo consultar")
        End Try
    End Sub

    ''' <summary>
    ''' Reacts to Enter in a lookup. Rubro and SubRubro rebuild the attribute filters, Familia
    ''' remembers the picked row's CodFamilia for the next query, and Aplicacion re-syncs the Modelo
    ''' lookup. Programmatic writes are ignored through actualizandoForaneas.
    ''' </summary>
    Private Sub DPFiltros_BuscadorPresionaEnter(DataItem As DataItem) Handles DPFiltros.BuscadorPresionaEnter
        If actualizandoForaneas OrElse DataItem Is Nothing Then Exit Sub
        Select Case DataItem.Nombre
            Case Cns.Rubro, Cns.SubRubro
                ActualizarFiltroAtributosDesdeFiltros()
            Case Cns.Familia
                Dim b As BuscadorTextBox = TryCast(DataItem.Control, BuscadorTextBox)
                If b IsNot Nothing AndAlso b.BH IsNot Nothing AndAlso b.BH.Dr IsNot Nothing Then
                    familia = NNString(b.BH.Dr.Item(Cns.CodFamilia))
                End If
            Case Cns.Aplicacion
                SincronizarModeloAplicacion()
        End Select
    End Sub

    ''' <summary>
    ''' Leaving the Aplicacion field, or enabling it (next handler), must also re-sync Modelo, since
    ''' the marca may change without Enter.
    ''' </summary>
    Private Sub DPFiltros_NecesitoRecargarEnLeave(DataItem As DataItem) Handles DPFiltros.NecesitoRecargarEnLeave
        If actualizandoForaneas OrElse DataItem Is Nothing Then Exit Sub
        If DataItem.Nombre = Cns.Aplicacion Then
            SincronizarModeloAplicacion()
        End If
    End Sub

    Private Sub DPFiltros_Habilito(d As DataItem) Handles DPFiltros.HabilitoCampo
        If actualizandoForaneas OrElse d Is Nothing Then Exit Sub
        If d.Nombre = Cns.Aplicacion Then
            SincronizarModeloAplicacion()
        End If
    End Sub
    ''' <summary>
    ''' Supplies each lookup filter with its data source. The Aplicacion and Modelo where clauses
    ''' are computed at request time, so Modelo is limited to the marca currently chosen.
    ''' </summary>
    Private Sub DPFiltros_NecesitoBuscadorHelper(d As DataItem, ByRef bh As IBuscadorHelper) Handles DPFiltros.NecesitoBuscadorHelper
        Try
            Select Case d.Nombre
                Case Cns.Rubro
                    bh = Sis.GetBuscadorHelperXTabla(Cns.SUBRUBROS_PTabla._Nombre, S, Nothing, whereRubro)
                Case Cns.SubRubro
                    bh = Sis.GetBuscadorHelperXTabla(Cns.FAMILIAS_PTabla._Nombre, S, Nothing, whereSubRubro)
                Case Cns.Marca
                    bh = Sis.GetBuscadorHelperXTabla(Cns.Marca, S, Nothing, whereMarca)
                Case Cns.Aplicacion
                    bh = Sis.GetBuscadorHelperXTabla(Cns.Marca, Cns.R, Nothing, WhereMarcasAplicacion())
                Case Cns.Modelo
                    bh = Sis.GetBuscadorHelperXTabla(Cns.Modelos, Cns.R, Nothing, WhereModelosAplicacion())
                Case Cns.Familia
                    ' The Familia lookup gets a helper only when the RUBROIDARTICULO parameter can
                    ' be loaded; its view name is built from that parameter's NUMER1_. Otherwise
                    ' bh is left as received.
                    If StockHelper.EN.PH.Setear(Cns.RUBROIDARTICULO) Then
                        Dim strVista As String = Cns.TablaRUBROS2INFO_MasterukContiene_ & StockHelper.EN.PH.NUMER1_.ToString & S
                        bh = Sis.GetBusHelperXVista(Cns.DefaultGetBuscadorBase_FROM_, Cns.DefaultGetBuscadorBase_SELECT_, Cns.CodigoArticulo, Cns.DetalleArticulo, Cns.OrdenArticulo, Cns.RubrosAsociados, strVista)
                    End If
            End Select
        Catch ex As Exception
            FrmBase.MsgBox(ex.Message, MsgBoxStyle.Information, "ATENCION!", "No se pudo consultar")
        End Try
    End Sub

    ''' <summary>
    ''' Narrows DG on the client side. Each attribute filter becomes one condition, with single
    ''' quotes doubled. The whole list plus the filter count goes to Ent.Query, and the returned
    ''' codes become an IN list set as DefaultView.RowFilter. With no matches, the filter falls back
    ''' to ConstFiltro1. Nothing happens when DG has no rows.
    ''' </summary>
    Private Sub FP_Consultar(cp As System.Collections.Generic.Dictionary(Of String, Object)) Handles FPAtributos.Consultar
        Dim dt As DataTable = TryCast(DG.DSource, DataTable)
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            Dim strFiltro As String = ConstFiltro1
            Dim x As Integer = 0
            For Each kvp As KeyValuePair(Of String, Object) In FPAtributos.Filtros
                If x = 0 Then
                    strFiltro = ConstFiltro2 & kvp.Key & ConstFiltro3 & kvp.Value.ToString.Replace(ComillaSimple, ComillaSimpleDoble) & ConstFiltro4
                Else
                    strFiltro = strFiltro & ConstCOMA & kvp.Key & ConstFiltro3 & kvp.Value.ToString.Replace(ComillaSimple, ComillaSimpleDoble) & ConstFiltro4
                End If
                x = x + 1
            Next
            ' The number of filters is appended after Constpunto to the query text.
            Dim limitecoma As Integer = FPAtributos.Filtros.Count
            Dim str As String = ConstFiltro5 & strFiltro & Constpunto & limitecoma.ToString
            Dim dt2 = Ent.Query(str)
            If dt2 IsNot Nothing AndAlso dt2.Rows.Count > 0 Then
                Dim codigos As String = S
                For Each dr As DataRow In dt2.Rows
                    codigos = codigos & ComillaSimple & dr.Item(Cns.Codigo).ToString & ComillaSimpleym
                Next
                ' Drops the final character appended after the last code.
                codigos = codigos.Substring(0, codigos.Length - 1)
                dt.DefaultView.RowFilter = Cns.IN & codigos & Cns.ParentesisCierra
            Else
                dt.DefaultView.RowFilter = ConstFiltro1
            End If
        End If
    End Sub
#Region "Solapas"
    ''' <summary>
    ''' Switching tabs reloads that tab's data for the current article, unless the worker is busy.
    ''' </summary>
    Private Sub NavDatos_SelectedPageChanged(sender As Object, e As EventArgs) Handles navDatos.SelectedPageChanged
        SolapaActiva = navDatos.SelectedPage.Name
        If SolapaActiva <> S AndAlso Not BW1.IsBusy Then
            BW1.RunWorkerAsync(COTIZARHISTORIAL)
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Fills the read-only DPDatosAtributos panel with the article's attributes. Rows whose type is
    ''' not one of the four text kinds are skipped. Values are assigned in a second pass, after
    ''' ReCrearControles has rebuilt the controls, and only to items that exist.
    ''' </summary>
    Private Sub SetearDatosAtributos(codart As String)
        DPDatosAtributos.items?.Clear()
        Dim str As String = ConstDatosAtributos1 & codart.Replace(ComillaSimple, ComillaSimpleDoble) & ComillaSimple
        Dim dt As DataTable = Ent.Query(str)
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            For Each dr As DataRow In dt.Rows
                Dim rd As String = NNString(dr.Item(ConstDatosAtributos3))
                Dim rdc As String = NNString(dr.Item(ConstDatosAtributos2))
                Dim tipoc As String = dr.Item(ConstDatosAtributos4).ToString.ToUpper
                Select Case tipoc
                    Case Cns.TEXTA
                        DPDatosAtributos.items.Add(rdc, rd, TiposDeControl.Texto,,,,,, "DATOS CARACTERISTICOS")
                    Case Cns.TEXTN
                        DPDatosAtributos.items.Add(rdc, rd, TiposDeControl.TextoNumerico,,,,,, "DATOS CARACTERISTICOS")
                    Case Cns.TEXTF
                        DPDatosAtributos.items.Add(rdc, rd, TiposDeControl.TextoFecha,,,,,, "DATOS CARACTERISTICOS")
                    Case Cns.TEXTT
                        DPDatosAtributos.items.Add(rdc, rd, TiposDeControl.TextoTextArea,,,,,, "DATOS CARACTERISTICOS")
                End Select
            Next
        End If
        ' The rebuild is marshalled to the UI thread when called from another thread.
        If DPDatosAtributos.InvokeRequired Then
            DPDatosAtributos.Invoke(CType(Sub()
                                              DPDatosAtributos.ReCrearControles()
                                          End Sub, Action))
        Else
            DPDatosAtributos.ReCrearControles()
        End If
        If dt IsNot Nothing Then
            For Each dr As DataRow In dt.Rows
                Dim rdc As String = NNString(dr.Item(ConstDatosAtributos2))
                Dim rd As String = NNString(dr.Item(ConstDatosAtributos5))
                If DPDatosAtributos.items(rdc) IsNot Nothing Then
                    DPDatosAtributos.items(rdc).Valor() = rd
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Builds the filter panel, the result grid, the attribute panels, the applications grid and
    ''' one tab per family. Runs once from Load.
    ''' </summary>
    Private Sub ConfigurarControles()
        With DPFiltros
            .Columnas = 3
            .PH = Ent.PH
            '... Asignación de los Items:
            .Items?.Clear()
            .Items.Add(Cns.COD, Cns.Cod2, TiposDeControl.Texto)
            .Items.Add(Cns.Rubro, Cns.RubroFiltro, TiposDeControl.Buscador)
            .Items.Add(Cns.SubRubro, Cns.SubRubroFiltro, TiposDeControl.Buscador)
            .Items.Add(Cns.Marca, Cns.Marcas, TiposDeControl.Buscador)
            .Items.Add(Cns.Aplicacion, Cns.AplicacionFiltro, TiposDeControl.Buscador)
            .Items.Add(Cns.Modelo, Cns.ModeloFiltro, TiposDeControl.Buscador)
            ' The Familia filter exists only when the RUBROIDARTICULO parameter loads. Its caption
            ' comes from the first row of the info table, or "Articulo" when that returns nothing.
            Dim dt = StockHelper.EN.PH.Setear(Cns.RUBROIDARTICULO)
            If dt Then
                Dim dt2 = StockHelper.EN.Query(Cns.TablaRubrosInfo_SELECT_DET & StockHelper.EN.PH.NUMER1_.ToString)
                If dt2 IsNot Nothing AndAlso dt2.Rows.Count > 0 Then
                    Dim x = NNString(dt2.Rows(0).Item(Cns.R))
                    .Items.Add(Cns.Familia, x, TiposDeControl.Buscador)
                Else
                    .Items.Add(Cns.Familia, "Articulo", TiposDeControl.Buscador)
                End If
            End If

            ' Hidden item that keeps CodFamilia among the filter items without showing it.
            .Items.Add(Cns.CodFamilia, Cns.CodArt2, TiposDeControl.Texto).Oculto = True
            .ReCrearControles()
            ' Modelo stays disabled until SincronizarModeloAplicacion sees a marked Aplicacion
            ' marca.
            .Habilitar(.Items(Cns.Modelo), False)
        End With
        With DG
            .PH = Ent.PH
            .Items.Add(Cns.COD, Cns.Cod2, 25)
            .Items.Add(Cns.Codigo, Cns.CodArt, 10)
            .Items.Add(Cns.NomArt, Cns.Nombre, 10)
            .Items.Add(Cns.MarcaArt, Cns.MarcasArt, 10)
            .Items.Add(Cns.RubroArt, Cns.Rubros, 10)
            .Items.Add(Cns.nomSubRubro, Cns.SubRubros, 15)
            .Items.Add(Cns.Stock, Cns.PROVEDOR, 10, Cns.PagtalLeft)
            .Items.Add(Cns.Codigo2, Cns.Codigos2, 10)
            .Tipo = TiposDeGrillas.Consulta
            .SetearGrilla()
        End With
        With FPAtributos
            .Columnas = 1
            .PH = Ent.PH
            '... Asignación de los Items:
            .Items?.Clear()
            .Titulo = "Datos Caracteristicos"
            .ReCrearControles()
        End With
        With DPDatosAtributos
            .columnas = 1
            .PH = Ent.PH
            '... Asignación de los Items:
            .items?.Clear()

            .Caption = "DATOS CARACTERISTICOS"
            .ReCrearControles()
        End With

        With DGAplicaciones
            .PH = Ent.PH

            .Items.Add(Cns.CodAplicacion, Cns.CodAplicacionTitulo, 0).Oculto = True

            .Items.Add(Cns.Modelos, Cns.Descripcion, 40, Cns.DEFAULT_Masterukjustify_PagtalLeft).TipoControl = TiposDeControl.Buscador


            .Items.Add(Cns.Marca, Cns.Marcas, 40).SoloLectura = True


            .Items.Add("Color", "Color", TiposDeControl.Texto)

            .Tipo = TiposDeGrillas.Consulta
        End With
        ' Each family row becomes a page with its own Grilla. EndAsyncProcess later parses the
        ' page's UniqueName as an integer, matches it to the Det column, and finds the grid by
        ' ConstGrillaPrefijo plus that name.
        With navFamilias
            .Pages?.Clear()
            dtFamilias = StockHelper.ConsultarFamilias()

            For Each dr As DataRow In dtFamilias.Rows
                Dim cod As String = NNString(dr.Item(Cns.R))
                Dim det As String = NNString(dr.Item(Cns.Det))
                Dim id = NNInt16(dr.Item(Cns.DEFAULT_Masterukid))
                Dim page As New KryptonPage(cod, det)

                Dim g As New Grilla With {
                                .BorderStyle = BorderStyle.FixedSingle,
                                .CalculaTotales = False,
                                .ConPaginado = False,
                                .Dock = DockStyle.Fill,
                                .EnterComoTABConsulta = True,
                                .EnterComoTABEdicion = True,
                                .Even = Color.Empty,
                                .FijarTitulo = False,
                                .Font = New Font(Cns.Tahoma, 9.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte)),
                                .HuboCambios = False,
                                .Location = New Point(0, 0),
                                .ModoPresentacion = False,
                                .ModoSeleccion = DataGridViewSelectionMode.CellSelect,
                                .MostrarBuscador = True,
                                .MostrarBuscadorAutomaticamente = True,
                                .MostrarBuscadorEditable = False,
                                .MuestraCabeceraDeFila = True,
                                .Name = ConstGrillaPrefijo & page.UniqueName}

                g.Text = det
                g.OcultarColumnas = False
                g.Odd = Color.Empty
                g.PermitirReajustarTamañoFilas = True
                g.Pie = ""
                g.PieAlign = HorizontalAlignment.Center
                g.PuedeAgregar = True
                g.PuedeEliminar = True
                g.Scrolleable = False
                g.Size = New System.Drawing.Size(678, 302)
                g.TabIndex = 0
                g.Titulo = ""
                g.TituloAlign = PaletteRelativeAlign.Center


                g.AccessibleName = ConstGrillaPrefijo & page.UniqueName
                With g
                    ' Family id 1 shows the color code as its first visible column, with the
                    ' article code and Color hidden. Other families show an editable article-code
                    ' lookup and a read-only code.
                    If id = 1 Then
                        'id = 1 es porque la primera columna es color
                        .Items.Add(Cns.CodColor, Cns.Cod2, 35)
                        .Items.Add(Cns.CodArtFamilia, Cns.CodArt2, 0).Oculto = True
                        .Items.Add("Color", "Color", 0).Oculto = True
                    Else
                        .Items.Add(Cns.CodArtFamilia, Cns.CodArt2, 15, Cns.FormatoCodigo).TipoControl = TiposDeControl.Buscador
                        .Items.Add(Cns.COD, Cns.Cod2, 15).SoloLectura = True
                        .Items.Add("Color", "Color", TiposDeControl.Texto).Oculto = True
                    End If
                    ' For the family whose det equals NUMER1_ (or NUMER2_), each comma-separated
                    ' name in TEXTO1_ (or TEXTO2_) adds a column, skipping names already present
                    ' regardless of case. For example, "largo,ancho" adds columns LARGO and ANCHO
                    ' captioned largo and ancho.
                    If Ent.PH.Setear(RubrosQueSeComportanComoAtributos) Then
                        If det = NNString(Ent.PH.NUMER1_) Then
                            Dim y = Ent.PH.TEXTO1_.Split(","c)
                            For j As Integer = 0 To y.Length - 1
                                Dim a As String = y(j)
                                If Not .Items.Any(Function(i) i.Nombre.Equals(a.ToUpper, StringComparison.OrdinalIgnoreCase)) Then
                                    .Items.Add(a.ToUpper, a.ToLower, 10, S)
                                End If
                            Next
                        ElseIf det = NNString(Ent.PH.NUMER2_) Then
                            Dim y = Ent.PH.TEXTO2_.Split(","c)
                            For j As Integer = 0 To y.Length - 1
                                Dim a As String = y(j)
                                If Not .Items.Any(Function(i) i.Nombre.Equals(a.ToUpper, StringComparison.OrdinalIgnoreCase)) Then
                                    .Items.Add(a.ToUpper, a.ToLower, 10, S)
                                End If
                            Next
                        End If
                    End If
                    .Items.Add(Cns.Stock, Cns.Stocks, 10, Cns.PagtalLeft)
                    .Items.Add(Cns.Codigo2, Cns.Codigos2, 15, Cns.FormatoNombre)

                    .PH = Ent.PH
                    .Items.Add(Cns.FamiliaCod, Cns.FamiliaCod2, 0).Oculto = True
                    .Items.Add(Cns.Tabla, Cns.FamiliaTitulo, 0).Oculto = True

                    .Tipo = TiposDeGrillas.Consulta
                End With
                ' Every family grid shares these two handlers, so the last row touched in any of
                ' them is the one returned.
                AddHandler g.DobleClick, AddressOf Grilla_DoubleClick
                AddHandler g.CambioFilaSeleccionada, AddressOf Grilla_CambioFilaSeleccionada
                page.Controls.Add(g)
                .Pages.Add(page)
            Next
        End With
    End Sub
    Private Sub Grilla_CambioFilaSeleccionada(ByVal r As DataGridViewRow)
        If r IsNot Nothing Then
            filaSeleccionada = r

        End If
    End Sub
    ''' <summary>
    ''' Returns the CodArtFamilia cell of the family row as Texto, not the DG code.
    ''' </summary>
    Private Sub Grilla_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If filaSeleccionada IsNot Nothing Then
            filaActual = filaSeleccionada
            Me.Texto = filaSeleccionada.Cells(Cns.CodArtFamilia).Value.ToString
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and only fetches data; binding happens in EndAsyncProcess.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker,
                                            ByVal e As System.ComponentModel.DoWorkEventArgs)
        Try
            Select Case e.Argument.ToString
                Case CONSULTAR
                    ' Cleared first so a failed query leaves no stale table to bind.
                    dt = Nothing
                    Dim filtros = DPFiltros.Filtros()
                    ' The Familia filter's own value is replaced by the stored family code, or
                    ' dropped when no code was picked.
                    If filtros.ContainsKey(Cns.Familia) Then
                        filtros.Remove(Cns.Familia)
                        If familia IsNot S Then
                            filtros.Add(Cns.Familia, familia)
                        End If
                    End If
                    ' Existing client and deposit keys are removed before Add, because Add throws
                    ' on a duplicate key and the form's values must win.
                    If filtros.ContainsKey(Cns.CAMPO_CLIENTEV) Then
                        filtros.Remove(Cns.CAMPO_CLIENTEV)
                    End If
                    filtros.Add(Cns.CAMPO_CLIENTEV, Cliente.ToString)
                    If filtros.ContainsKey(Cns.CAMPO_DEP) Then
                        filtros.Remove(Cns.CAMPO_DEP)
                    End If
                    filtros.Add(Cns.CAMPO_DEP, Deposito.ToString)
                    dt = StockHelper.ConsultarArticulosXAtributos(filtros)
                Case COTIZARHISTORIAL
                    ' Only the applications table is loaded here. Family grids are queried in
                    ' EndAsyncProcess, one query per family.
                    If SolapaActiva = "pagAplicaciones" Then
                        dtAplicaciones = StockHelper2.ConsultarAplicacionesArticulo(StockHelper.Art.CODIGO_)
                    End If
            End Select
        Catch ex As Exception
            FrmBase.MsgBox(ex.Message, MsgBoxStyle.Information, "ATENCION!", "No se pudo consultar")
        End Try
    End Sub

    ''' <summary>
    ''' Runs after the worker finishes and binds the result of the job in CurrentAsyncProcess. For
    ''' CONSULTAR the grid is always reset, so an empty or failed result leaves DG empty and the
    ''' footer unchanged.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        Try
            Select Case CurrentAsyncProcess
                Case CONSULTAR
                    DG.Reset()
                    If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                        DG.DSource = dt
                        DG.SetearGrilla()
                        DG.Pie = ConstDGPie & dt.Rows.Count.ToString
                    End If

                Case COTIZARHISTORIAL
                    If SolapaActiva = "pagAplicaciones" Then
                        DGAplicaciones.DSource = dtAplicaciones
                        DGAplicaciones.SetearGrilla()
                    End If
                    If SolapaActiva = "pagFamilias" Then

                        ' Queries every family synchronously on the UI thread for the current
                        ' article, client and deposit, and binds each table to the grid of the
                        ' matching page.
                        For Each drf As DataRow In dtFamilias.Rows
                            ' Det holds the family id, the same value used as the page's
                            ' UniqueName.
                            Dim idFamilia As Integer = Convert.ToInt16(drf.Item(Cns.Det))
                            Dim dt2 As DataTable = StockHelper.ConsultarFamiliasXTipoXArticulo(StockHelper.Art.CODIGO_, idFamilia.ToString, Cliente.ToString, Deposito.ToString)

                            For Each page As KryptonPage In navFamilias.Pages
                                Dim pageid As Integer = CInt(page.UniqueName)

                                If idFamilia = pageid Then
                                    Dim g As Grilla = TryCast(page.Controls.Item(ConstGrillaPrefijo & idFamilia.ToString), Grilla)


                                    If g IsNot Nothing Then
                                        g.DSource = dt2

                                        ' FamiliaCod is re-hidden before SetearGrilla so the
                                        ' rebind does not show it.
                                        For Each di As DataItem In g.Items
                                            If di.Nombre = Cns.FamiliaCod Then
                                                di.Oculto = True
                                            End If
                                        Next

                                        g.SetearGrilla()
                                    End If
                                    Exit For
                                End If
                            Next
                        Next
                    End If
            End Select
        Catch ex As Exception
            FrmBase.MsgBox(ex.Message, MsgBoxStyle.Information, "ATENCION!", "No se pudo consultar")
        End Try
        ' Starts a query queued while this job ran. It is outside the Try so a failed bind does
        ' not lose it.
        If consultaPendiente AndAlso Not BW1.IsBusy Then
            consultaPendiente = False
            BW1.RunWorkerAsync(CONSULTAR)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the attribute filter panel from the article's own attributes and from those of its
    ''' rubro, tipo and subrubro. Names are compared without case and the first source wins. When
    ''' the name set equals lastAtributosKey and the panel has items, nothing is rebuilt, which
    ''' keeps the user's entries. Otherwise previous values are saved, items are re-added by
    ''' caption, and values are restored for names still present.
    ''' </summary>
    Private Sub CargarFiltrosAtributos(Optional codart As String = S, Optional rubro As String = S,
                                       Optional subrubro As String = S,
                                       Optional tipoProducto As String = S)
        Try
            Dim atributos As Dictionary(Of String, KeyValuePair(Of String, BaseForms.TiposDeControl)) =
                    New Dictionary(Of String, KeyValuePair(Of String, BaseForms.TiposDeControl))(
                        StringComparer.OrdinalIgnoreCase)

            If Not String.IsNullOrEmpty(codart) Then
                Dim strArt As String = ConsultarAtributosXArticulo & codart.Replace(ComillaSimple, ComillaSimpleDoble) & ComillaSimple
                AgregarAtributosAlDiccionario(Ent.Query(strArt), atributos, True)
            End If

            ' Missing parts are sent as Cns.SinValor, and the second query runs only if at least
            ' one part is known. Its errors are ignored, so the article's own attributes still
            ' appear.
            Dim rub As String = If(String.IsNullOrEmpty(rubro), Cns.SinValor, rubro)
            Dim sub2 As String = If(String.IsNullOrEmpty(subrubro), Cns.SinValor, subrubro)
            Dim tip As String = If(String.IsNullOrEmpty(tipoProducto), Cns.SinValor, tipoProducto)

            If rub <> Cns.SinValor OrElse sub2 <> Cns.SinValor OrElse tip <> Cns.SinValor Then
                Try
                    AgregarAtributosAlDiccionario(StockHelper.ConsultarAtributosXRubYTipo(rub, tip, sub2), atributos, False)
                Catch
                End Try
            End If

            Dim atributosOrdenados As List(Of String) = atributos.Keys.ToList()
            atributosOrdenados.Sort()
            Dim atributosKey As String = String.Join(PtoYComa, atributosOrdenados)
            If atributosKey = lastAtributosKey AndAlso FPAtributos.Items IsNot Nothing AndAlso FPAtributos.Items.Count > 0 Then
                Exit Sub
            End If

            ' For example, if COLOR had been filtered and the new set holds COLOR and LARGO, COLOR
            ' keeps its value and stays marked while LARGO starts empty.
            Dim filtrosPrevios As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            If FPAtributos.Filtros IsNot Nothing Then
                For Each kvp As KeyValuePair(Of String, Object) In FPAtributos.Filtros
                    filtrosPrevios(kvp.Key) = kvp.Value
                Next
            End If

            FPAtributos.Items?.Clear()
            lastAtributosKey = atributosKey
            For Each kvp As KeyValuePair(Of String, KeyValuePair(Of String, BaseForms.TiposDeControl)) In atributos.OrderBy(Function(x) x.Value.Key).ToList()
                FPAtributos.Items.Add(kvp.Key, kvp.Value.Key, kvp.Value.Value,,,,,, "Datos Caracteristicos")
            Next

            If FPAtributos.InvokeRequired Then
                FPAtributos.Invoke(CType(Sub()
                                             FPAtributos.ReCrearControles()
                                         End Sub, Action))
            Else
                FPAtributos.ReCrearControles()
            End If
            For Each kvp As KeyValuePair(Of String, Object) In filtrosPrevios
                Dim i = FPAtributos.Items(kvp.Key)
                If i IsNot Nothing Then
                    i.Valor() = kvp.Value
                    FPAtributos.MarcarItem(i)
                End If
            Next
        Catch ex As Exception
            FrmBase.MsgBox(ex.Message, MsgBoxStyle.Information, "ATENCION!", "No se pudo consultar")
        End Try
    End Sub
    ''' <summary>
    ''' Det is the attribute name (key) and R its caption. Blank names and names already present are
    ''' skipped. The control type comes from a name column for article rows and from the Orden
    ''' number for rubro rows.
    ''' </summary>
    Private Sub AgregarAtributosAlDiccionario(dt As DataTable, atributos As Dictionary(Of String, KeyValuePair(Of String, BaseForms.TiposDeControl)), porNombreControl As Boolean)
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then Exit Sub
        For Each dr As DataRow In dt.Rows
            Dim rdc As String = NNString(dr.Item(Cns.Det))
            Dim rd As String = NNString(dr.Item(Cns.R))
            If Not String.IsNullOrEmpty(rdc) AndAlso Not atributos.ContainsKey(rdc) Then
                Dim tipo As BaseForms.TiposDeControl = If(porNombreControl, TipoControlAtributoPorNombre(NNString(dr.Item(ConstDatosAtributos4))), TipoControlAtributoPorNumero(NNInt32(dr.Item(Cns.Orden))))
                atributos(rdc) = New KeyValuePair(Of String, BaseForms.TiposDeControl)(rd, tipo)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Any name other than the three special text kinds becomes a plain text control.
    ''' </summary>
    Private Function TipoControlAtributoPorNombre(nombreControl As String) As BaseForms.TiposDeControl
        Select Case NNString(nombreControl).ToUpper
            Case Cns.TEXTN : Return BaseForms.TiposDeControl.TextoNumerico
            Case Cns.TEXTF : Return BaseForms.TiposDeControl.TextoFecha
            Case Cns.TEXTT : Return BaseForms.TiposDeControl.TextoTextArea
            Case Else : Return BaseForms.TiposDeControl.Texto
        End Select
    End Function
    ''' <summary>
    ''' Accepts only the four text control values and maps anything else to Texto, so an unexpected
    ''' number from the database cannot create another control kind.
    ''' </summary>
    Private Function TipoControlAtributoPorNumero(tipoCtrl As Integer) As BaseForms.TiposDeControl
        Select Case tipoCtrl
            Case BaseForms.TiposDeControl.Texto,
                    BaseForms.TiposDeControl.TextoNumerico,
                    BaseForms.TiposDeControl.TextoFecha,
                    BaseForms.TiposDeControl.TextoTextArea
                Return CType(tipoCtrl, BaseForms.TiposDeControl)
            Case Else
                Return BaseForms.TiposDeControl.Texto
        End Select
    End Function

    ''' <summary>
    ''' When only a subrubro is chosen, its rubro is looked up through SUBRUBROS_ART so the rubro's
    ''' attributes are included too.
    ''' </summary>
    Private Sub ActualizarFiltroAtributosDesdeFiltros()
        Dim strrubro As String = ValorPkFiltro(Cns.Rubro)
        Dim strsubrubro As String = ValorPkFiltro(Cns.SubRubro)
        If String.IsNullOrEmpty(strrubro) AndAlso Not String.IsNullOrEmpty(strsubrubro) Then
            Dim subRubro As New SUBRUBROS_ART(Ent)
            subRubro.NUMERO_ = CShort(FuncionesComunes.Val(strsubrubro))
            If subRubro.Validar Then
                strrubro = subRubro.RUBRO_.ToString
            End If
        End If
        CargarFiltrosAtributos(S, strrubro, strsubrubro, S)
    End Sub

    ''' <summary>
    ''' Returns empty when the item or its control is missing or reading the value fails.
    ''' </summary>
    Private Function ValorPkFiltro(nombre As String) As String
        Try
            Dim item = DPFiltros.Items(nombre)
            If item Is Nothing OrElse item.Control Is Nothing Then Return S
            Return NNString(item.Valor)
        Catch
            Return S
        End Try
    End Function

    ''' <summary>
    ''' Shows the article's marca, rubro and subrubro in the filters and rebuilds the attribute
    ''' panel for it. actualizandoForaneas stays set for the whole update and is cleared in Finally
    ''' even on error. Errors are swallowed. If no row is found, the panel is built from the article
    ''' code alone.
    ''' </summary>
    Private Sub MostrarForaneasYFiltrosAtributos(codart As String)
        Try
            If String.IsNullOrEmpty(codart) Then Exit Sub
            Dim str As String = ConsultarForaneasXArticulo & codart.Replace(ComillaSimple, ComillaSimpleDoble) & ComillaSimple
            Dim dt = Ent.Query(str)
            Dim strrubro As String = S, strsubrubro As String = S, strproducto As String = S
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                actualizandoForaneas = True
                MostrarFiltroForanea(Cns.Marca, NNString(dt.Rows(0).Item(Cns.nomMarca)))
                MostrarFiltroForanea(Cns.Rubro, NNString(dt.Rows(0).Item(Cns.nomRubro)))
                MostrarFiltroForanea(Cns.SubRubro, NNString(dt.Rows(0).Item(Cns.nomSubRubro)))
                strrubro = NNString(dt.Rows(0).Item(Cns.Rubro))
                strsubrubro = NNString(dt.Rows(0).Item(Cns.SubRubroArt))
                strproducto = NNString(dt.Rows(0).Item(Cns.producto))
            End If
            CargarFiltrosAtributos(codart, strrubro, strsubrubro, strproducto)
        Catch
        Finally
            actualizandoForaneas = False
        End Try
    End Sub

    ''' <summary>
    ''' Writes only the description, leaves the item unmarked, and locks the field. Fields the user
    ''' already has in the active filters are not overwritten.
    ''' </summary>
    Private Sub MostrarFiltroForanea(nombre As String, texto As String)
        Dim item = DPFiltros.Items(nombre)
        If item Is Nothing OrElse item.Control Is Nothing Then Exit Sub
        'Muestra el detalle en el bloque readonly sin tildar el checkbox.
        'Solo cuando el campo no esta activo por filtro previo (el usuario no elige nada,
        'se llena automaticamente segun el articulo seleccionado).
        If DPFiltros.Filtros IsNot Nothing AndAlso DPFiltros.Filtros.ContainsKey(nombre) Then Exit Sub
        Dim b As BuscadorTextBox = TryCast(item.Control, BuscadorTextBox)
        If b Is Nothing Then Exit Sub
        b.Texto = texto
        DPFiltros.MarcarItem(item, False)
        SetEstadoFiltroForanea(nombre, True)
    End Sub

    ''' <summary>
    ''' Locks (grey, read-only, disabled) or unlocks a lookup filter. Its checkbox is found by
    ''' searching the parent recursively for Cns.Pchk plus the item name.
    ''' </summary>
    Private Sub SetEstadoFiltroForanea(nombre As String, deshabilitar As Boolean)
        Dim item = DPFiltros.Items(nombre)
        If item Is Nothing OrElse item.Control Is Nothing Then Exit Sub
        Dim btb As BuscadorTextBox = TryCast(item.Control, BuscadorTextBox)
        If btb IsNot Nothing Then
            btb.SoloLectura = deshabilitar
            btb.Enabled = Not deshabilitar
            btb.ColorFondo = If(deshabilitar, ColorFiltroDeshabilitado, ColorFiltroNormal)
        End If
        'Deshabilita tambien el checkbox asociado
        If item.Control.Parent IsNot Nothing Then
            Dim chkArr() As Control = item.Control.Parent.Controls.Find(Cns.Pchk & nombre, True)
            If chkArr.Length > 0 Then
                chkArr(0).Enabled = Not deshabilitar
            End If
        End If
    End Sub

    Private Function WhereMarcasAplicacion() As String
        Return Cns.Where_MARCASAPLICACION
    End Function

    ''' <summary>
    ''' Adds the marca restriction only when Aplicacion is marked with a positive id; otherwise
    ''' WhereSaltoPositivo is appended.
    ''' </summary>
    Private Function WhereModelosAplicacion() As String
        Dim marcaId As Integer = 0
        If DPFiltros.Items(Cns.Aplicacion).Marcado Then marcaId = NNInt32(DPFiltros.Items(Cns.Aplicacion).ValString)
        Dim str As String = Cns.Where_ENVIADOAPRODUCCION
        If marcaId > 0 Then
            str = str & WhereMODELO_MARCA & marcaId.ToString
        Else
            str = str & WhereSaltoPositivo
        End If
        Return str
    End Function

    ''' <summary>
    ''' Keeps Modelo consistent with the marca in Aplicacion. No marca clears and disables Modelo. A
    ''' new marca clears and unticks the model and reloads its lookup with the new where clause; the
    ''' same marca again keeps the chosen model. For example, marca 5 then 7 clears the model, and 7
    ''' again keeps it.
    ''' </summary>
    Private Sub SincronizarModeloAplicacion()
        Dim bm As DataItem = DPFiltros.Items(Cns.Modelo)
        Dim marcaId As Integer = 0
        If DPFiltros.Items(Cns.Aplicacion).Marcado Then marcaId = NNInt32(DPFiltros.Items(Cns.Aplicacion).ValString)

        If marcaId <= 0 Then
            MarcaAplicacionFiltro = 0
            LimpiarModeloAplicacion()
            DPFiltros.Habilitar(bm, False)
            Exit Sub
        End If
        DPFiltros.Habilitar(bm, True)

        If marcaId <> MarcaAplicacionFiltro Then
            MarcaAplicacionFiltro = marcaId
            LimpiarModeloAplicacion()
            DPFiltros.Tildar(bm, False)
            DPFiltros.RecargarBuscadorHelper(bm)
        End If
    End Sub
    ''' <summary>
    ''' The helper's row is cleared too, so no model row from the previous marca remains.
    ''' </summary>
    Private Sub LimpiarModeloAplicacion()
        Dim b As BuscadorTextBox = TryCast(DPFiltros.Items(Cns.Modelo).Control, BuscadorTextBox)
        If b IsNot Nothing Then
            b.Texto = S
            If b.BH IsNot Nothing Then b.BH.Dr = Nothing
        End If
    End Sub

    Private Sub HabilitarFiltrosForaneos()
        SetEstadoFiltroForanea(Cns.Marca, False)
        SetEstadoFiltroForanea(Cns.Rubro, False)
        SetEstadoFiltroForanea(Cns.SubRubro, False)
    End Sub

    ''' <summary>
    ''' Undoes every automatic change. It empties the where clauses, forgets lastAtributosKey so the
    ''' next load rebuilds, unlocks the foreign fields and reloads their lookups. It also disables
    ''' Modelo and empties the attribute panel with the same settings ConfigurarControles uses.
    ''' </summary>
    Private Sub DPFiltros_LimpiarFiltros() Handles DPFiltros.LimpiarFiltros
        whereRubro = S
        whereSubRubro = S
        whereMarca = S
        lastAtributosKey = S
        HabilitarFiltrosForaneos()
        DPFiltros.RecargarBuscadorHelper(DPFiltros.Items(Cns.Rubro))
        DPFiltros.RecargarBuscadorHelper(DPFiltros.Items(Cns.SubRubro))
        DPFiltros.RecargarBuscadorHelper(DPFiltros.Items(Cns.Marca))

        MarcaAplicacionFiltro = 0
        LimpiarModeloAplicacion()
        DPFiltros.Habilitar(DPFiltros.Items(Cns.Modelo), False)
        DPFiltros.RecargarBuscadorHelper(DPFiltros.Items(Cns.Aplicacion))

        With FPAtributos
            .Columnas = 1
            .PH = Ent.PH
            .Items?.Clear()
            .Titulo = "Datos Caracteristicos"
            .ReCrearControles()
        End With
    End Sub

End Class
