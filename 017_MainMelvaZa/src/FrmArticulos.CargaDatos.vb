' Loads and prepares data for the article form. It builds one editable grid per stock family, sets
' button visibility and parameters, and binds the detail grids. It then runs queries on a
' background worker and copies a saved article back into the list row. It also builds the audit
' text for a change and recalculates the price panel. CargarFamilias must run again whenever the
' families change. InicializarForm calls InicializarGrillas, which calls CalcularPrecios.
' PasarDatos sets OldCod, which ActualizarFilaSeleccionada later reads.
Option Explicit On

Imports BaseForms
Imports SylaVel
Imports BE_Comprobantes
Imports BE_Stock
Imports BE_Ventas
Imports Krypton.Navigator
Imports Krypton.Workspace
Imports Comunes
Imports BE_Contabilidad

Partial Public Class FrmArticulos
    Inherits BaseForms.FrmBase

#Region "Atributos"

#End Region

    ''' <summary>
    ''' Rebuilds the family tabs from scratch. Grids from a previous load are first taken out of
    ''' Crud1.GrillasEditables, because their pages are cleared next and the editable list would
    ''' otherwise keep grids that are no longer shown. Then one page and one grid are created for
    ''' each row of the family table.
    ''' </summary>
    Private Sub CargarFamilias()
        With navFamilias
            If .Pages IsNot Nothing Then
                For Each oldPage As KryptonPage In .Pages
                    For Each oldCtl As System.Windows.Forms.Control In oldPage.Controls
                        Dim oldGrid = TryCast(oldCtl, Grilla)
                        If oldGrid IsNot Nothing Then Me.Crud1.GrillasEditables.Remove(oldGrid)
                    Next
                Next
            End If
            .Pages?.Clear()


            ' dtFamilias is a form-level field, so after this call it holds exactly the rows the
            ' new pages were built from.
            dtFamilias = StockHelper.ConsultarFamilias

            For Each drrFamilia As DataRow In dtFamilias.Rows
                Dim nombre = NNString(drrFamilia(_FAMILIA.NOMBRE))
                Dim tipo = NNString(drrFamilia(_FAMILIA.TITULO))

                ' PORSEGMENTO chooses the grid layout below. Only the value 1 takes the segment
                ' branch; every other value takes the Familia lookup branch.
                Dim Esportexsegmento = NNInt16(drrFamilia(_FAMILIA.PORSEGMENTO))
                Dim onePage As New KryptonPage(nombre, tipo)

                ' The grid Name and AccessibleName are built from the page's UniqueName, so each
                ' grid can be matched to its page by name, as GrillaFamilia_FilaAgregada does.
                Dim oneGrid As New Grilla() With {
                                            .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle,
                                            .CalculaTotales = False,
                                            .ConPaginado = False,
                                            .Dock = System.Windows.Forms.DockStyle.Fill,
                                            .EnterComoTABConsulta = True,
                                            .EnterComoTABEdicion = True,
                                            .Even = System.Drawing.Color.Empty,
                                            .FijarTitulo = False,
                                            .Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte)),
                                            .HuboCambios = False,
                                            .Location = New System.Drawing.Point(0, 0),
                                            .ModoPresentacion = False,
                                            .ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect,
                                            .MostrarBuscador = True,
                                            .MostrarBuscadorAutomaticamente = True,
                                            .MostrarBuscadorEditable = False,
                                            .MuestraCabeceraDeFila = True,
                                            .Name = "dg" & onePage.UniqueName
                                        }
                oneGrid.Text = tipo
                oneGrid.OcultarColumnas = False
                oneGrid.Odd = System.Drawing.Color.Empty
                oneGrid.PermitirReajustarTamañoFilas = True
                oneGrid.Pie = ""
                oneGrid.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
                oneGrid.PuedeAgregar = True
                oneGrid.PuedeEliminar = True
                oneGrid.Scrolleable = False
                oneGrid.Size = New System.Drawing.Size(678, 302)
                oneGrid.TabIndex = 0
                oneGrid.Titulo = ""
                oneGrid.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
                oneGrid.AccessibleName = "dg" & onePage.UniqueName

                With oneGrid
                    ' With PORSEGMENTO = 1 the grid shows Codigo (width 90) and a visible %
                    ' column, and keeps Familia hidden. Otherwise Familia is a search-key column,
                    ' Codigo is read-only and % is hidden. Both layouts append the hidden renglon
                    ' and Id_plantilla columns.
                    If Esportexsegmento = 1 Then
                        .Items.Add("Codigo", "Codigo", 90, "", Nothing)
                        .Items.Add("Familia", "",
                                 0, "", Nothing).Oculto = True
                        .Items.Add("Proporcion ", "%", 10, "", Nothing).Oculto = False
                    Else
                        .Items.Add("Familia", "",
                                 30, TiposDeDatos.String, Nothing).TipoControl = TiposDeControl.TeclaBuscar_
                        .Items.Add("Codigo", "Codigo", 70, "", Nothing).SoloLectura = True
                        .Items.Add("Proporcion ", "%", TiposDeControl.Texto, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0S, 0S, "", True, "", Nothing).Oculto = True
                    End If
                    .PH = Ent.PH
                    .Items.Add("renglon", "vRe", 0, "", Nothing).Oculto = True
                    .Items.Add("Id_plantilla", "vNum", 0, "", Nothing).Oculto = True

                    .Tipo = TiposDeGrillas.Comprobantes
                End With
                ' The search handler is attached only when the value is exactly 0, which pairs
                ' with the TeclaBuscar_ Familia column of the non-segment layout.
                If Esportexsegmento = 0 Then
                    AddHandler oneGrid.NecesitoBuscadorHelper, AddressOf GrillaFamilia_NecesitoBuscadorHelper
                End If
                AddHandler oneGrid.CambioCelda, AddressOf GrillaFamilia_CambioCelda
                AddHandler oneGrid.BorrandoFila, AddressOf GrillaFamilia_BorrandoFila

                ' Registration here pairs with the removal loop at the top of this method, so each
                ' grid is registered only while its page exists.
                Me.Crud1.GrillasEditables.Add(oneGrid)


                ' The grid is the page's only control. Other handlers reach it through
                ' Controls.Item(0).
                onePage.Controls.Add(oneGrid)
                .Pages.Add(onePage)

            Next
            ' Removing before adding keeps repeated calls of CargarFamilias from stacking the same
            ' handler. In VB, RemoveHandler on a handler that is not attached does nothing.
            RemoveHandler .SelectedPageChanged, AddressOf navFamilias_SelectedPageChanged
            AddHandler .SelectedPageChanged, AddressOf navFamilias_SelectedPageChanged
        End With
    End Sub

    ''' <summary>
    ''' Returns early when the sending grid has the same Name as the first control on the selected
    ''' family page. This requires navFamilias.SelectedPage to be set and to hold at least one
    ''' control.
    ''' </summary>
    Private Sub GrillaFamilia_FilaAgregada(sender As Object, e As DataGridViewRowsAddedEventArgs)

        Dim grid = TryCast(sender, DataGridView)
        If grid IsNot Nothing Then
            If grid.Name = navFamilias.SelectedPage.Controls.Item(0).Name Then
                Exit Sub
            End If
            Dim rows = grid.Rows
        End If
    End Sub

    ''' <summary>
    ''' Takes the first control of the newly selected page as a Grilla and reads its data source.
    ''' TryCast yields Nothing if that control is not a Grilla.
    ''' </summary>
    Private Sub navFamilias_SelectedPageChanged(sender As Object, e As EventArgs)
        Dim selpage As KryptonPage = Me.navFamilias.SelectedPage
        If selpage IsNot Nothing Then
            Dim grilla = TryCast(selpage.Controls.Item(0), BaseForms.Grilla)

            Dim datatblGrilla = grilla.DSource
        End If
    End Sub

    ''' <summary>
    ''' Builds four use-case codes from characters 4 to 9 of UseCase. For example, "XXXABCDEF" gives
    ''' CUA_ABCDEF, CUM_ABCDEF, CUE_ABCDEF and CUI_ABCDEF. Each code is validated, and the buttons
    ''' tied to a failing code are hidden. All failures are gathered into one warning instead of one
    ''' message per code.
    ''' </summary>
    Private Sub InicializarForm()
        Dim msg = ""
        Try
            BLOQMODI = False
            pagComposicion.Enabled = EsComp

            ucALTA = Trim("CUA_" & Mid(UseCase, 4, 6))
            ucMODI = Trim("CUM_" & Mid(UseCase, 4, 6))
            ucELIM = Trim("CUE_" & Mid(UseCase, 4, 6))
            ucIMPR = Trim("CUI_" & Mid(UseCase, 4, 6))

            ' A single USECASE object is reused, so CODIGO_ must be set before each Validar call.
            Dim USC = New USECASE(Ent)
            USC.CODIGO_ = ucALTA
            If Not USC.Validar() Then
                msg = msg & ucALTA & vbTab
                btABM.Items(ucADD).Control.Visible = False
                btABM.Items(ucSAVEANDNEW).Control.Visible = False
            End If
            USC.CODIGO_ = ucMODI
            If Not USC.Validar() Then
                msg = msg & ucMODI & vbTab
                btABM.Items(ucEDIT).Control.Visible = False
            End If
            USC.CODIGO_ = ucELIM
            If Not USC.Validar() Then
                msg = msg & ucELIM & vbTab
                btABM.Items(ucDEL).Control.Visible = False
            End If
            USC.CODIGO_ = ucIMPR
            If Not USC.Validar() Then
                msg = msg & ucIMPR & vbTab
                btABM.Items(ucPRINT).Control.Visible = False
            End If

            If msg <> "" Then
                ' Drops the trailing tab, so "CUA_X<tab>CUE_X<tab>" becomes "CUA_X<tab>CUE_X" in
                ' the message.
                msg = msg.Substring(0, Len(msg) - 1)
                MsgBox("No existen los UseCases " & msg & ". Contactar con Soporte.", vbExclamation, "Casos de Uso", "Se desactivarán los botones correspondientes.", "", 0, False)
            End If

            Dim tblProcesos As New DataTable
            Proces.Consultar(tblProcesos, "PROCESOS")
            ' ConProcesos is True when the PROCESOS query returns at least one row.
            ConProcesos = (tblProcesos.Rows.Count > 0)

            ConPermisoSolapaPrecios = Ent.UH.TienePermiso("NOMODPRE")
            pagPrecios.Visible = ConPermisoSolapaPrecios

            ' CosHisUltCom changes only when Setear returns True; otherwise it keeps whatever
            ' value it already had.
            If Ent.PH.Setear("COSHISULTCOM") Then CosHisUltCom = Ent.PH.BOOLE1_

            'Lineas Bloqueadas
            If Ent.PH.Setear("BLOQUEONUM") Then
                ' The two numbers and two texts of the BLOQUEONUM parameter are taken as the
                ' range, key and product type used for line locking.
                BLOQDESDE = Ent.PH.NUMER1_
                BLOQHASTA = Ent.PH.NUMER2_
                BLOQCLAVE = Ent.PH.TEXTO1_
                BLOQTIPPRO = Ent.PH.TEXTO2_
            Else
                ' Without that parameter the range is reset to 0..0 and both texts to empty, so no
                ' values from an earlier load remain.
                BLOQDESDE = 0
                BLOQHASTA = 0
                BLOQCLAVE = ""
                BLOQTIPPRO = ""
            End If

            ' Forces the data tab first, so SolapaActiva starts as that page's name.
            navDatos.SelectedPage = pagDatos
            SolapaActiva = navDatos.SelectedPage.Name

            InicializarGrillas()

            ' Rubro, SubRub, Marcas and Modelo are created only after the grids are set up.
            ' ActualizarFilaSeleccionada depends on them, so it must not run before
            ' InicializarForm completes.
            Rubro = New RUBROS_ART(Ent)
            SubRub = New SUBRUBROS_ART(Ent)
            Marcas = New MARCA(Ent)
            Modelo = New MODELO(Ent)
        Catch ex As Exception
            ' Any exception skips the remaining setup steps and is passed to the shared exception
            ' handler.
            Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fetches each detail table and binds it to its grid. DSource must be assigned before
    ''' SetearGrilla, which configures the grid from that source. CalcularPrecios runs before the
    ''' binding, so the price panel is recalculated once at startup.
    ''' </summary>
    Private Sub InicializarGrillas()
        dtPro = StockHelper.ConsultarCostosProveedor("")
        dtStkPorDep = StockHelper.ConsultarStockPorDeposito("")
        dtLis = StockHelper.ConsultarPreciosPorLista("")
        dtComp = StockHelper.ConsultarComposicion("", 0, "", 1D)
        dtLisComp = StockHelper.ConsultarPreciosPorLista("")
        dtAplicaciones = StockHelper.ConsultarAplicacionesArticulo("")

        CalcularPrecios()

        With DGPrecios
            .DSource = dtPro
            .SetearGrilla()
        End With
        With DGStock
            .DSource = dtStkPorDep
            .SetearGrilla()
        End With
        With DGListas
            .DSource = dtLis
            .SetearGrilla()
        End With
        With DGComp
            .DSource = dtComp
            .SetearGrilla()
        End With
        With DGListComp
            .DSource = dtLisComp
            .SetearGrilla()
        End With

        With DGAplicaciones
            .DSource = dtAplicaciones
            .SetearGrilla()
        End With
    End Sub

    Private Sub Consultar(Optional cp As Dictionary(Of String, Object) = Nothing)
        ' A request made while BW1 is still running is dropped, not queued.
        If BW1.IsBusy Then Exit Sub
        ' Filters passed in by the caller take precedence; without them the filters come from FP.
        If cp IsNot Nothing Then
            Filtros = cp
        Else
            Filtros = FP.Filtros
        End If
        ' LOSPRIMEROS and AMPLIOBUSQUEDA are control options, not filters, so they are read and
        ' removed before the dictionary is used as filters.
        If Filtros.ContainsKey("LOSPRIMEROS") Then
            LosPrimeros = NNInt32(Filtros.Item("LOSPRIMEROS"))
            Filtros.Remove("LOSPRIMEROS")
        End If
        ' AmplioBusqueda is reset on every call, but LosPrimeros keeps its previous value when the
        ' key is absent.
        AmplioBusqueda = False
        If Filtros.ContainsKey("AMPLIOBUSQUEDA") Then
            AmplioBusqueda = NNBoolean(Filtros.Item("AMPLIOBUSQUEDA"))
            Filtros.Remove("AMPLIOBUSQUEDA")
        End If
        BW1.RunWorkerAsync(Consultando_)
    End Sub

    Private Sub FiltrarAsistente(ByVal cp As Dictionary(Of String, Object))
        ' Resets the selected-row index to 0 before querying with the assistant's filters.
        NumFilaSel = 0
        Consultar(cp)
    End Sub

    ''' <summary>
    ''' Finds the list row for the saved article and overwrites it in place, so the list does not
    ''' need to be reloaded. When OldCod is set, the row is matched by that previous code, which
    ''' still finds a row whose code was just changed.
    ''' </summary>
    Private Sub ActualizarFilaSeleccionada()
        Try
            For Each drw As DataRow In dtArt.Rows
                Dim cod As String = StockHelper.Art.CODIGO_

                If Not String.IsNullOrEmpty(OldCod) Then
                    cod = OldCod
                End If

                If NNString(drw(_ART.CODIGO_)) = cod Then
                    ' Only columns present in both tables are copied, taken from the first row of
                    ' StockHelper.Art.
                    For Each col As DataColumn In StockHelper.Art.dt.Columns
                        If StockHelper.Art.Columns.Contains(col.ColumnName) Then
                            drw(col.ColumnName) = StockHelper.Art.Rows(0)(col.ColumnName)
                        End If
                    Next

                    ' The order matters. SubRub must be validated before its RUBRO_ is read, and
                    ' Modelo before its MARCA_ is read, because rubro and marca come from those
                    ' two lookups and not from the article itself.
                    SubRub.NUMERO_ = StockHelper.Art.SUBRUB_
                    SubRub.Validar()
                    Rubro.NUMERO_ = SubRub.RUBRO_
                    Rubro.Validar()
                    Modelo.NUMERO_ = StockHelper.Art.MODELO_
                    Modelo.Validar()
                    Marcas.NUMERO_ = Modelo.MARCA_
                    Marcas.Validar()

                    drw(_ART.RUBRO) = Rubro.NUMERO_
                    drw(_ART.DESRUBRO) = Rubro.NOMBRE_
                    drw(_ART.MARCA) = Marcas.NUMERO_
                    drw(_ART.DESMARCA) = Marcas.NOMBRE_

                    ' Stops at the first matching row, so duplicate codes later in dtArt are left
                    ' unchanged.
                    Exit For
                End If
            Next
            DGArt.Refresh()
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' For each foreign field, puts the selected row's value into the panel item and then runs the
    ''' same lookup as pressing Enter, so the description fields get filled.
    ''' </summary>
    Private Sub CargarForaneasDP()
        With DPDatos
            .items(_ART.DESMARCA).Valor = DGArt.FilaSeleccionada.Item(_ART.MARCA)    'Pasa el valor de la marca a la foranea
            DPDatos_BuscadorPresionaEnter(.items(_ART.DESMARCA))   'Hace la consulta de la foranea que corresponde al valor

            .items(_ART.MODELO).Valor = DGArt.FilaSeleccionada.Item(_ART.MODELO)
            DPDatos_BuscadorPresionaEnter(.items(_ART.MODELO))

            .items(_ART.DESRUBRO).Valor = DGArt.FilaSeleccionada.Item(_ART.RUBRO)
            DPDatos_BuscadorPresionaEnter(.items(_ART.DESRUBRO))

            .items(_ART.FECAHAULTCOM).Valor = DGArt.FilaSeleccionada.Item(_ART.FECAHAULTCOM)
            DPDatos_BuscadorPresionaEnter(.items(_ART.FECAHAULTCOM))
        End With
    End Sub

    ''' <summary>
    ''' Builds the article row and the audit text for the current Crud1 state. In any state other
    ''' than ED, the row is assembled from the data, price and stock panels. In ED, the stored
    ''' article is reloaded through Validar and its first row is used.
    ''' </summary>
    Private Sub PasarDatos()
        Dim drw As DataRow = StockHelper.Art.NewRow()
        Dim filaSelec As DataRow = DGArt.FilaSeleccionada

        If Crud1.Estado <> ED Then ' Datos de las grillas y los paneles en el drw
            For Each ctlDato As BaseForms.DataItem In DPDatos.items
                ' Data items whose Valor is Nothing are skipped and keep the new row's defaults.
                ' Price and stock items are copied even when Nothing.
                If StockHelper.Art.Columns.Contains(ctlDato.Nombre) AndAlso ctlDato.Valor IsNot Nothing Then
                    drw(ctlDato.Nombre) = ctlDato.Valor
                End If
            Next
            For Each ctlPrecio As BaseForms.DataItem In DPPrecios.items
                If StockHelper.Art.Columns.Contains(ctlPrecio.Nombre) Then
                    drw(ctlPrecio.Nombre) = ctlPrecio.Valor
                End If
            Next
            For Each ctlStock As BaseForms.DataItem In DPStock.items
                If StockHelper.Art.Columns.Contains(ctlStock.Nombre) Then
                    drw(ctlStock.Nombre) = ctlStock.Valor
                End If
            Next

            ' Loading the row into StockHelper.Art makes Art.CODIGO_ reflect the edited code, and
            ' that code becomes the log key below.
            StockHelper.Art.SetProperty(drw)
        Else
            StockHelper.Art.Validar()
            drw = StockHelper.Art.dt.Rows(0)
        End If

        Dim StrOld = ""
        Dim StrNew = ""
        ' A per-column diff is built only in state MD with a selected row. In every other case
        ' StrNew simply lists every column of the article.
        If Crud1.Estado = MD AndAlso filaSelec IsNot Nothing Then

            For Each Columna As DataColumn In DGArt.GetDataTable.Columns
                If StockHelper.Art.Columns.Contains(Columna.ColumnName) Then
                    ' ActualizarFilaSeleccionada uses OldCod to find the list row by its previous
                    ' code.
                    If Columna.ColumnName.ToUpper = _ART.CODIGO_ Then 'Actualizo el Codigo Old si lo modifico
                        If NNString(filaSelec(Columna.ColumnName)) <> NNString(drw(Columna.ColumnName)) Then
                            OldCod = NNString(filaSelec(Columna.ColumnName))
                        Else
                            OldCod = ""
                        End If
                    End If
                    ' CHKSTOCK is left out of the diff. Each change is written as name, SEP3,
                    ' value, SEP1. For example, COSTO changing from 10 to 12 adds COSTO SEP3 10
                    ' SEP1 to StrOld and COSTO SEP3 12 SEP1 to StrNew.
                    If Columna.ColumnName.ToUpper <> _ART.CHKSTOCK AndAlso
                         CambioValor(NNString(filaSelec(Columna.ColumnName)), NNString(drw(Columna.ColumnName))) Then
                        StrOld += Columna.ColumnName + SEP3 + NNString(filaSelec(Columna.ColumnName)) + SEP1
                        If Crud1.Estado = MD Then
                            StrNew += Columna.ColumnName + SEP3 + NNString(drw(Columna.ColumnName)) + SEP1
                        End If
                    End If
                End If
            Next
        Else
            For Each Columna As DataColumn In StockHelper.Art.Columns
                StrNew += Columna.ColumnName + SEP3 + NNString(drw(Columna.ColumnName)) + SEP1
            Next
        End If

        Log.USUARI_ = Ent.Usuario.NUMERO_
        Log.PKTEXT_ = StockHelper.Art.CODIGO_
        ' Val reads only leading numeric characters: a code of "123AB" gives a numeric key of 123,
        ' and "AB12" gives 0.
        Log.PKNUME_ = NNInt32(Val(Log.PKTEXT_))

        ' States AD, MD and ED each set the use-case code and text. In MD the old values sit
        ' between the LOGMD and MDLOG markers, followed by the new values. Any other state leaves
        ' the use-case code and text unset.
        Select Case Crud1.Estado
            Case AD
                Log.CASOUS_ = ucALTA
                Log.OBSERV_ = "Alta Articulo " + Log.PKTEXT_ + SEP1 + StrNew
            Case MD
                Log.CASOUS_ = ucMODI
                Log.OBSERV_ = "Modificacion Articulo " + Log.PKTEXT_ + LOGMD + StrOld + MDLOG + StrNew
            Case ED
                Log.CASOUS_ = ucELIM
                Log.OBSERV_ = "Baja Articulo " + Log.PKTEXT_ + SEP1 + StrNew
            Case Else
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Reads the price inputs from DPPrecios, passes them to StockHelper.CalcularPrecios, and
    ''' writes the resulting values back to the same panel items.
    ''' </summary>
    Private Sub CalcularPrecios()
        With DPPrecios

            'Bloque para que siempre se desmarquen las actualizaciones automaticas
            If Crud1.Estado = AL Then
                ' This clearing happens before the three flags are read below, so in state AL the
                ' helper receives the cleared values.
                .items(_ART.UPACOMCOM).Valor(False) = False
                .items(_ART.UPACOMGAN).Valor(False) = False
                .items(_ART.UPACOMPER).Valor(False) = False
            End If

            Dim xDescuento As Decimal = .items(_ART.DESCUENTO).ValDecimal
            Dim xCostoBruto As String = NNString(.items(_ART.COSBRU).Valor(False))
            Dim xPorcenIVA As String = .items(_ART.PORCENIVA).ValString
            Dim xPrecioVenta As Decimal = .items(_ART.PREVTA1).ValDecimal

            ' These five start at zero and are filled only by the helper. Of them, xIva and xDto
            ' are never written back to the panel.
            Dim xCosto As Decimal = 0D
            Dim xIva As Decimal = 0D
            Dim xDto As Decimal = 0D
            Dim xPrecSTasa As Decimal = 0D
            Dim xPorGan As Decimal = 0D

            Dim xCostoReposicion As Decimal = .items(_ART.COSREP).ValDecimal
            Dim xPorcentajeComision As Decimal = .items(_ART.PORCOMCOM).ValDecimal
            Dim xPorcentajePercepcion As Decimal = .items(_ART.PORCENPER).ValDecimal

            Dim xMargen As Decimal = .items(_ART.MARGEN).ValDecimal
            Dim xPorGanEsp As Decimal = .items(_ART.PORGANESP).ValDecimal

            Dim xChkMargen As Boolean = .items(_ART.UPACOMGAN).ValBoolean
            Dim xChkComision As Boolean = .items(_ART.UPACOMCOM).ValBoolean
            Dim xVerPorcPercepcion As Boolean = .items(_ART.UPACOMPER).ValBoolean

            StockHelper.CalcularPrecios(xDescuento, xCostoBruto, xPorcenIVA, xPrecioVenta, _
            xCosto, xIva, xPrecSTasa, xDto, _
            xCostoReposicion, xPorcentajeComision, xPorcentajePercepcion, _
            xMargen, xPorGanEsp, xPorGan, xChkComision, xChkMargen, xVerPorcPercepcion)

            ' PORCENPER and the three update flags are not in this write-back, so the helper's
            ' changes to them do not reach the panel.
            .items(_ART.DESCUENTO).Valor(False) = xDescuento
            .items(_ART.COSBRU).Valor(False) = xCostoBruto
            .items(_ART.COSTO).Valor(False) = xCosto
            .items(_ART.PORGAN).Valor(False) = xPorGan
            .items(_ART.PORCENIVA).Valor(False) = xPorcenIVA
            .items(_ART.PREVTASIVA).Valor(False) = xPrecSTasa
            .items(_ART.COSREP).Valor(False) = xCostoReposicion
            .items(_ART.PREVTA1).Valor(False) = xPrecioVenta
            .items(_ART.PORCOMCOM).Valor(False) = xPorcentajeComision
            .items(_ART.MARGEN).Valor(False) = xMargen
            .items(_ART.PORGANESP).Valor(False) = xPorGanEsp

        End With
    End Sub

End Class
