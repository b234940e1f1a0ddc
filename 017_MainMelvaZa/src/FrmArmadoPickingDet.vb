' A Windows form that either builds a new picking from the rows returned by ConsultarSinPicking or
' reviews a picking that already exists. In new mode, Load configures the controls and Consultar
' starts the ArmarPicking query with the filter values and CodComp. FilaChecked keeps the selected
' count and the units to pick in step with each tick, and Grabar saves a PICKING header together
' with the grid table and the chosen picker. In review mode, MostrarDatos loads the header, its
' user and its state, then runs the Consultar query; the option buttons then switch between the
' detail report and a fresh list, or show the returned serials. Each load runs through
' RunAsyncProcess under a string key and is displayed by EndAsyncProcess under the same key, while
' the running totals live in shared fields.
Imports System.ComponentModel
Imports BaseForms
Imports Comunes
Imports SylaVel.Modulo1

#Disable Warning IDE1006 ' Estilos de nombre
Public Class FrmArmadoPickingDet
#Enable Warning IDE1006 ' Estilos de nombre

    ''' <summary>
    ''' Read only by the ArmarPicking query, so the caller must set it before the form loads.
    ''' </summary>
    Public CodComp As String
    ''' <summary>
    ''' When not empty, the picker lookup in DP_NecesitoBuscadorHelper offers only users of this
    ''' area; when empty or Nothing, the lookup is unrestricted.
    ''' </summary>
    Public CodArea As String
    Private Sis As SylaVel.Sistema
    Private Log As LOGS
    Private StockHelper As BE_Stock.BEStock
    Private ComproHelper As BE_Comprobantes.BEComprobantes
    ''' <summary>
    ''' Filled only by MostrarDatos. The Consultar branch of EndAsyncProcess and Imprimir both read
    ''' it, so those paths assume review mode.
    ''' </summary>
    Private UsuarioPick As USUARIOS
    ''' <summary>
    ''' Holds the header being reviewed, or the new header just built in Grabar; its NUMINT_ keys
    ''' every detail query in RunAsyncProcess.
    ''' </summary>
    Private Picking As PICKING
    Private PickingUsr As PICKING_USER
    Private ReadOnly PickingNoCon As PICKING_NOCON
    Private ReadOnly PickingCon As PICKING_CONTA
    Private PickingEst As PICKING_ESTADOS
    ''' <summary>
    ''' dtComprobantes holds the grid rows for the Consultar and ArmarPicking queries, and Detalle
    ''' and Imprimir read it too; dtDetPicking holds the result of the two report queries.
    ''' </summary>
    Private dtComprobantes, dtDetPicking As DataTable
    ''' <summary>
    ''' Filter values captured in Consultar before the background query starts, so the query reads
    ''' this field instead of the controls.
    ''' </summary>
    Private diccionarioFP As Dictionary(Of String, Object)
    ''' <summary>
    ''' Running totals: rows ticked, units over all rows, and units in ticked rows. EndAsyncProcess
    ''' sets them from the loaded rows and FilaChecked adjusts them on each tick.
    ''' </summary>
    Private totSeleccionados As Integer
    Private totArticulos, totAPickear As Double
    ''' <summary>
    ''' Last row reported by the grid's row change event; Detalle uses its index.
    ''' </summary>
    Private filaSel As DataGridViewRow

#Region "FORM METHODS & EVENTS"

    ''' <summary>
    ''' Setup runs only while Estado is still Nothing, which means new mode. MostrarDatos sets
    ''' Estado before calling Show, so a form opened for review is neither reconfigured nor queried
    ''' again here.
    ''' </summary>
    Private Sub FrmABMPicking_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Estado Is Nothing Then
            Estado = ConstantesGenericas.EstadoNuevo
            ConfigurarControles()
            Consultar()
        End If
    End Sub

    ''' <summary>
    ''' Re-runs the query for the current mode whenever FP raises Consultar, so it uses the current
    ''' filter values.
    ''' </summary>
    Private Sub FP_Consultar(cp As Dictionary(Of String, Object)) Handles FP.Consultar
        Consultar()
    End Sub

    ''' <summary>
    ''' Supplies the lookup for each FP lookup field by name. A field not listed leaves bh as it was
    ''' passed, and any exception goes to Excepciones.ProcesarExcepciones instead of propagating.
    ''' </summary>
    Private Sub FP_NecesitoBuscadorHelper(d As DataItem, ByRef bh As IBuscadorHelper) Handles FP.NecesitoBuscadorHelper
        Try
            Select Case d.Nombre
                Case ConstantesCampos.CodUsuNom
                    bh = Sis.GetBuscadorHelperXTabla(TABLA_PICKING.NOMBRE_TABLA_REAL_SQL, ConstantesGenericas.CadenaVacia, Nothing, ConstantesGenericas.CadenaVacia, 500, ConstantesGenericas.CadenaVacia, ConstantesGenericas.CadenaVacia)
                Case ConstantesCampos.EstPickNom
                    bh = Sis.GetBusHelperCuentas(1, Nothing, False, False)
                Case ConstantesCampos.TipoFecNom
                    bh = Sis.GetBuscadorHelperXTabla(PICKING_ESTADOS.NOMBRE_TABLA_REAL_SQL, ConstantesGenericas.CadenaVacia, Nothing, ConstantesCampos.NombreCampo, 500, ConstantesGenericas.CadenaVacia, ConstantesGenericas.CadenaVacia)
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, ConstantesGenericas.CadenaVacia, ConstantesGenericas.CadenaVacia, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' When a picker is entered, warns if StockHelper.TienePickingEnCurso reports a picking in
    ''' progress for that user number; it only informs and does not clear the choice.
    ''' </summary>
    Private Sub DP_BuscadorPresionaEnter(d As DataItem) Handles DP.BuscadorPresionaEnter
        Select Case d.Nombre
            Case ConstantesCampos.CodPickingUsuNom
                If StockHelper.TienePickingEnCurso(FuncionesComunes.NNInt32(d.ValString)) Then
                    FrmBase.MsgBox(ConstantesGenericas.PickingEnCurso, MsgBoxStyle.Information, ConstantesGenericas.Titulo, ConstantesGenericas.TituloEntes, ConstantesGenericas.CadenaVacia, 0, False)
                End If
        End Select
    End Sub

    Private Sub DP_NecesitoBuscadorHelper(d As DataItem, ByRef bh As IBuscadorHelper) Handles DP.NecesitoBuscadorHelper
        Try
            Select Case d.Nombre
                Case ConstantesCampos.CodPickingUsuNom
                    ' Without an area, every user is offered; with an area, the lookup receives a
                    ' filter dictionary keyed by CodAreaNom.
                    If String.IsNullOrEmpty(CodArea) Then
                        bh = Sis.GetBuscadorHelperXTabla(USUARIOS.NOMBRE_TABLA_REAL_SQL, ConstantesGenericas.CadenaVacia, Nothing, ConstantesGenericas.CadenaVacia, 500, ConstantesGenericas.CadenaVacia, ConstantesGenericas.CadenaVacia)
                    Else
                        Dim dic As New Dictionary(Of String, Object) From {
                            {ConstantesCampos.CodAreaNom, CodArea}
                        }
                        bh = Sis.GetBuscadorHelperXTabla(USUARIOS.NOMBRE_TABLA_REAL_SQL, ConstantesGenericas.CadenaVacia, dic, ConstantesGenericas.CadenaVacia, 500, ConstantesGenericas.CadenaVacia, ConstantesGenericas.CadenaVacia)
                    End If

            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, ConstantesGenericas.CadenaVacia, ConstantesGenericas.CadenaVacia, Nothing)
        End Try
    End Sub

    Private Sub DG_CeldaDobleClick(sender As Object, e As EventArgs) Handles DG.CeldaDobleClick
    End Sub

    Private Sub DG_CambioFila(r As DataGridViewRow) Handles DG.CambioFilaSeleccionada
        filaSel = r
    End Sub

    Private Sub BTOpciones_HizoClick(d As DataItem) Handles BTAbm.HizoClick
        Select Case d.Nombre
            Case ConstantesCampos.VerDetCompNom
                ' Both the grid's own selection and filaSel must be set, because Detalle indexes
                ' dtComprobantes with filaSel.
                If DG.FilaSeleccionada IsNot Nothing AndAlso filaSel IsNot Nothing Then
                    Detalle()
                Else
                    FrmBase.MsgBox(ConstantesGenericas.TuvoInconvenientes, MsgBoxStyle.Information, ConstantesGenericas.Titulo, ConstantesGenericas.TituloEntes, ConstantesGenericas.CadenaVacia, 0, False)
                End If

            Case ConstantesCampos.ImprPkgNom
                ' Printing is refused when the grid has no rows.
                If DG.Filas.Count > 0 Then
                    Imprimir()
                Else
                    FrmBase.MsgBox(ConstantesGenericas.NoHayItemsParaImprimir, MsgBoxStyle.Information, ConstantesGenericas.Titulo, ConstantesGenericas.TituloEntes, ConstantesGenericas.CadenaVacia, 0, False)
                End If

            Case ConstantesCampos.ArmarPickingBoton
                ' EndAsyncProcess clears the wait cursor; if BW1 is busy, the click starts
                ' nothing.
                Cursor.Current = Cursors.WaitCursor
                If Not BW1.IsBusy Then
                    ' The button caption records which view is showing. With GenerarPkg the
                    ' grouped detail report is loaded, otherwise the list is queried again; each
                    ' matching EndAsyncProcess branch swaps the caption, so repeated clicks
                    ' alternate.
                    If BTAbm.Items(ConstantesCampos.ArmarPickingBoton).Control.Text = ConstantesGenericas.GenerarPkg Then
                        BW1.RunWorkerAsync(ConstantesGenericas.ImprimirPkg)
                    Else
                        BW1.RunWorkerAsync(ConstantesGenericas.Consultar)
                    End If
                End If

            Case ConstantesCampos.DvlvPkgNom
                Cursor.Current = Cursors.WaitCursor
                If Not BW1.IsBusy Then
                    ' Loads the serial-level detail, which EndAsyncProcess shows with the
                    ' DevolucionEnPicking report.
                    BW1.RunWorkerAsync(ConstantesGenericas.DevolverPkg)
                End If
        End Select
    End Sub

    Private Sub BTGeneral_HizoClick(d As DataItem) Handles BTGeneral.HizoClick
        Select Case d.Nombre
            Case ConstantesCampos.GrabarNom
                Grabar()
            Case ConstantesCampos.CerrarNom, ConstantesCampos.SalirNom
                Close()
        End Select
    End Sub

#End Region

#Region "ASYNC METHODS"

    ''' <summary>
    ''' Background part of each load. The key in e.Argument is the same string that Consultar and
    ''' the option buttons pass to BW1.RunWorkerAsync, and it selects one StockHelper query whose
    ''' result goes only into a DataTable field. No control is touched here; EndAsyncProcess shows
    ''' the result under the same key.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As BackgroundWorker, e As DoWorkEventArgs)
        ' Stores this run's worker and event on Ent, then reports the start, before any query
        ' runs.
        Ent.Worker = Worker
        Ent.WEvent = e
        Worker.ReportProgress(0, ConstantesGenericas.WorkStarted)
        Select Case e.Argument.ToString
            Case ConstantesGenericas.Consultar
                ' Review mode: the detail of the picking loaded by MostrarDatos, with no option
                ' dictionary.
                dtComprobantes = StockHelper.ConsultarDetPicking(Nothing, Picking.NUMINT_)
            Case ConstantesGenericas.ArmarPicking
                ' New mode: pending rows, filtered by the values captured in Consultar and by
                ' CodComp.
                dtComprobantes = StockHelper.ConsultarSinPicking(diccionarioFP, CodComp)
            Case ConstantesGenericas.ImprimirPkg
                ' Both report queries pass AgrupConCoinNom set to True, one through
                ' ConsultarDetPicking and the other through ConsultarDetPickingSeriales.
                Dim dic As New Dictionary(Of String, Object) From {
                    {ConstantesCampos.AgrupConCoinNom, True}
                }
                dtDetPicking = StockHelper.ConsultarDetPicking(dic, Picking.NUMINT_)
            Case ConstantesGenericas.DevolverPkg
                Dim dic As New Dictionary(Of String, Object) From {
                    {ConstantesCampos.AgrupConCoinNom, True}
                }
                dtDetPicking = StockHelper.ConsultarDetPickingSeriales(dic, Picking.NUMINT_)
        End Select

    End Sub

    ''' <summary>
    ''' Applies the table from the finished load to the controls, choosing the branch by
    ''' CurrentAsyncProcess, which holds the key of the run that was started. It ends by restoring
    ''' the default cursor that the callers set to wait.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)
        Select Case CurrentAsyncProcess
            Case ConstantesGenericas.Consultar
                ' Review list: the grid leaves presentation mode, shows row headers, and its
                ' footer shows the row count.
                With DG
                    .DSource = dtComprobantes
                    .ModoPresentacion = False
                    .Pie = ConstantesMensajes.ResultadoConsulta & dtComprobantes.Rows.Count
                    .Titulo = ConstantesCampos.TituloPickEnCurso
                    .SetearGrilla()
                    .DG.RowHeadersVisible = True
                End With
                'Suma los pedidos sin Picking
                totArticulos = 0
                For Each row As DataRow In dtComprobantes.Rows
                    totArticulos += FuncionesComunes.NNDecimal(row(ConstantesCampos.TotArtNom))
                Next
                With DP
                    .items(ConstantesCampos.UnidadesNom).Valor() = totArticulos
                    .items(ConstantesCampos.ObservaNom).Valor() = Picking.OBSERV_
                    .items(ConstantesCampos.CodPickingUsuNom).Valor() = UsuarioPick.NOMBRE_
                End With
                ' Resets the toggle caption, so the next click on that button loads the detail
                ' report.
                BTAbm.Items(ConstantesCampos.ArmarPickingBoton).Control.Text = ConstantesGenericas.GenerarPkg

            Case ConstantesGenericas.ArmarPicking
                With DG
                    .DSource = dtComprobantes
                    .SetearGrilla()
                    .Pie = ConstantesMensajes.ResultadoConsulta & dtComprobantes.Rows.Count
                End With
                ' All three totals restart from zero because a new query replaces every row; after
                ' this, FilaChecked only adjusts them.
                totSeleccionados = 0
                totArticulos = 0
                totAPickear = 0
                'Suma los articulos a Pickear
                For Each row As DataRow In dtComprobantes.Rows
                    totArticulos += FuncionesComunes.NNDecimal(row(ConstantesCampos.TotArtNom))
                    ' Rows that arrive with CantPicking = 1 count as selected, and their units are
                    ' added to totAPickear, matching what FilaChecked removes when they are unticked.
                    If FuncionesComunes.NNInt32(row(ConstantesCampos.CantPickingNom)) = 1 Then
                        totSeleccionados += 1
                        totAPickear += FuncionesComunes.NNDecimal(row(ConstantesCampos.TotArtNom))
                    End If
                Next

                ' Example: units of 4, 2 and 5, with only the first row arriving ticked, give 11
                ' units, 1 selected and 4 to pick. The selected and to-pick fields exist only in
                ' new mode, the only mode that starts this query.
                With DP
                    .items(ConstantesCampos.UnidadesNom).Valor() = totArticulos
                    .items(ConstantesCampos.SeleccionadosNom).Valor() = totSeleccionados
                    .items(ConstantesCampos.AdevengarPkNom).Valor() = totAPickear
                End With

            Case ConstantesGenericas.ImprimirPkg
                With DG
                    ' Switches the grid to the PickingEnCurso report over the grouped detail, then
                    ' sets the caption so that the next click queries the list again.
                    .ModoPresentacion = True
                    .DSource = dtDetPicking
                    .StringXML = Sis.GetReporteSistema(Comunes.FuncionesComunes.EReportesSistema.PickingEnCurso)
                    .SetearGrilla()
                End With

                BTAbm.Items(ConstantesCampos.ArmarPickingBoton).Control.Text = ConstantesGenericas.DevolverText
            Case ConstantesGenericas.DevolverPkg
                With DG
                    ' Same presentation as the detail report but with the returns layout; the
                    ' toggle caption is left unchanged.
                    .ModoPresentacion = True
                    .DSource = dtDetPicking
                    .StringXML = Sis.GetReporteSistema(Comunes.FuncionesComunes.EReportesSistema.DevolucionEnPicking)
                    .SetearGrilla()
                End With

        End Select
        Cursor.Current = Cursors.Default

    End Sub

#End Region

#Region "FORM METHODS"

    ''' <summary>
    ''' Builds every control for the mode already stored in Estado, so Estado must be set first, as
    ''' both Load and MostrarDatos do. It also creates the helpers the queries use and zeroes the
    ''' totals.
    ''' </summary>
    Private Sub ConfigurarControles()
        Sis = New SylaVel.Sistema(Ent)
        StockHelper = New BE_Stock.BEStock(Ent)
        Log = New LOGS(Ent2)
        totSeleccionados = 0
        totArticulos = 0
        totAPickear = 0
        With BTAbm
            .PH = Ent.PH
            .Items.Clear()
            ' Review mode gets the detail, print, toggle and return buttons; new mode gets only
            ' the detail button.
            If Estado = ConstantesGenericas.EstadoConsultando Then
                .Items.Add(ConstantesCampos.VerDetCompNom, ConstantesCampos.VerDetCompText, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing).Grupo = ConstantesCampos.GrupoImpresion
                .Items.Add(ConstantesCampos.ImprPkgNom, ConstantesCampos.ImprPickNom, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing).Grupo = ConstantesCampos.GrupoCuaPickings
                .Items.Add(ConstantesCampos.ArmarPickingBoton, ConstantesGenericas.GenerarPkg, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing)
                .Items.Add(ConstantesCampos.DvlvPkgNom, ConstantesCampos.DevolverPickNom, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing)
            Else
                .Items.Add(ConstantesCampos.VerDetCompNom, ConstantesCampos.VerDetCompText, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing).Grupo = ConstantesCampos.GrupoImpresion

            End If
            .ReCrearControles()
        End With
        With BTGeneral
            .PH = Ent.PH
            .Items.Clear()
            If Estado = ConstantesGenericas.EstadoConsultando Then
                ' In review mode only the close button is added.
                .Items.Add(ConstantesCampos.CerrarNom, ConstantesCampos.CerrarText, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing)
            Else
                ' New mode saves through Grabar with GrabarNom and leaves with SalirNom; both
                ' close buttons end in Close.
                .Items.Add(ConstantesCampos.GrabarNom, ConstantesCampos.ConfirmarPickNom, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing)
                .Items.Add(ConstantesCampos.SalirNom, ConstantesCampos.SalirText, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing)
            End If
            .ReCrearControles()
        End With
        With FP
            .Columnas = 3
            .PH = Ent.PH
            .Height = 100
            ' Both date fields refuse nulls, and both are filled at the end of this method.
            .Items.Add(ConstantesCampos.FechaIniNom, ConstantesCampos.FechaIniText, TiposDeControl.DateTime, 0, True, Nothing, Type.GetType(ConstantesGenericas.TipoString), Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing).AceptaNulos = False
            .Items.Add(ConstantesCampos.CodUsuNom, ConstantesCampos.RazonSocial, TiposDeControl.BuscadorReducido, 0, True, Nothing, Type.GetType(ConstantesGenericas.TipoString), Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing)
            .Items.Add(ConstantesCampos.EstPickNom, ConstantesCampos.CodigoText, TiposDeControl.BuscadorReducido, 0, True, Nothing, Type.GetType(ConstantesGenericas.TipoString), Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing)
            .Items.Add(ConstantesCampos.FechaFinNom, ConstantesCampos.FechaCierreNom, TiposDeControl.DateTime, 0, True, Nothing, Type.GetType(ConstantesGenericas.TipoString), Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing).AceptaNulos = False
            .Items.Add(ConstantesCampos.TipoFecNom, ConstantesCampos.Descripcion, TiposDeControl.BuscadorReducido, 0, True, Nothing, Type.GetType(ConstantesGenericas.TipoString), Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing)
            .ReCrearControles()
            ' Filters are disabled in review mode; that query ignores diccionarioFP and uses only
            ' the picking number.
            If Estado = ConstantesGenericas.EstadoConsultando Then
                .Enabled = False
            End If
        End With

        With DG
            .PH = Ent.PH

            .Items.Add(ConstantesCampos.SerieNom, ConstantesCampos.CodigoCod, 10, ConstantesGenericas.CadenaVacia, Nothing).SoloLectura = True
            .Items.Add(ConstantesCampos.TipoCompNom, ConstantesCampos.ComprobanteText, 10, ConstantesGenericas.CadenaVacia, Nothing).SoloLectura = True
            .Items.Add(ConstantesCampos.NumIntComprobante, ConstantesCampos.FechaEmisionNom, 14, ConstantesGenericas.CadenaVacia, Nothing).SoloLectura = True
            .Items.Add(ConstantesCampos.CodClieProv, ConstantesCampos.RazonSocial, 10, ConstantesGenericas.CadenaVacia, Nothing).SoloLectura = True
            .Items.Add(ConstantesCampos.NumeroSerie, ConstantesCampos.CodigoText, 20, ConstantesGenericas.CadenaVacia, Nothing).SoloLectura = True
            .Items.Add(ConstantesCampos.LetraNom, ConstantesCampos.Descripcion, 20, ConstantesGenericas.CadenaVacia, Nothing).SoloLectura = True
            .Items.Add(ConstantesCampos.TotArtNom, ConstantesCampos.TotArtText, 8, ConstantesGenericas.CadenaVacia, Nothing).SoloLectura = True
            .Items.Add(ConstantesCampos.CodPickNom, ConstantesCampos.CantFin2, 8, ConstantesGenericas.CadenaVacia, Nothing).SoloLectura = True
            ' The Logico column is the only visible item not marked SoloLectura, and its ticks
            ' raise CheckClick, handled by FilaChecked. The two hidden columns carry
            ' NumintPickDetNom and NumintComp, the same names Detalle reads from the row.
            .Items.Add(ConstantesCampos.CantPickingNom, ConstantesCampos.SeleccionText, TiposDeControl.Logico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing).Ancho = 5
            .Items.Add(ConstantesCampos.NumintPickDetNom, ConstantesCampos.NumintPickDetNom, TiposDeControl.Texto, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing).Oculto = True
            .Items.Add(ConstantesCampos.NumintComp, ConstantesCampos.FechaPickingText, TiposDeControl.Texto, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing).Oculto = True
            ' New mode uses an unpaged grid that allows no adding or deleting; review mode
            ' overrides the type to Basica.
            .Tipo = TiposDeGrillas.SinPaginado
            .PuedeAgregar = False
            .PuedeEliminar = False
            If Estado = ConstantesGenericas.EstadoConsultando Then
                .Tipo = TiposDeGrillas.Basica
            End If
        End With
        With DP
            .PH = Ent.PH
            .columnas = 3
            ' Review mode shows the picker as plain text. New mode makes it a lookup that refuses
            ' nulls and adds the selected and to-pick counters that EndAsyncProcess and
            ' FilaChecked write.
            If Estado = ConstantesGenericas.EstadoConsultando Then
                .Height = 80
                .items.Add(ConstantesCampos.ObservaNom, ConstantesCampos.ObservacionesText, TiposDeControl.TextoMultilinea, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing).Ancho = 200
                .items.Add(ConstantesCampos.CodPickingUsuNom, ConstantesCampos.ArmadorNom, TiposDeControl.Texto, 0, True, Nothing, Type.GetType(ConstantesGenericas.TipoString), Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing)
                .items.Add(ConstantesCampos.UnidadesNom, ConstantesCampos.TotalArticulosNom, TiposDeControl.Texto, 0, True, Nothing, Type.GetType(ConstantesGenericas.TipoString), Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing).SoloLectura = True
            Else
                .Height = 100
                .items.Add(ConstantesCampos.ObservaNom, ConstantesCampos.ObservacionesText, TiposDeControl.TextoMultilinea, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing).Ancho = 200
                .items.Add(ConstantesCampos.CodPickingUsuNom, ConstantesCampos.ArmadorNom, TiposDeControl.BuscadorReducido, 0, True, Nothing, Type.GetType(ConstantesGenericas.TipoString), Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing).AceptaNulos = False
                .items.Add(ConstantesGenericas.CadenaVacia, ConstantesGenericas.CadenaVacia, TiposDeControl.Vacio, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing)
                .items.Add(ConstantesCampos.SeleccionadosNom, ConstantesCampos.SeleccionadosNom1, TiposDeControl.Texto, 0, True, Nothing, Type.GetType(ConstantesGenericas.TipoString), Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing).SoloLectura = True
                .items.Add(ConstantesCampos.AdevengarPkNom, ConstantesGenericas.ArtsAPickar, TiposDeControl.Texto, 0, True, Nothing, Type.GetType(ConstantesGenericas.TipoString), Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing).SoloLectura = True

                .items.Add(ConstantesCampos.UnidadesNom, ConstantesCampos.TotalArticulosNom, TiposDeControl.Texto, 0, True, Nothing, Type.GetType(ConstantesGenericas.TipoString), Nothing, Nothing, False, 0, 0, ConstantesGenericas.CadenaVacia, True, ConstantesGenericas.CadenaVacia, Nothing).SoloLectura = True

            End If
            .ReCrearControles()
            If Estado = ConstantesGenericas.EstadoConsultando Then
                .Estado = EstadosPanel.Consulta
            Else
                .Estado = EstadosPanel.Edicion
            End If
        End With

        ' The default filter window is the 15 days up to now.
        FP.Items(ConstantesCampos.FechaIniNom).Valor() = FuncionesComunes.Now().AddDays(-15)
        FP.Items(ConstantesCampos.FechaFinNom).Valor() = FuncionesComunes.Now()
    End Sub

    ''' <summary>
    ''' Clears the grid, captures the filter values and starts the query for the current mode:
    ''' Consultar in review mode, ArmarPicking in new mode. Any other Estado value starts nothing,
    ''' and so does a busy BW1.
    ''' </summary>
    Private Sub Consultar()
        Cursor.Current = Cursors.WaitCursor
        DG.Reset()
        diccionarioFP = FP.Filtros
        If Not BW1.IsBusy Then
            If Estado = ConstantesGenericas.EstadoConsultando Then
                BW1.RunWorkerAsync(ConstantesGenericas.Consultar)
            ElseIf Estado = ConstantesGenericas.EstadoNuevo Then
                BW1.RunWorkerAsync(ConstantesGenericas.ArmarPicking)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the source document of the selected row in the form that matches its kind, decided by
    ''' a BEComprobantes built from the row's TipoCompNom code.
    ''' </summary>
    Private Sub Detalle()
        ' filaSel.Index selects the dtComprobantes row by position, so the grid order and the
        ' table order must match.
        Dim row As DataRow = dtComprobantes.Rows(filaSel.Index)

        If filaSel IsNot Nothing Then
            Dim NumInt As Integer = FuncionesComunes.NNInt32(row(ConstantesCampos.NumintComp))
            Dim NumIntDet As Integer = FuncionesComunes.NNInt32(row(ConstantesCampos.NumintPickDetNom))
            ComproHelper = New BE_Comprobantes.BEComprobantes(Ent) With {
                .Codigo = FuncionesComunes.NNString(row(ConstantesCampos.TipoCompNom))
            }
            ' When EsNOContable is true, FrmNoCon opens with the picking detail number. The
            ' accounting kinds use the document number: FrmVenCom for sales or purchases,
            ' FrmCobPag for collections or payments. A kind that matches none of these opens
            ' nothing.
            If ComproHelper.EsNOContable Then
                Dim Frm As New FrmNoCon
                Frm.MostrarDatos(NumIntDet, ConstantesGenericas.CadenaVacia, Nothing)
            Else
                If ComproHelper.EsContable Then
                    If ComproHelper.EsContable Then
                        If ComproHelper.EsVentas Or ComproHelper.EsCompras Then
                            Dim Frm As New FrmVenCom
                            Frm.MostrarDatos(NumInt, ConstantesGenericas.CadenaVacia, Nothing, False)
                        End If
                        If ComproHelper.EsCobros Or ComproHelper.EsPagos Then
                            Dim Frm As New FrmCobPag
                            Frm.MostrarDatos(NumInt, 0)
                        End If
                    End If

                End If
            End If
        Else
            FrmBase.MsgBox(ConstantesGenericas.SecNA, MsgBoxStyle.Information, ConstantesGenericas.Titulo, ConstantesGenericas.TituloEntes, ConstantesGenericas.CadenaVacia, 0, False)
        End If


    End Sub

    ''' <summary>
    ''' Keeps the totals in step with each tick. Example: with 1 selected and 4 to pick, ticking a
    ''' 2-unit row gives 2 and 6; unticking the 4-unit row then gives 1 and 2. Both counters are
    ''' rewritten after every change.
    ''' </summary>
    Private Sub FilaChecked(ByVal r As DataGridViewRow, ByVal campo As String, ByVal checked As Boolean) Handles DG.CheckClick
        If checked Then
            totSeleccionados += 1
            totAPickear += FuncionesComunes.NNDecimal(r.Cells(ConstantesCampos.TotArtNom).Value)
        Else
            totSeleccionados -= 1
            totAPickear -= FuncionesComunes.NNDecimal(r.Cells(ConstantesCampos.TotArtNom).Value)
        End If
        DP.items(ConstantesCampos.SeleccionadosNom).Valor() = totSeleccionados
        DP.items(ConstantesCampos.AdevengarPkNom).Valor() = totAPickear
    End Sub

    ''' <summary>
    ''' Saves a new picking only when at least one row is ticked and DP reports no errors. It builds
    ''' the header, composes the log text from the header's columns, and passes the header, the grid
    ''' table and the picker code to StockHelper.GrabarPicking.
    ''' </summary>
    Private Sub Grabar()
        If totSeleccionados > 0 Then
            ' The picker code is read from the lookup value as Int16.
            Dim cod As Short = FuncionesComunes.NNInt16(DP.items(ConstantesCampos.CodPickingUsuNom).ValString())
            Dim observ As String = ConstantesGenericas.CadenaVacia

            Log.CASOUS_ = "PICKING"

            If Not DP.HayErrores Then
                ' FECHA_ takes today's date with the time dropped through its short-date string;
                ' HORA_ takes the time of day separately.
                Me.Picking = New PICKING(Ent) With {
                    .ORDEN_ = 1,
                    .ESTADO_ = 1,
                    .FECHA_ = FuncionesComunes.NNDate(DateTime.Now().ToShortDateString()),
                    .HORA_ = DateTime.Now().TimeOfDay,
                    .OBSERV_ = DP.items(ConstantesCampos.ObservaNom).ValString()
                }
                ' SetTable is called before the loop, which reads Picking.Rows(0).
                Picking.SetTable()
                'Busco los datos a loguear
                For Each col As DataColumn In Picking.Columns
                    Dim val = Picking.Rows(0)(col.ColumnName)
                    ' Date values are cut at their last ConstantesGenericas.Barra, and every other
                    ' column except NumintPickDetNom is written whole. Each entry is the name,
                    ' DosPuntos, the value and then ComaYEspacio, so a column X holding 1 adds X,
                    ' DosPuntos, 1 and ComaYEspacio, in that order.
                    If val.GetType().Name = ConstantesGenericas.Fecha Then
                        observ += col.ColumnName & ConstantesCampos.DosPuntos & val.ToString.Substring(0, val.ToString.LastIndexOf(ConstantesGenericas.Barra)) & ConstantesGenericas.ComaYEspacio
                    Else
                        If Not col.ColumnName = ConstantesCampos.NumintPickDetNom Then
                            observ += col.ColumnName & ConstantesCampos.DosPuntos & val.ToString & ConstantesGenericas.ComaYEspacio
                        End If
                    End If

                Next
                ' Log text: AltaDe, the table name, Con, then the column list built above.
                Log.OBSERV_ = ConstantesGenericas.AltaDe & Picking.TableName & ConstantesCampos.Con & observ

                ' On success the form closes; on failure it stays open and nothing on it is
                ' cleared, so saving can be tried again.
                If StockHelper.GrabarPicking(Picking, DG.GetDataTable, cod, Log) Then

                    FrmBase.MsgBox(GuardoVacio, MsgBoxStyle.Information, ConstantesGenericas.Titulo, ConstantesGenericas.TituloEntes, ConstantesGenericas.CadenaVacia, 0, False)
                    Me.Close()
                Else
                    FrmBase.MsgBox(ErrorAlGrabar, MsgBoxStyle.Exclamation, ConstantesGenericas.Titulo, ConstantesGenericas.TituloEntes, ConstantesGenericas.CadenaVacia, 0, False)
                End If
            End If
        Else
            FrmBase.MsgBox(ConstantesGenericas.NoSeleccionaEnts, MsgBoxStyle.Information, ConstantesGenericas.Titulo, ConstantesGenericas.TituloEntes, ConstantesGenericas.CadenaVacia, 0, False)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Previews the current grid table through FastReport with a fixed set of columns. The title,
    ''' subtitle and state come from Picking, UsuarioPick and PickingEst, which only MostrarDatos
    ''' loads, and the print button exists only in review mode.
    ''' </summary>
    Private Sub Imprimir()
        With Me.FastReport
            .Items.Clear()
            .Items.Add(ConstantesCampos.SerieNom, ConstantesCampos.CodigoCod, 10, ConstantesGenericas.Formato, Nothing)
            .Items.Add(ConstantesCampos.TipoCompNom, ConstantesCampos.TipoText, 6, ConstantesGenericas.CadenaVacia, Nothing)
            .Items.Add(ConstantesCampos.NumIntComprobante, ConstantesCampos.FechaEmisionText, 16, ConstantesGenericas.CadenaVacia, Nothing)
            .Items.Add(ConstantesCampos.CodClieProv, ConstantesCampos.RazonSocial, 16, ConstantesGenericas.CadenaVacia, Nothing)
            .Items.Add(ConstantesCampos.NumeroSerie, ConstantesCampos.CodigoText, 20, ConstantesGenericas.CadenaVacia, Nothing)
            .Items.Add(ConstantesCampos.LetraNom, ConstantesCampos.Descripcion, 18, ConstantesGenericas.CadenaVacia, Nothing)
            .Items.Add(ConstantesCampos.TotArtNom, ConstantesCampos.CantText, 7, ConstantesGenericas.CadenaVacia, Nothing)
            .Items.Add(ConstantesCampos.CodPickNom, ConstantesCampos.CantFin2, 7, ConstantesGenericas.CadenaVacia, Nothing)
            .dv = DG.GetDataTable.DefaultView
            .Imagen = FuncionesFront.ByteToImage(Ent.Logo)
            .Titulo = ConstantesCampos.TituloPicking1 & Picking.OBSERV_ & ConstantesGenericas.ComaYEspacio
            .Subtitulo = ConstantesCampos.Armador & UsuarioPick.NOMBRE_ & ConstantesGenericas.AbreParentecis & Picking.FECHA_ & ConstantesCampos.ParentecisSpaceGuion & PickingEst.NOMBRE_
            .Fecha = ConstantesMensajes.Fecha & DateTime.Now().ToShortDateString
            .Total = ConstantesMensajes.TotalRegistros & FuncionesComunes.NNString(dtComprobantes.Rows.Count)
            .PieDePagina = ConstantesCampos.Entidad & Ent.Empresa.NOMBRE_ & ConstantesGenericas.Dash2 & Ent.Usuario.NOMBRE_
            .PreView()
        End With

    End Sub

#Region "Funcionalidad Publica"

    ''' <summary>
    ''' Opens an existing picking for review. It sets review mode and builds the controls, then
    ''' loads the header, its user row, the user and the state in that order, each keyed by the
    ''' previous one. Any failed Validar shows a message and stops before the query and Show.
    ''' </summary>
    Public Sub MostrarDatos(NumPic As Integer)
        Dim dtPick As New DataTable
        Estado = ConstantesGenericas.EstadoConsultando
        ConfigurarControles()
        'Cabecera Picking
        Picking = New PICKING(Ent) With {.NUMINT_ = NumPic}
        If Not Picking.Validar Then
            FrmBase.MsgBox(ConstantesMensajes.NoSeEncontroPik, MsgBoxStyle.Information, ConstantesGenericas.Titulo, ConstantesGenericas.TituloEntes, ConstantesGenericas.CadenaVacia, 0, False)
            Exit Sub
        End If

        'Usuario Picking
        PickingUsr = New PICKING_USER(Ent) With {
            .NROPIC_ = Picking.NUMINT_
        }
        ' Only the Usuario value of the first returned row is used.
        PickingUsr.Consultar(dtPick, ConstantesCampos.WhereNroPick & Picking.NUMINT_)
        PickingUsr.USUARI_ = FuncionesComunes.NNInt16(dtPick.Rows(0)(ConstantesCampos.Usuario))
        If Not PickingUsr.Validar Then
            FrmBase.MsgBox(ConstantesMensajes.NoSeEncontroUsuario, MsgBoxStyle.Information, ConstantesGenericas.Titulo, ConstantesGenericas.TituloEntes, ConstantesGenericas.CadenaVacia, 0, False)
            Exit Sub
        End If
        UsuarioPick = New USUARIOS(Ent) With {
            .NUMERO_ = PickingUsr.USUARI_
        }
        If Not UsuarioPick.Validar Then
            FrmBase.MsgBox(ConstantesMensajes.NoSeEncontroUsuario, MsgBoxStyle.Information, ConstantesGenericas.Titulo, ConstantesGenericas.TituloEntes, ConstantesGenericas.CadenaVacia, 0, False)
            Exit Sub
        End If

        'Estado Picking
        PickingEst = New PICKING_ESTADOS(Ent) With {
            .NUMERO_ = Picking.ESTADO_
        }
        If Not PickingEst.Validar Then
            FrmBase.MsgBox(ConstantesMensajes.NoSeEncontroEstado, MsgBoxStyle.Information, ConstantesGenericas.Titulo, ConstantesGenericas.TituloEntes, ConstantesGenericas.CadenaVacia, 0, False)
            Exit Sub
        End If

        ' Consultar sees EstadoConsultando and starts the review query. Show follows, and Load
        ' then skips setup because Estado is already set.
        Me.Consultar()
        Me.Text = ConstantesCampos.TituloPicking1 & Picking.OBSERV_ & ConstantesGenericas.AbreParentecis & Picking.FECHA_ & ConstantesCampos.ParentecisGuion & PickingEst.NOMBRE_
        Me.Show()
    End Sub

#End Region

End Class
