Imports System.ComponentModel
Imports BaseForms
Imports BE_Stock
Imports SylaVel
Imports Krypton.Toolkit

Partial Public Class FrmArticulos
    Inherits BaseForms.FrmBase

#Region "Inicio"

    ''' <summary>
    ''' The helpers every method of the form uses are created first; the panels and grids are built
    ''' next, since the initial state checks, the grids' tables and the prices fill them.
    ''' </summary>
    Private Sub FrmArticulos_Load(sender As Object, e As EventArgs) Handles Me.Load
        Sis = New Sistema(Ent)
        Log = New LOGS(Ent)
        StockHelper = New BEStock(Ent)
        Proces = New PROCESOS_ART(Ent)
        listaPreBorrados = New List(Of DataRow)
        listaCompBorrados = New List(Of DataRow)
        listaAplicacionesBorradas = New List(Of DataRow)
        listaFamiliasXArtBorradas = New List(Of DataRow)
        Crud1.PH = Ent.PH
        ConfigurarControles()
        InicializarForm()
    End Sub

    ''' <summary>Once shown, the form counts as loaded: its tabs and rows may be refreshed.</summary>
    Private Sub FrmArticulos_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        EstaCargado = True
    End Sub

#End Region

#Region "Asincronismo"

    ''' <summary>
    ''' The work of each job on the worker thread: the search (with the total count when only the
    ''' first LosPrimeros rows are brought), the data of the selected article for its tabs, and the
    ''' save or delete of the article with its dependent rows.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As BackgroundWorker, e As DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e
        Select Case e.Argument.ToString
            Case CrudArticulo.ConsultarDatos
                dtArt = StockHelper.ConsultarArticulos(Filtros, LosPrimeros, False, AmplioBusqueda)
                If LosPrimeros > 0 Then
                    Dim dtTotal As DataTable = StockHelper.ConsultarArticulos(Filtros, 0, True, AmplioBusqueda)
                    CantidadTotal = If(dtTotal.Rows.Count > 0, NNInt32(dtTotal.Rows(0)(0)), 0)
                End If

            Case CrudArticulo.ConsultarDatosXFila
                Dim cod As String = StockHelper.Art.CODIGO_
                dtPro = StockHelper.ConsultarCostosProveedor(cod)
                dtStkPorDep = StockHelper.ConsultarStockPorDeposito(cod)
                dtStk = StockHelper.ConsultarStockArticulo(cod)
                dtLis = StockHelper.ConsultarPreciosPorLista(cod)
                dtComp = StockHelper.ConsultarComposicion(cod, 0, "", 1D)
                dtAplicaciones = StockHelper.ConsultarAplicacionesArticulo(cod)
                dtFamilias = StockHelper.ConsultarFamilias()
                dtAtributosXRubYTipo = StockHelper.ConsultarAtributosXRubYTipo(StockHelper.Art.SUBRUB_.ToString, StockHelper.Art.TIPPRO_.ToString, StockHelper.Art.SUBRUB_.ToString)
                dtAtributosXArticulo = StockHelper.ConsultarAtributosXArticulo(cod)

            Case CrudArticulo.Grabar
                Dim opera As String = If(Crud1.Estado = AD, OPERA_ALTA, OPERA_MODIFICA)
                GraboOK = StockHelper.GrabarArticulo(opera, dtPro, dtLis, listaPreBorrados, listaCompBorrados, dtComp,
                                                     dtAplicaciones, listaAplicacionesBorradas, dtFamiliasXArtCombinadas,
                                                     listaFamiliasXArtBorradas, dtAtributosCombinados, OldCod, Log)

            Case CrudArticulo.BorraRegistro
                FinOK = StockHelper.GrabarArticulo(OPERA_BAJA, dtPro, dtLis, listaPreBorrados, listaCompBorrados, dtComp,
                                                   dtAplicaciones, listaAplicacionesBorradas, dtFamiliasXArtCombinadas,
                                                   listaFamiliasXArtBorradas, dtAtributosCombinados, OldCod, Log)
        End Select
    End Sub

#End Region

#Region "Botoneras y grillas"

    ''' <summary>
    ''' The buttons of the two bars, after Crud1 has set the panels' state: a new article starts
    ''' empty with the prices recalculated; Aceptar saves what the panels hold (a new article or the
    ''' changes of the selected one); Borrar deletes the selected article after asking.
    ''' </summary>
    Private Sub Crud1_BotoneraABMClick(d As DataItem) Handles Crud1.BotoneraABMClick
        Select Case d.Nombre
            Case ucADD
                OldCod = ""
                NewCod = ""
                ClaveOK = False
                DPDatos.Limpiar()
                DPPrecios.Limpiar()
                DPStock.Limpiar()
                CalcularPrecios()
            Case ucEDIT
                ClaveOK = False
                NewCod = StockHelper.Art.CODIGO_
            Case ucDEL
                If DGArt.FilaSeleccionada Is Nothing Then
                    Crud1.CambiarEstado(cAceptarcancelar)
                    Exit Sub
                End If
                If MsgBox(rsConfirmaBorrar & StockHelper.Art.CODIGO_ & "?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, rsArticulos, rsGestionComercial) = MsgBoxResult.Yes Then
                    PasarDatos()
                    If Not BW1.IsBusy Then BW1.RunWorkerAsync(CrudArticulo.BorraRegistro)
                End If
                Crud1.CambiarEstado(cAceptarcancelar)
            Case btAceptar.Items(0).Nombre
                If Crud1.Estado = AD OrElse Crud1.Estado = MD Then
                    If Crud1.Estado = MD Then VerificarBloqueoArticulos()
                    If DPDatos.HayErrores Then Exit Sub
                    PasarDatos()
                    NewCod = StockHelper.Art.CODIGO_
                    CombinarFamiliasXArt()
                    CombinarAtributosArt()
                    If Not BW1.IsBusy Then BW1.RunWorkerAsync(CrudArticulo.Grabar)
                End If
        End Select
    End Sub

    ''' <summary>Each new row selected loads the article and, in the background, the data of its tabs.</summary>
    Private Sub DGArt_CambioFilaSeleccionada(r As DataGridViewRow) Handles DGArt.CambioFilaSeleccionada
        If r Is Nothing OrElse DGArt.FilaSeleccionada Is Nothing Then Exit Sub
        StockHelper.Art.CODIGO_ = NNString(DGArt.FilaSeleccionada(_ART.CODIGO_))
        StockHelper.Art.Validar()
        EsComp = StockHelper.Art.ESCOMP_
        If Not BW1.IsBusy Then BW1.RunWorkerAsync(CrudArticulo.ConsultarDatosXFila)
    End Sub

    Private Sub FP_Consultar(cp As Dictionary(Of String, Object)) Handles FP.Consultar
        NumFilaSel = 0
        Consultar()
    End Sub

    Private Sub navDatos_SelectedPageChanged(sender As Object, e As EventArgs) Handles navDatos.SelectedPageChanged
        If navDatos.SelectedPage IsNot Nothing Then SolapaActiva = navDatos.SelectedPage.Name
    End Sub

    ''' <summary>A double click on a warehouse of the stock tab shows the article's movements in it.</summary>
    Private Sub DGStock_DobleClick(sender As Object, e As EventArgs) Handles DGStock.DobleClick
        ConsultarMovimientosDeStock(True)
    End Sub

    ''' <summary>The lookups of the data panel: units, brands, models, categories and subcategories, suppliers.</summary>
    Private Sub DPDatos_NecesitoBuscadorHelper(d As DataItem, ByRef bh As Comunes.IBuscadorHelper) Handles DPDatos.NecesitoBuscadorHelper
        Try
            Select Case d.Nombre
                Case ART_.NRUNIDAD
                    bh = Sis.GetBuscadorHelperXTabla(TablaUnidades, "", Nothing, "", 500, CampoNombre)
                Case ART_.NRMARCA
                    bh = Sis.GetBuscadorHelperXTabla(TablaMarcas, "", Nothing, "", 500, CampoNombre)
                Case ART_.NRGENERO
                    bh = Sis.GetBuscadorHelperXTabla(TablaModelos, "", Nothing, "", 500, CampoNombre)
                Case ART_.NRCUENTA
                    bh = Sis.GetBuscadorHelperXTabla(TablaRubros, "", Nothing, "", 500, CampoNombre)
                Case ART_.NRMENU
                    bh = Sis.GetBuscadorHelperXTabla(TablaSubrubros, "", Nothing, "", 500, CampoNombre)
                Case ART_.NRDEPOSITO
                    bh = Sis.GetBuscadorHelperXTabla(TablaUbicaciones, "", Nothing, "", 500, CampoNombre)
                Case ART_.NRPROVEEDOR
                    bh = Sis.GetBusHelperCuentas(2, Nothing, False, False)
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, Me.Name, d.Nombre)
        End Try
    End Sub

    ''' <summary>The prices panel's lookups: the supplier and the article it buys from.</summary>
    Private Sub DPPrecios_NecesitoBuscadorHelper(d As DataItem, ByRef bh As Comunes.IBuscadorHelper) Handles DPPrecios.NecesitoBuscadorHelper
        Try
            Select Case d.Nombre
                Case PROV_.CCSPROV
                    bh = Sis.GetBusHelperCuentas(2, Nothing, False, False)
                Case VTA_P.CCSART
                    bh = Sis.GetBusHelperArt(True)
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, Me.Name, d.Nombre)
        End Try
    End Sub

    ''' <summary>The prices panel's combos: the currency, the quote and the supplier's price lists.</summary>
    Private Sub DPprecios_NecesitoComboBox(d As DataItem, ByRef cbo As KryptonComboBox) Handles DPPrecios.NecesitoComboBox
        Try
            Select Case d.Nombre
                Case MDA_.DSMDA, BaseDeDatos.Cotizaciones.CCSCOT
                    Dim mon As New MONEDAS(Ent)
                    mon.Consultar(mon.dt)
                    cbo.DataSource = mon.dt
                    cbo.ValueMember = CampoNumero
                    cbo.DisplayMember = CampoNombre
                Case PROV_.CODIGOPROV
                    Dim lis As New LISTAPRECIOS(Ent)
                    lis.Consultar(lis.dt)
                    cbo.DataSource = lis.dt
                    cbo.ValueMember = CampoNumero
                    cbo.DisplayMember = CampoDescripcion
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, Me.Name, d.Nombre)
        End Try
    End Sub

    ''' <summary>A lookup confirmed with Enter refreshes the prices when it changes what they depend on.</summary>
    Private Sub DPDatos_BuscadorPresionaEnter(d As DataItem) Handles DPDatos.BuscadorPresionaEnter
        If CambiandoCampos Then Exit Sub
        Try
            CambiandoCampos = True
            Select Case d.Nombre
                Case ART_.NRCUENTA, ART_.NRMENU, ART_.NRMARCA, ART_.NRGENERO
                    CalcularPrecios()
            End Select
        Finally
            CambiandoCampos = False
        End Try
    End Sub

    ''' <summary>An attribute shown as a combo lists the options of that attribute.</summary>
    Private Sub DPAtr_NecesitoComboBox(cbo As KryptonComboBox, atributo As String)
        Try
            Dim opciones As New ATRIBUTOS_OPCIONES(Ent)
            Dim dt As New DataTable
            Ent.DB.ClearAllParameters()
            opciones.Consultar(dt, "ATRIBUTO_ = " & NNInt32(atributo).ToString)
            cbo.DataSource = dt
            cbo.ValueMember = CampoNumero
            cbo.DisplayMember = CampoDescripcion
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, Me.Name, atributo)
        End Try
    End Sub

    ''' <summary>The family column of a family tab looks the families of that tab up.</summary>
    Private Sub GrillaFamilia_NecesitoBuscadorHelper(d As DataItem, ByRef bh As Comunes.IBuscadorHelper)
        Try
            bh = Sis.GetBuscadorHelperXTabla(TablaFamilias, "", Nothing, "", 500, CampoNombre)
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, Me.Name, d.Nombre)
        End Try
    End Sub

    ''' <summary>A family chosen in a family tab brings its code beside it.</summary>
    Private Sub GrillaFamilia_CambioCelda(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs)
        If Campo = "Familia" AndAlso row.DataGridView.Columns.Contains("Codigo") Then
            row.Cells("Codigo").Value = row.Cells("Familia").Value
        End If
    End Sub

    ''' <summary>A family row deleted in a tab is kept to be deleted when the article is saved.</summary>
    Private Sub GrillaFamilia_BorrandoFila(ByRef e As DataGridViewRowCancelEventArgs)
        Dim drv As DataRowView = TryCast(e.Row.DataBoundItem, DataRowView)
        If drv IsNot Nothing Then listaFamiliasXArtBorradas.Add(drv.Row)
    End Sub

    ''' <summary>The price lists' titles say the currency each price is in.</summary>
    Private Sub TitulosListasConMoneda()
        If DGListas.Items(VTA_P.PRECIOMODIFICADO) IsNot Nothing Then
            DGListas.Items(VTA_P.PRECIOMODIFICADO).Etiqueta = VTA_P.PRECIOCONIVA & " (" & LBLMoneda & " " & StockHelper.Art.MONEDA_.ToString & ")"
        End If
    End Sub

#End Region

End Class
