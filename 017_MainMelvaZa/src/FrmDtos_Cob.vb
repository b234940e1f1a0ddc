' Maintains the discount rules for collections that belong to one account type, chosen by Tipo. On
' load the form builds its helpers, then its panel, grid and buttons, then runs its first query,
' in that order. Consultar fills dtDtosCob and binds it to grid DG, and selecting a row copies its
' values into data panel DP. Nuevo and Modificar change Estado and AlternarEdicion turns that into
' enabled or disabled controls, while Guardar validates DP and saves through DESCUENTOS_COBRANZAS
' before querying again. Printing starts BW1, and EndAsyncProcess builds the FastReportes1 preview
' from dtDtosCob.
Imports BaseForms
Imports SylaVel
Imports BE_Ventas
Imports Comunes

Public Class FrmDtos_Cob
    ''' <summary>
    ''' Account type number, 1 by default. It is read during Load by ConfigurarControles and
    ''' Consultar, so a caller has to set it before the form is shown. It also feeds the account
    ''' search helper and is saved as TIPO_ on every record.
    ''' </summary>
    Public Tipo As Short = 1
    Dim Sis As Sistema
    Dim Log As LOGS
    Dim VentasHelper As BEVentas
    ''' <summary>
    ''' Grabar and Eliminar each replace this with a fresh instance, so no record state carries over
    ''' from one operation to the next.
    ''' </summary>
    Dim DtosCob As DESCUENTOS_COBRANZAS

    ''' <summary>
    ''' Holds the result of the last Consultar. It is the grid source, the print source and the
    ''' table whose row count decides the empty-result branches. InicializarForm starts it as an
    ''' empty table so those counts are zero before any query runs.
    ''' </summary>
    Dim dtDtosCob As DataTable
    Dim dtImpresion As DataTable

    ''' <summary>
    ''' Filter values sent by the assistant dialog. Consultar reads them once and then replaces them
    ''' with an empty dictionary, so a later refresh after a save or delete runs without the filter.
    ''' </summary>
    Dim diccionarioFT As Dictionary(Of String, Object)
#Region "Propiedades"

    ''' <summary>
    ''' Created when the form is built, using Ent2. ConfigurarControles sets its NUMERO_ to Tipo
    ''' before reading the type's name.
    ''' </summary>
    Dim TP As New TIPOCUENTA(Ent2)


#End Region
    ''' <summary>
    ''' The order matters: InicializarForm creates the helpers and the empty table,
    ''' ConfigurarControles defines the grid columns and the panel items, and only then does
    ''' Consultar bind data to them.
    ''' </summary>
    Private Sub FrmActualizarRapido_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Height = 450
        InicializarForm()
        ConfigurarControles()
        Consultar()
    End Sub


    ''' <summary>
    ''' Wired to the assistant dialog's FP_ConsultarEvent in ConfigurarControles. It keeps the
    ''' chosen filter values and then queries again with them.
    ''' </summary>
    Public Sub FiltrarAsistente(cp As Dictionary(Of String, Object))
        diccionarioFT = cp
        Consultar()
    End Sub


    ''' <summary>
    ''' Copies the selected row into DP. A column whose name matches a panel item is copied as a
    ''' string. The account column is handled by its value: -2 ticks the CUENTA__S checkbox and
    ''' clears the account box, and any other number is kept while the checkbox is cleared. This
    ''' mirrors Grabar, which stores -2 when no specific account is chosen.
    ''' </summary>
    Private Sub DG_CambioFilaSeleccionada(r As DataGridViewRow) Handles DG.CambioFilaSeleccionada
        Try
            ' When no row is selected the panel keeps its current values.
            If r Is Nothing Then Exit Sub

            With DP
                For Each c As DataGridViewColumn In DG.DG.Columns
                    If .ContieneItem(c.Name) Then
                        .items(c.Name).Valor(True) = NNString(r.Cells(c.Name).Value)
                    Else
                        If c.Name = DATAPANEL_E.CUENTA_ Then
                            .items(DATAPANEL_E.CUENTA_).Valor(False) = NNInt32(r.Cells(DATAPANEL_E.CUENTA_).Value)
                            If NNInt32(r.Cells(DATAPANEL_E.CUENTA_).Value) = -2 Then
                                .items(DATAPANEL_E.CUENTA__S).Valor(False) = True
                                .items(DATAPANEL_E.CUENTA_).Valor(False) = en.Card
                            Else
                                .items(DATAPANEL_E.CUENTA_).Valor(False) = NNInt32(r.Cells(DATAPANEL_E.CUENTA_).Value)
                                .items(DATAPANEL_E.CUENTA__S).Valor(False) = False
                            End If

                        End If
                    End If
                Next
            End With
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, en.Card, en.Card, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Provides the search helper for account boxes, both in DP and in the filter assistant (wired
    ''' in ConfigurarControles). The helper is built from Tipo, and any other item name leaves bh
    ''' unchanged.
    ''' </summary>
    Private Sub DP_NecesitoBuscadorHelper(d As DataItem, ByRef bh As IBuscadorHelper) Handles DP.NecesitoBuscadorHelper
        Dim cp As New Dictionary(Of String, Object)
        Select Case d.Nombre
            Case DATAPANEL_E.CUENTA_, DATAPANEL_E.CUENTA_CONTABLE_
                bh = Sis.GetBusHelperCuentas(Tipo, Nothing, False, False)
        End Select
    End Sub

    ''' <summary>
    ''' Pressing Enter in the account search box means the user picked a specific account, so the
    ''' checkbox is cleared. Otherwise Grabar would still store -2.
    ''' </summary>
    Private Sub DP_BuscadorPresionaEnter(d As DataItem) Handles DP.BuscadorPresionaEnter
        Select Case d.Nombre
            Case DATAPANEL_E.CUENTA_
                DP.items(DATAPANEL_E.CUENTA__S).Valor(False) = False
        End Select
    End Sub

    Private Sub DP_BuscadorCierra(d As DataItem) Handles DP.BuscadorCierra

    End Sub

    ''' <summary>
    ''' Ticking CUENTA__S clears the account box, so the panel never shows both a specific account
    ''' and the checkbox at once.
    ''' </summary>
    Private Sub DP_HizoCheck(d As DataItem) Handles DP.HizoCheck
        Try
            Dim b As BuscadorTextBox = Nothing

            Select Case d.Nombre
                Case DATAPANEL_E.CUENTA__S

                    If NNBoolean(DP.items(DATAPANEL_E.CUENTA__S).Valor(False)) Then
                        DP.items(DATAPANEL_E.CUENTA_).Valor(False) = en.Card
                    End If

            End Select

            If b IsNot Nothing Then
                If d.ValBoolean Then
                    b.Texto = en.Card
                Else
                    If Not b.EstaValidado Then b.Buscar(True)
                End If
            End If

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, en.Card, en.Card, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Guardar saves only when Validar passes. Cancelar returns to NORMAL, and AlternarEdicion then
    ''' reloads the selected row over any unsaved edits. Salir closes the form.
    ''' </summary>
    Private Sub BTGeneral_HizoClick(d As DataItem) Handles BTGeneral.HizoClick

        Select Case d.Nombre
            Case botones_e.BtnGuardar
                If Validar() Then Grabar()
            Case botones_e.BtnCancelar, botones_e.BtnSalir
                If d.Nombre = botones_e.BtnCancelar Then
                    Estado = Estados_E.NORMAL
                    AlternarEdicion()
                Else
                    Me.Close()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Each action first checks a permission through Ent.UH.TienePermiso, and a denial reports
    ''' Ent.UH.LastUCPermisos. Eliminar also needs a selected row and a Yes answer to its
    ''' confirmation. Imprimir starts the background print.
    ''' </summary>
    Private Sub BTOpciones_HizoClick(d As DataItem) Handles BTOpciones.HizoClick

        Select Case d.Nombre
            Case botones_e.BtnNuevo
                If Ent.UH.TienePermiso(seguridad_e.PUEDEALTAST) Then
                    Estado = Estados_E.AGREGAR
                Else
                    SinPermiso("" & Ent.UH.LastUCPermisos & en.Card)
                End If

            Case botones_e.BtnModificar
                If Ent.UH.TienePermiso(seguridad_e.PUEDEMODST) Then
                    Estado = Estados_E.MODIFICAR
                Else
                    SinPermiso("" & Ent.UH.LastUCPermisos & en.Card)
                End If

            Case botones_e.BtnEliminar
                If DG.FilaSeleccionada IsNot Nothing Then
                    If Ent.UH.TienePermiso(seguridad_e.PUEDEBAJAST) Then
                        If MsgBox(en.Card, MsgBoxStyle.Question, en.Card, "", en.Card, 0, False) = MsgBoxResult.Yes Then
                            Eliminar()
                        End If
                    Else
                        SinPermiso("" & Ent.UH.LastUCPermisos & en.Card)
                    End If
                Else
                    FrmBase.MsgBox(en.Card, MsgBoxStyle.Information, en.Card, "", en.Card, 0, False)
                End If
            Case botones_e.BtnImprimir
                If Ent.UH.TienePermiso(seguridad_e.PUEDEIMPRIMIRST) Then
                    Imprimir()
                Else
                    SinPermiso("" & Ent.UH.LastUCPermisos & en.Card)
                End If
        End Select

        ' Runs after every option, including a denied one. It applies whatever Estado now is, and
        ' in NORMAL that also reloads the selected row into the panel.
        AlternarEdicion()
    End Sub


    ''' <summary>
    ''' Runs on the worker thread. It stores the worker and its arguments on Ent and reports
    ''' progress 0. The one case here does no work, so the print output is produced in
    ''' EndAsyncProcess back on the form.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e

        Worker.ReportProgress(0, en.Card)
        Select Case e.Argument.ToString
            Case en.Card

        End Select
    End Sub



    ''' <summary>
    ''' Called when the worker finishes, with CurrentAsyncProcess choosing the branch. The print
    ''' branch lists the report columns with widths 50, 10, 10, 10 and 20. It binds the report to
    ''' dtDtosCob.DefaultView, so any sort or row filter set on that view carries into the report.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)
        Try
            Select Case CurrentAsyncProcess
                Case en.Card
                    ' An empty result only shows a message. Saving, cancelling and printing are
                    ' enabled either way.
                    If dtDtosCob.Rows.Count <= 0 Then
                        FrmBase.MsgBox(en.Card, MsgBoxStyle.Information, en.Card, "", en.Card, 0, False)
                    End If

                    With DP

                        With BTOpciones
                            BTGeneral.Items(botones_e.BtnGuardar).Control.Enabled = True
                            BTGeneral.Items(botones_e.BtnCancelar).Control.Enabled = True
                            .Items(botones_e.BtnImprimir).Control.Enabled = True
                        End With

                    End With
                Case en.Card

                Case en.Card
                    With FastReportes1
                        .PH = Ent.PH

                        .Items.Clear()
                        .Items.Add(DESCUENTOS_COBRANZAS_E.CUENTA__S, en.Card, 50, en.Card, Nothing)
                        .Items.Add(DESCUENTOS_COBRANZAS_E.DIASDESDE_, en.Card, 10, en.Card, Nothing)
                        .Items.Add(DESCUENTOS_COBRANZAS_E.DIASHASTA_, en.Card, 10, en.Card, Nothing)
                        .Items.Add(DESCUENTOS_COBRANZAS_E.DESCUENTO_, en.Card, 10, en.Card, Nothing)
                        .Items.Add(DESCUENTOS_COBRANZAS_E.COMPRO_, en.Card, 20, en.Card, Nothing)

                        .dv = dtDtosCob.DefaultView
                        .Imagen = ByteToImage(Ent.Logo)
                        .Titulo = Me.Text
                        .Subtitulo = en.Card
                        .Fecha = en.Card & Date.Now.ToShortDateString
                        ' The total is the full table row count, not the count of the view. For
                        ' example, a query returning 12 rows prints en.Card followed by 12.
                        .Total = en.Card & dtDtosCob.Rows.Count
                        .PieDePagina = Ent.Empresa.NOMBRE_ & en.Card & Ent.Usuario.NOMBRE_
                        .FontSize = 8

                        .PreView()
                    End With
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, en.Card, en.Card, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Has to run before ConfigurarControles and Consultar, which use Sis and dtDtosCob.
    ''' </summary>
    Private Sub InicializarForm()
        Log = New LOGS(Ent)
        Sis = New Sistema(Ent2)
        VentasHelper = New BEVentas(Ent)
        dtDtosCob = New DataTable
        DtosCob = New DESCUENTOS_COBRANZAS(Ent)
    End Sub

    Private Sub ConfigurarControles()

        ' NUMERO_ has to be set before TP.Validar, which reads ESDEUD_ and NOMBRE_ for the window
        ' title.
        TP.NUMERO_ = Tipo
        TP.Validar()

        If TP.ESDEUD_ Then
            Me.Text = en.Card & TP.NOMBRE_

        Else
            Me.Text = en.Card & TP.NOMBRE_

        End If

        ' Builds a two-column panel. NUMERO_ is read-only because it is only loaded from the
        ' selected row and sent with Modificar. ReCrearControles runs after all items are added so
        ' each item has a control, and EsperandoOrden is the same idle state that AlternarEdicion
        ' uses for NORMAL.
        With DP
            .columnas = 2
            .PH = Ent.PH
            .TipoCabecera = Krypton.Navigator.NavigatorMode.HeaderGroupTab
            .items.Add(DESCUENTOS_COBRANZAS_E.NUMERO_, en.Card, TiposDeControl.CajadeTexto, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, en.Card, True, en.Card, Nothing).SoloLectura = True
            .items.Add(DESCUENTOS_COBRANZAS_E.ESDESCUENTO_, en.Card, TiposDeControl.CheckBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, en.Card, True, en.Card, Nothing)
            .items.Add(DESCUENTOS_COBRANZAS_E.DIASDESDE_, en.Card, TiposDeControl.CajadeTextoNumerico, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, en.Card, True, en.Card, Nothing)
            .items.Add(DESCUENTOS_COBRANZAS_E.DIASHASTA_, en.Card, TiposDeControl.CajadeTextoNumerico, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, en.Card, True, en.Card, Nothing)
            .items.Add(DESCUENTOS_COBRANZAS_E.DESCUENTO_, en.Card, TiposDeControl.CajadeTextoNumerico, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, en.Card, True, en.Card, Nothing)
            .items.Add(DATAPANEL_E.CUENTA__S, en.Card, TiposDeControl.CheckBox, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, en.Card, True, en.Card, Nothing)
            .items.Add(DATAPANEL_E.CUENTA_, en.Card, TiposDeControl.BuscadorTextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, 3, 0, en.Card, True, en.Card, Nothing)
            .items.Add(DESCUENTOS_COBRANZAS_E.TOMAFECVEN_, en.Card, TiposDeControl.CheckBox, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, en.Card, True, en.Card, Nothing)
            .items.Add(DESCUENTOS_COBRANZAS_E.DESACT_, en.Card, TiposDeControl.CheckBox, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, en.Card, True, en.Card, Nothing)
            .items.Add(DESCUENTOS_COBRANZAS_E.COMPRO_, en.Card, TiposDeControl.CajadeTexto, 0, False, Nothing, Nothing, Nothing, Nothing, False, 3, 0, en.Card, True, en.Card, Nothing)
            .items.Add(DESCUENTOS_COBRANZAS_E.TOMANETO_, en.Card, TiposDeControl.CheckBox, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, en.Card, True, en.Card, Nothing)
            .items.Add(en.Card, en.Card, TiposDeControl.TextoIdentificador, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, en.Card, True, en.Card, Nothing)

            .ReCrearControles()
            .Estado = EstadosPanel.EsperandoOrden
        End With

        With DG
            .PH = Ent.PH

            ' NUMERO_ is hidden but kept in the grid because Eliminar reads it from the selected
            ' row.
            .Items.Add(DESCUENTOS_COBRANZAS_E.NUMERO_, en.Card, TiposDeControl.CajadeTexto, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, en.Card, True, en.Card, Nothing).Oculto = True
            .Items.Add(DESCUENTOS_COBRANZAS_E.CUENTA__S, en.Card, 50, en.Card, Nothing)
            .Items.Add(DESCUENTOS_COBRANZAS_E.DESCUENTO_, en.Card, 25, en.Card, Nothing)
            .Items.Add(DESCUENTOS_COBRANZAS_E.DIASHASTA_, en.Card, 25, en.Card, Nothing)
            .Tipo = TiposDeGrillas.Generica
        End With

        With BTOpciones
            .Items.Clear()
            .Items.Add(botones_e.BtnNuevo, en.Card, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, en.Card, True, en.Card, Nothing)
            .Items.Add(botones_e.BtnModificar, en.Card, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, en.Card, True, en.Card, Nothing)
            .Items.Add(botones_e.BtnEliminar, en.Card, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, en.Card, True, en.Card, Nothing)
            .Items.Add(botones_e.BtnImprimir, en.Card, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, en.Card, True, en.Card, Nothing)

            .ReCrearControles()
        End With

        With BTGeneral
            .Items.Clear()
            .Items.Add(botones_e.BtnGuardar, en.Card, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, en.Card, True, en.Card, Nothing)
            .Items.Add(botones_e.BtnCancelar, en.Card, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, en.Card, True, en.Card, Nothing)
            .Items.Add(botones_e.BtnSalir, en.Card, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, en.Card, True, en.Card, Nothing)
            .ReCrearControles()

            ' Saving and cancelling stay disabled until Nuevo or Modificar starts an edit.
            .Items(botones_e.BtnGuardar).Control.Enabled = False
            .Items(botones_e.BtnCancelar).Control.Enabled = False

        End With

        ' The filter assistant offers an account search box. Its dialog events go to the same
        ' helper handler and to FiltrarAsistente, which passes the chosen account to Consultar.
        With FT
            .Grilla = DG
            .ConAsistente = True
            .AsisteItems.Add(DATAPANEL_E.CUENTA_CONTABLE_, en.Card, TiposDeControl.BuscadorTextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, en.Card, True, en.Card, Nothing)
            AddHandler .Dialog.FP_NecesitoBuscadorHelperEvent, AddressOf DP_NecesitoBuscadorHelper
            AddHandler .Dialog.FP_ConsultarEvent, AddressOf FiltrarAsistente
        End With

    End Sub

    Private Sub Consultar()
        ' The SQL is built by concatenation: base text, then Tipo, then an extra clause for a
        ' CUENTA_CONTABLE_ filter key. That key's value goes through NNInt32 before it is
        ' appended, and any other key is ignored. For example, Tipo 1 with filter account 4100
        ' gives the base text & "1" & clause text & "4100".
        Dim sql As String = en.Card & Tipo.ToString
        If diccionarioFT IsNot Nothing AndAlso diccionarioFT.Count > 0 Then
            For Each k As KeyValuePair(Of String, Object) In diccionarioFT
                If k.Key = DATAPANEL_E.CUENTA_CONTABLE_ Then
                    sql &= en.Card & NNInt32(k.Value).ToString
                End If
            Next
        End If

        dtDtosCob = Ent.Query(sql)
        With DG
            ' The grid is reset before the new table is bound, so columns come from the fresh
            ' DSource and SetearGrilla. The footer shows the row count.
            .Reset()
            .DSource = dtDtosCob
            .SetearGrilla()
            .Pie = en.Card & dtDtosCob.Rows.Count
        End With
        ' Clearing the filter here makes every later Consultar unfiltered until the assistant
        ' sends new values.
        diccionarioFT = New Dictionary(Of String, Object)
    End Sub

    Private Sub Grabar()
        Dim Msg As String = en.Card
        Try

            ' Each save builds a new record from the panel values, with TIPO_ taken from the
            ' form's Tipo.
            DtosCob = New DESCUENTOS_COBRANZAS(Ent) With {.DIASDESDE_ = DP.items(DESCUENTOS_COBRANZAS_E.DIASDESDE_).ValInt32, .DIASHASTA_ = DP.items(DESCUENTOS_COBRANZAS_E.DIASHASTA_).ValInt32, .TOMAFECVEN_ = DP.items(DESCUENTOS_COBRANZAS_E.TOMAFECVEN_).ValBoolean, .ESDESCUENTO_ = DP.items(DESCUENTOS_COBRANZAS_E.ESDESCUENTO_).ValBoolean, .DESCUENTO_ = DP.items(DESCUENTOS_COBRANZAS_E.DESCUENTO_).ValDecimal, .DESACT_ = DP.items(DESCUENTOS_COBRANZAS_E.DESACT_).ValBoolean, .TIPO_ = Tipo, .COMPRO_ = DP.items(DESCUENTOS_COBRANZAS_E.COMPRO_).ValString, .TOMANETO_ = DP.items(DESCUENTOS_COBRANZAS_E.TOMANETO_).ValBoolean}


            ' An account of 0 (for example an empty box, whose ValInt32 is 0) or a ticked
            ' CUENTA__S both store -2. DG_CambioFilaSeleccionada reads that value back as the
            ' ticked checkbox.
            If DP.items(DATAPANEL_E.CUENTA_).ValInt32 = 0 OrElse DP.items(DATAPANEL_E.CUENTA__S).ValBoolean Then
                DtosCob.CUENTA_ = -2
            Else
                DtosCob.CUENTA_ = DP.items(DATAPANEL_E.CUENTA_).ValInt32
            End If

            ' The Estado chosen in BTOpciones picks the branch. On failure the method returns
            ' while still in the edit state, so the user can correct the values and save again.
            If Estado = Estados_E.AGREGAR Then
                If Not DtosCob.Agregar(False, Msg) Then
                    FrmBase.MsgBox(en.Card & Msg, MsgBoxStyle.Critical, en.Card, "", en.Card, 0, False)
                    Exit Sub
                End If
            ElseIf Estado = Estados_E.MODIFICAR Then
                ' Modificar needs the record number that was loaded into the panel from the
                ' selected row.
                DtosCob.NUMERO_ = DP.items(DESCUENTOS_COBRANZAS_E.NUMERO_).ValInt32
                If Not DtosCob.Modificar(en.Card, Msg) Then
                    FrmBase.MsgBox(en.Card & Msg, MsgBoxStyle.Critical, en.Card, "", en.Card, 0, False)
                    Exit Sub
                End If
            End If

            ' On success the form queries again, returns to NORMAL and reloads the selected row.
            ' With an Estado other than AGREGAR or MODIFICAR, it skips straight to this refresh.
            Consultar()
            Estado = Estados_E.NORMAL
            AlternarEdicion()
            FrmBase.MsgBox(en.Card, MsgBoxStyle.Information, en.Card, "", en.Card, 0, False)
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, en.Card, en.Card, Nothing)
        End Try
    End Sub

    Private Sub Eliminar()
        Dim Msg As String = en.Card
        Try
            ' Only NUMERO_ from the selected row is set. BTOpciones confirms a row exists before
            ' calling this method.
            DtosCob = New DESCUENTOS_COBRANZAS(Ent) With {.NUMERO_ = NNInt32(DG.FilaSeleccionada(DESCUENTOS_COBRANZAS_E.NUMERO_))}

            ' Deletion goes ahead only when DtosCob.Validar returns True for that number.
            If Not DtosCob.Validar() Then
                FrmBase.MsgBox(en.Card, MsgBoxStyle.Critical, en.Card, "", en.Card, 0, False)
                Return
            End If


            If Not DtosCob.Eliminar(en.Card, False, Msg) Then
                FrmBase.MsgBox(en.Card & Msg, MsgBoxStyle.Critical, en.Card, "", en.Card, 0, False)
                Return
            End If

            FrmBase.MsgBox(en.Card, MsgBoxStyle.Information, en.Card, "", en.Card, 0, False)
            ' The grid is refreshed only after a successful delete, once the success message has
            ' been shown.
            Consultar()
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, en.Card, en.Card, Nothing)
        End Try
    End Sub

    Private Sub Imprimir()
        Try
            If dtDtosCob IsNot Nothing AndAlso dtDtosCob.Rows.Count > 0 Then
                ' Printing needs at least one row. The IsBusy check ignores a second request while
                ' the worker is still running.
                If Not BW1.IsBusy Then BW1.RunWorkerAsync(en.Card)
            Else
                FrmBase.MsgBox(en.Card, MsgBoxStyle.Information, en.Card, "", en.Card, 0, False)
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, en.Card, en.Card, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Turns Estado into control states. AGREGAR and MODIFICAR both lock the grid and filter so the
    ''' selected row cannot change during an edit. Only AGREGAR clears the panel, while MODIFICAR
    ''' keeps the values loaded from the row.
    ''' </summary>
    Private Sub AlternarEdicion()
        Select Case Estado
            Case Estados_E.AGREGAR
                FT.Enabled = False
                DG.Enabled = False
                DP.Estado = EstadosPanel.EsperandoDatos
                For Each d As DataItem In DP.items
                    If d.TipoControl = TiposDeControl.BuscadorTextBox Then
                        CType(d.Control, BuscadorTextBox).Texto = en.Card
                    ElseIf d.TipoControl = TiposDeControl.ComboBox Then
                        CType(d.Control, Krypton.Toolkit.KryptonComboBox).Text = en.Card
                    ElseIf d.TipoControl = TiposDeControl.CheckBox Then
                        ' Every checkbox starts ticked for a new record, including CUENTA__S. That
                        ' means Validar passes without an account and Grabar stores -2 unless the
                        ' user unticks it.
                        d.Valor(False) = True
                    Else
                        d.Valor(False) = en.Card
                    End If
                Next
                With BTGeneral
                    .Items(botones_e.BtnGuardar).Control.Enabled = True
                    .Items(botones_e.BtnCancelar).Control.Enabled = True
                End With
                With BTOpciones
                    .Items(botones_e.BtnNuevo).Control.Enabled = False
                    .Items(botones_e.BtnModificar).Control.Enabled = False
                    .Items(botones_e.BtnEliminar).Control.Enabled = False
                    .Items(botones_e.BtnImprimir).Control.Enabled = False
                End With
            Case Estados_E.MODIFICAR
                FT.Enabled = False
                DG.Enabled = False
                DP.Estado = EstadosPanel.EsperandoDatos
                With BTGeneral
                    .Items(botones_e.BtnGuardar).Control.Enabled = True
                    .Items(botones_e.BtnCancelar).Control.Enabled = True
                End With
                With BTOpciones
                    .Items(botones_e.BtnNuevo).Control.Enabled = False
                    .Items(botones_e.BtnModificar).Control.Enabled = False
                    .Items(botones_e.BtnEliminar).Control.Enabled = False
                    .Items(botones_e.BtnImprimir).Control.Enabled = False
                End With
            Case Estados_E.NORMAL
                FT.Enabled = True
                DG.Enabled = True
                DP.Estado = EstadosPanel.EsperandoOrden
                With BTGeneral
                    .Items(botones_e.BtnGuardar).Control.Enabled = False
                    .Items(botones_e.BtnCancelar).Control.Enabled = False
                End With
                With BTOpciones
                    .Items(botones_e.BtnNuevo).Control.Enabled = True
                    .Items(botones_e.BtnModificar).Control.Enabled = True
                    .Items(botones_e.BtnEliminar).Control.Enabled = True
                    .Items(botones_e.BtnImprimir).Control.Enabled = True
                End With

                ' Skipped on an empty result. Otherwise the first selected row is copied back into
                ' the panel, which discards unsaved edits.
                If dtDtosCob.Rows.Count > 0 Then
                    DG_CambioFilaSeleccionada(DG.FilasSeleccionadas(0))
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Only the account item is checked. When CUENTA__S is not ticked, the account value must not
    ''' equal en.Card, the same value the box is cleared to in AGREGAR and by the checkbox. Any
    ''' exception is reported and counted as invalid.
    ''' </summary>
    Private Function Validar() As Boolean
        Try

            For Each d As DataItem In DP.items
                Select Case d.Nombre
                    Case DATAPANEL_E.CUENTA_
                        If Not DP.items(DATAPANEL_E.CUENTA__S).ValBoolean AndAlso NNString(d.Valor(False)) = en.Card Then
                            FrmBase.MsgBox(en.Card, MsgBoxStyle.Information, en.Card, "", en.Card, 0, False)
                            Return False
                        End If
                End Select
            Next
            Return True

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, en.Card, en.Card, Nothing)
            Return False
        End Try
    End Function

End Class
