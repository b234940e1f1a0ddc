' Maintains records of the ETAPAS_FAC type on a form with a filter bar, a grid and an edit panel.
' Load builds the helpers and controls and then calls Consultar, which fills the grid from the
' VETAPAS_VE view; choosing a row copies its values into the panel. The shared field Estado moves
' the form between browsing (gEdicion1), adding and editing, and AlternarEdicion enables or
' disables controls to match. Aceptar runs Validar and then Grabar. Printing runs its query on a
' background worker and builds the report when the worker ends. In both search fields, ticking the
' paired checkbox stores the sentinel gEnteros.gEntero_MENOSDOS in place of a value.
Imports Comunes
Imports SylaVel
Imports BE_Ventas
Imports BaseForms

Public Class FrmEtapas_Fac
    Inherits FrmBase

    ''' <summary>
    ''' Created in InicializarForm. DP_NecesitoBuscadorHelper uses it to build the search helpers
    ''' for the panel and for the filter assistant.
    ''' </summary>
    Private Sis As Sistema
    Private Log As LOGS
    Private VentasHelper As BEVentas
    Private EtFac As ETAPAS_FAC

    ''' <summary>
    ''' Rows last loaded by Consultar. Imprimir's empty check and the report total both read this
    ''' table.
    ''' </summary>
    Private dtEtapasFac As DataTable
    ''' <summary>
    ''' Filled by RunAsyncProcess on the worker thread and read by EndAsyncProcess once the worker
    ''' has finished.
    ''' </summary>
    Private dtImpresion As DataTable
    ''' <summary>
    ''' Filter values from the assistant, saved by FiltrarAsistente. They persist, so every later
    ''' Consultar, including those after saving or deleting, applies the last filter again.
    ''' </summary>
    Private diccionarioFT As Dictionary(Of String, Object)

    Private Sub FrmActualizarRapido_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Consultar runs last because it reads Ent and fills DG, and both must be set up by the
        ' two earlier calls.
        Me.Height = 450
        InicializarForm()
        ConfigurarControles()
        Consultar()
    End Sub

#Region "Asistente Filter"
    Public Sub FiltrarAsistente(cp As Dictionary(Of String, Object))
        ' The assistant's Consultar event is routed here by ConfigurarControles. Its keys
        ' gstr10_NUMERO_ and gstr10_CODIGO_ are the ones Consultar reads.
        diccionarioFT = cp
        Consultar()
    End Sub

    Private Sub DG_CambioFilaSeleccionada(r As DataGridViewRow) Handles DG.CambioFilaSeleccionada
        Try
            If r IsNot Nothing Then
                With DP
                    ' Each grid column that has a panel item of the same name is copied into that
                    ' item. This includes the hidden gstr80_NUMINT_ column, which Grabar later
                    ' reads to know which record to modify.
                    For Each c As DataGridViewColumn In DG.DG.Columns
                        If .ContieneItem(c.Name) Then
                            .items(c.Name).Valor(True) = NNString(r.Cells(c.Name).Value)

                            If c.Name = Gstr01_NUMERO_ Then
                                ' A stored sentinel means "no number": the value is shown as the
                                ' ticked gstr02_NUMERO_ checkbox with an empty text, not as the
                                ' raw sentinel.
                                If NNInt16(r.Cells(Gstr01_NUMERO_).Value) = gEnteros.gEntero_MENOSDOS Then
                                    .items(gstr02_NUMERO_).Valor = True
                                    .items(c.Name).Valor(True) = gStrEmpty
                                Else
                                    .items(c.Name).Valor(True) = NNString(r.Cells(c.Name).Value)
                                    .items(gstr02_NUMERO_).Valor = False
                                End If
                            End If
                        Else
                            ' The grid column gStrCODIGO_ has no panel item of that name, so it is
                            ' mapped by hand to gstr20_CODIGO_ and its checkbox gstr20X_CODIGO_,
                            ' using the same sentinel rule.
                            If c.Name = gStrCODIGO_ Then
                                .items(gstr20_CODIGO_).Valor = NNInt32(r.Cells(gStrCODIGO_).Value)

                                If NNInt32(r.Cells(gStrCODIGO_).Value) = gEnteros.gEntero_MENOSDOS Then
                                    .items(gstr20X_CODIGO_).Valor = True
                                    .items(gstr20_CODIGO_).Valor = gStrEmpty
                                Else
                                    .items(gstr20_CODIGO_).Valor = NNInt32(r.Cells(gStrCODIGO_).Value)
                                    .items(gstr20X_CODIGO_).Valor = False
                                End If
                            End If
                        End If
                    Next
                End With
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, gStrEmpty, gStrEmpty, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Also wired to the filter assistant's dialog, so the panel fields and the assistant fields
    ''' (gstr10_*) get the same kind of search helper. For any other item, bh is left unchanged.
    ''' </summary>
    Private Sub DP_NecesitoBuscadorHelper(d As DataItem, ByRef bh As Comunes.IBuscadorHelper) Handles DP.NecesitoBuscadorHelper
        Dim dic As New Dictionary(Of String, Object)

        Select Case d.Nombre
            Case Gstr01_NUMERO_, gstr10_NUMERO_
                bh = Sis.GetBuscadorHelperXTabla(Gstr01_NUMERO_, gStrEmpty, Nothing, gStrEmpty, 500, gStrEmpty, gStrEmpty)
            Case gstr20_CODIGO_, gstr10_CODIGO_
                bh = Sis.GetBusHelperCuentas(1, Nothing, False, False)
            Case Else : Return
        End Select
    End Sub

    ''' <summary>
    ''' Confirming a search means the user chose a real value, so the paired "empty" checkbox is
    ''' cleared. Otherwise Validar and Grabar would still treat the field as having no value.
    ''' </summary>
    Private Sub DP_BuscadorPresionaEnter(d As DataItem) Handles DP.BuscadorPresionaEnter
        Select Case d.Nombre
            Case Gstr01_NUMERO_
                DP.items(gstr02_NUMERO_).Valor = False
            Case gstr20_CODIGO_
                DP.items(gstr20X_CODIGO_).Valor = False
            Case Else : Return
        End Select
    End Sub

    Private Sub DP_BuscadorCierra(d As DataItem) Handles DP.BuscadorCierra
    End Sub
    ''' <summary>
    ''' Ticking an "empty" checkbox clears its paired search field, so a field and its checkbox are
    ''' not both filled. Unticking leaves the field as it is.
    ''' </summary>
    Private Sub DP_HizoCheck(d As DataItem) Handles DP.HizoCheck
        Try
            Dim bt As BuscadorTextBox = Nothing
            Select Case d.Nombre
                Case gstr02_NUMERO_
                    If NNBoolean(DP.items(gstr02_NUMERO_).Valor) Then
                        DP.items(Gstr01_NUMERO_).Valor = gStrEmpty
                    End If
                Case gstr20X_CODIGO_
                    If NNBoolean(DP.items(gstr20X_CODIGO_).Valor) Then
                        DP.items(gstr20_CODIGO_).Valor = gStrEmpty
                    End If
            End Select

            If bt IsNot Nothing Then
                If d.ValBoolean Then
                    bt.Texto = gStrEmpty
                Else
                    If Not bt.EstaValidado Then bt.Buscar(True)
                End If
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, gStrEmpty, gStrEmpty, Nothing)
        End Try
    End Sub

#End Region

#Region "Botonera General"
    Private Sub BTGeneral_HizoClick(d As DataItem) Handles BTGeneral.HizoClick
        Select Case d.Nombre
            Case gAceptar
                ' On success, Grabar itself re-queries and returns the form to browsing. On a
                ' failed validation, the form stays in add or edit mode.
                If Not Validar() Then Return
                Grabar()
            Case gCancelar
                ' Going back to gEdicion1 makes AlternarEdicion reload the panel from the selected
                ' row, which drops any unsaved changes.
                Estado = gEdicion1
                AlternarEdicion()
            Case gSalir
                Me.Close()
        End Select
    End Sub
#End Region
#Region "Botonera Opciones"
    Private Sub BTOpciones_HizoClick(d As DataItem) Handles BTOpciones.HizoClick
        Select Case d.Nombre
            Case gAgregar
                ' Agregar and Editar only change Estado. The AlternarEdicion call at the end of
                ' this handler applies the new state to the controls.
                If Ent.UH.TienePermiso(gPermisoAgregar) Then
                    Estado = gAgregando
                Else
                    SinPermiso(gMsgSinPermisoParaOperacion + Ent.UH.LastUCPermisos + "!")
                End If
            Case gEditar
                If Ent.UH.TienePermiso(gPermisoEditar) Then
                    Estado = gEditando
                Else
                    SinPermiso(gMsgSinPermisoParaOperacion + Ent.UH.LastUCPermisos + "!")
                End If
            Case gEliminar
                ' Deleting needs a selected row, the delete permission and a Yes answer, checked
                ' in that order.
                If DG.FilaSeleccionada IsNot Nothing Then
                    If Ent.UH.TienePermiso(gPermisoEliminar) Then
                        If MsgBox(gMsgBoxDeseaEliminar, vbQuestion, gStrAtrasCentral, gstrTituloZalmeRen, gStrEmpty, 0, False) = MsgBoxResult.Yes Then
                            Eliminar()
                        End If
                    Else
                        SinPermiso(gMsgSinPermisoParaOperacion + Ent.UH.LastUCPermisos + "!")
                    End If
                Else
                    MsgBox(gMsgBoxNoSeleccionoFila, vbInformation, gStrAtrasCentral, gstrTituloZalmeRen, gStrEmpty, 0, False)
                End If
            Case gImprimir
                If Ent.UH.TienePermiso(gPermisoImprimir) Then
                    Imprimir()
                Else
                    SinPermiso(gMsgSinPermisoParaOperacion + Ent.UH.LastUCPermisos + "!")
                End If
        End Select

        ' Runs for every option, including refused ones, so the controls always match the current
        ' Estado.
        AlternarEdicion()
    End Sub
#End Region

#Region "BackgroundWorker"
    ''' <summary>
    ''' Runs on the worker thread. The argument is the string Imprimir passes to RunWorkerAsync, and
    ''' gStr360OpcionesImprimir is the only value handled. The result goes into dtImpresion, and no
    ''' UI is touched here.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e
        Worker.ReportProgress(0, gMsgDatosProcesando)

        Dim _Imprimir As String = e.Argument.ToString
        Select Case _Imprimir
            Case gStr360OpcionesImprimir
                dtImpresion = VentasHelper.ConsultarDescuentosParaImpresion
        End Select
    End Sub

    ''' <summary>
    ''' Runs after the worker finishes and branches on CurrentAsyncProcess. Only the print branch
    ''' does real work. gGrabando is listed but does nothing.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        Try
            Select Case CurrentAsyncProcess
                Case gConsultando
                    If dtEtapasFac.Rows.Count <= 0 Then
                        MsgBox(gMsgBoxNoEncontroRegistros, vbInformation, gStrAtrasCentral, gstrTituloZalmeRen, gStrEmpty, 0, False)
                    End If
                    With DP
                        With BTOpciones
                            .Items(gAceptar).Control.Enabled = True
                            .Items(gCancelar).Control.Enabled = True
                            .Items(gImprimir).Control.Enabled = True
                        End With
                    End With
                Case gGrabando
                Case gStr360OpcionesImprimir
                    With FastReportes1
                        .PH = Ent.PH
                        ' Clearing the columns first means repeated prints do not pile up columns
                        ' from earlier runs.
                        .Items.Clear()

                        .Items.Add("Número", "Etapa1", 8, gStrEmpty, Nothing)
                        .Items.Add("Punto Venta", "Etapa2", 8, gStrEmpty, Nothing)
                        .Items.Add("Cuenta", "ETAPA_", 14, gStrEmpty, Nothing)
                        .Items.Add("Marca", "MARCA_", 14, gStrEmpty, Nothing)
                        .Items.Add(Gstr01_NUMERO_, "Punto Venta", 14, gStrEmpty, Nothing)
                        .Items.Add(gstr20_CODIGO_, "Cuenta", 16, gStrEmpty, Nothing)
                        .Items.Add("Actualizo", "ActualizoTXT", 12, gStrEmpty, Nothing)
                        .Items.Add("FechaAct", "FechaACT", 14, gStrEmpty, Nothing)

                        .dv = dtImpresion.DefaultView
                        .Imagen = FuncionesFront.ByteToImage(Ent.Logo)
                        .Titulo = gMsgEtapaFac
                        .Subtitulo = gStrEmpty
                        .Fecha = gMsgFecha & Date.Now.ToShortDateString
                        ' The total counts the rows of dtEtapasFac, the table last loaded by
                        ' Consultar.
                        .Total = gMsgTR & CStr(dtEtapasFac.Rows.Count)
                        .PieDePagina = Ent.Empresa.NOMBRE_ & gMsgUsuario & Ent.Usuario.NOMBRE_
                        .FontSize = 8
                        .PreView()
                    End With

            End Select

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, gStrEmpty, gStrEmpty, Nothing)
        End Try

    End Sub
#End Region

#Region "Inicializar"

    ''' <summary>
    ''' Must run before ConfigurarControles and Consultar. It creates the helpers they rely on and
    ''' an empty dtEtapasFac, so the table is never Nothing before the first query.
    ''' </summary>
    Private Sub InicializarForm()
        Log = New LOGS(Ent)
        Sis = New Sistema(Ent2)
        VentasHelper = New BEVentas(Ent)
        dtEtapasFac = New DataTable
        EtFac = New ETAPAS_FAC(Ent)
    End Sub

    Private Sub ConfigurarControles()

        With DP
            .columnas = 4
            .PH = Ent.PH
            .TipoCabecera = Krypton.Navigator.NavigatorMode.HeaderGroup
            ' Hidden item that holds the key of the selected row. Grabar reads it only when Estado
            ' is gEditando.
            .items.Add(gstr80_NUMINT_, gStrEmpty, TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, gStrEmpty, True, gStrEmpty, Nothing).Oculto = True
            .items.Add(gstrETAPA1_, gStrCodigo, TiposDeControl.NumericUpDown, 0, False, Nothing, Nothing, Nothing, Nothing, False, 3, 0, gStrEmpty, True, gStrEmpty, Nothing)
            .items.Add(gstrETAPA2_, gStrNumero, TiposDeControl.NumericUpDown, 0, False, Nothing, Nothing, Nothing, Nothing, False, 3, 0, gStrEmpty, True, gStrEmpty, Nothing)
            .items.Add(gStrEmpty, gStrEmpty, TiposDeControl.Label, 0, False, Nothing, Nothing, Nothing, Nothing, False, 4, 0, gStrEmpty, True, gStrEmpty, Nothing)
            .items.Add(gStrEmpty, gStrEmpty, TiposDeControl.Label, 0, False, Nothing, Nothing, Nothing, Nothing, False, 4, 0, gStrEmpty, True, gStrEmpty, Nothing)
            .items.Add(gStrEmpty, gStrEmpty, TiposDeControl.Label, 0, False, Nothing, Nothing, Nothing, Nothing, False, 4, 0, gStrEmpty, True, gStrEmpty, Nothing)
            ' Each "empty" checkbox is added just before the search field it pairs with:
            ' gstr02_NUMERO_ with Gstr01_NUMERO_, and gstr20X_CODIGO_ with gstr20_CODIGO_.
            .items.Add(gstr02_NUMERO_, gStrVacio, TiposDeControl.CheckBox, 0, False, Nothing, Nothing, Nothing, Nothing, False, 1, 0, gStrEmpty, True, gStrEmpty, Nothing)
            .items.Add(Gstr01_NUMERO_, gStrRango, TiposDeControl.BuscadorTextBox, 0, False, Nothing, Nothing, Nothing, Nothing, False, 4, 0, gStrEmpty, True, gStrEmpty, Nothing)
            .items.Add(gstr20X_CODIGO_, gStrVacio, TiposDeControl.CheckBox, 0, False, Nothing, Nothing, Nothing, Nothing, False, 1, 0, gStrEmpty, True, gStrEmpty, Nothing)
            .items.Add(gstr20_CODIGO_, gstrDesde, TiposDeControl.BuscadorTextBox, 0, False, Nothing, Nothing, Nothing, Nothing, False, 4, 0, gStrEmpty, True, gStrEmpty, Nothing)
            .ReCrearControles()

            .Estado = EstadosPanel.DatosDeGrillaCargados
        End With

        With DG
            .PH = Ent.PH

            .Items.Add(gstr80_NUMINT_, gStrEmpty, TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, gStrEmpty, True, gStrEmpty, Nothing).Oculto = True
            .Items.Add(Gstr01_NUMERO_, "Punto Venta", 25, gStrEmpty, Nothing)
            .Items.Add(gStrCODIGO_, "Cuenta", 25, gStrEmpty, Nothing)
            .Items.Add(gstrETAPA1_, gStrCodigo, 25, gStrEmpty, Nothing)
            .Items.Add(gstrETAPA2_, gStrNumero, 25, gStrEmpty, Nothing)

            .Tipo = TiposDeGrillas.EnfocadoALetras

        End With

        With BTOpciones
            .Items.Clear()
            .Items.Add(gAgregar, gStr360OpcionesAgregar, TiposDeControl.Button, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, gStrEmpty, True, gStrEmpty, Nothing)
            .Items.Add(gEditar, gStr360OpcionesEditar, TiposDeControl.Button, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, gStrEmpty, True, gStrEmpty, Nothing)
            .Items.Add(gEliminar, gStr360OpcionesEliminar, TiposDeControl.Button, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, gStrEmpty, True, gStrEmpty, Nothing)
            .Items.Add(gImprimir, gStr360OpcionesImprimir, TiposDeControl.Button, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, gStrEmpty, True, gStrEmpty, Nothing)
            .ReCrearControles()
        End With

        With BTGeneral
            .Items.Clear()
            .Items.Add(gAceptar, gStr360Aceptar, TiposDeControl.Button, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, gStrEmpty, True, gStrEmpty, Nothing)
            .Items.Add(gCancelar, gStr360Cancelar, TiposDeControl.Button, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, gStrEmpty, True, gStrEmpty, Nothing)
            .Items.Add(gSalir, gStr360Salir, TiposDeControl.Button, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, gStrEmpty, True, gStrEmpty, Nothing)
            .ReCrearControles()
            ' The form opens in browse mode, where Aceptar and Cancelar have nothing to act on.
            ' AlternarEdicion turns them on when adding or editing.
            .Items(gAceptar).Control.Enabled = False
            .Items(gCancelar).Control.Enabled = False

        End With

        With FT
            .Grilla = DG
            .ConAsistente = True
            .AsisteItems.Add(gstr10_NUMERO_, "Punto Venta", TiposDeControl.BuscadorTextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, gStrEmpty, True, gStrEmpty, Nothing)
            .AsisteItems.Add(gstr10_CODIGO_, "Cuenta", TiposDeControl.BuscadorTextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, gStrEmpty, True, gStrEmpty, Nothing)
            ' Routes the assistant dialog's events to this form, so its search fields get helpers
            ' and its Consultar reloads the grid through FiltrarAsistente.
            AddHandler .Dialog.FP_NecesitoBuscadorHelperEvent, AddressOf DP_NecesitoBuscadorHelper
            AddHandler .Dialog.FP_ConsultarEvent, AddressOf FiltrarAsistente
        End With

    End Sub

#End Region

#Region "ABM"

    ''' <summary>
    ''' Reloads the view on every call, applying any assistant filter values, and resets the grid.
    ''' The footer shows the row count.
    ''' </summary>
    Private Sub Consultar()
        ' Example: with both assistant values set, the query becomes "SELECT * FROM VETAPAS_VE
        ' WHERE 1=1 AND <Gstr01_NUMERO_> = @FTNUMERO AND <gStrCODIGO_> = @FTCODIGO". With no
        ' filter, the WHERE clause is left out.
        Dim fromstr As String = "SELECT * FROM VETAPAS_VE "
        Dim wherestr As String = gStrEmpty

        Dim _FrmExt As String = gStrEmpty

        ' _FrmExt is set to gStrEmpty just above, so this condition is never added as the code
        ' stands.
        If _FrmExt <> gStrEmpty Then
            wherestr = wherestr & " AND FREXT_ =" & _FrmExt
        End If

        Dim cpFT As New Dictionary(Of String, Object)
        If diccionarioFT IsNot Nothing Then
            ' A missing key or an empty value adds no condition. Values are passed as parameters
            ' and converted with NNInt32, not written into the SQL text.
            If diccionarioFT.ContainsKey(gstr10_NUMERO_) AndAlso NNString(diccionarioFT(gstr10_NUMERO_)) <> gStrEmpty Then
                wherestr = wherestr & " AND " & Gstr01_NUMERO_ & " = @FTNUMERO"
                cpFT.Add("FTNUMERO", NNInt32(diccionarioFT(gstr10_NUMERO_)))
            End If
            If diccionarioFT.ContainsKey(gstr10_CODIGO_) AndAlso NNString(diccionarioFT(gstr10_CODIGO_)) <> gStrEmpty Then
                wherestr = wherestr & " AND " & gStrCODIGO_ & " = @FTCODIGO"
                cpFT.Add("FTCODIGO", NNInt32(diccionarioFT(gstr10_CODIGO_)))
            End If
        End If

        If wherestr <> gStrEmpty Then
            ' "WHERE 1=1" lets every collected condition start with " AND" without special
            ' handling for the first one.
            fromstr = fromstr & "WHERE 1=1" & wherestr
        End If

        dtEtapasFac = Ent.Query(fromstr, cpFT)

        With DG
            ' The grid is reset and rebound to the new table, and the row count is shown in its
            ' footer.
            .Reset()
            .DSource = dtEtapasFac
            .SetearGrilla()
            .Pie = gMCTR & CStr(dtEtapasFac.Rows.Count)
        End With

    End Sub

    Private Sub Grabar()
        Dim mensaje As String = gStrEmpty
        Try
            ' A fresh object on each save, so nothing from an earlier add, edit or delete carries
            ' over.
            EtFac = New ETAPAS_FAC(Ent)
            EtFac.ETAPA1_ = DP.items(gstrETAPA1_).ValDecimal
            EtFac.ETAPA2_ = DP.items(gstrETAPA2_).ValDecimal

            ' The sentinel is stored only when the field is blank and its checkbox is ticked.
            ' Example: field "25" stores 25. Field blank with the box ticked stores
            ' gEnteros.gEntero_MENOSDOS.
            If NNString(DP.items(gstr20_CODIGO_).Valor) = gStrEmpty AndAlso DP.items(gstr20X_CODIGO_).Marcado Then  ' es sin número
                EtFac.CUENTA_ = gEnteros.gEntero_MENOSDOS
            Else
                EtFac.CUENTA_ = DP.items(gstr20_CODIGO_).ValInt32
            End If
            ' Same sentinel rule for the Gstr01_NUMERO_ pair, read as Int16, which is how
            ' DG_CambioFilaSeleccionada compares that column.
            If NNString(DP.items(Gstr01_NUMERO_).Valor) = gStrEmpty AndAlso DP.items(gstr02_NUMERO_).Marcado Then  ' es sin número
                EtFac.MARCA_ = gEnteros.gEntero_MENOSDOS
            Else
                EtFac.MARCA_ = DP.items(Gstr01_NUMERO_).ValInt16
            End If

            ' Only editing sets NUMINT_, taken from the hidden panel item that was loaded from the
            ' selected grid row. Adding leaves the key unset.
            If Estado = gAgregando Then
                If Not EtFac.Agregar(False, mensaje) Then
                    MsgBox(gMsgOperacionNoCumplida & mensaje, vbCritical, gStrAtrasCentral, gstrTituloZalmeRen, gStrEmpty, 0, False)
                    ' Leaving early keeps the form in add or edit mode with the user's input still
                    ' in place, so they can correct it and press Aceptar again.
                    Exit Sub
                End If
            ElseIf Estado = gEditando Then
                EtFac.NUMINT_ = DP.items(gstr80_NUMINT_).ValInt32
                If Not EtFac.Modificar(gStrEmpty, mensaje) Then
                    MsgBox(gMsgModificacionNoCumplida & mensaje, vbCritical, gStrAtrasCentral, gstrTituloZalmeRen, gStrEmpty, 0, False)
                    Exit Sub
                End If
            End If
            ' Re-query first, then switch to browse mode, because AlternarEdicion reloads the
            ' panel from the grid's selected row.
            Consultar()
            Estado = gEdicion1
            AlternarEdicion()
            MsgBox(gMsgDatosGuardados, vbInformation, gStrAtrasCentral, gstrTituloZalmeRen, gStrEmpty, 0, False)

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, gStrEmpty, gStrEmpty, Nothing)
        End Try
    End Sub

    Private Sub Eliminar()
        Dim _Msg As String = gStrEmpty
        Try

            EtFac = New ETAPAS_FAC(Ent)
            ' The key comes from the selected grid row. The caller has already checked that a row
            ' is selected.
            EtFac.NUMINT_ = NNInt32(DG.FilaSeleccionada(gstr80_NUMINT_))
            ' The record must pass EtFac.Validar before Eliminar is attempted. If it fails,
            ' nothing is deleted and the grid is not reloaded.
            If Not EtFac.Validar Then
                MsgBox(gMsgNoSePuedeSeleccionarRegistro, vbCritical, gStrAtrasCentral, gstrTituloZalmeRen, gStrEmpty, 0, False)
                Exit Sub
            End If
            If Not EtFac.Eliminar(gStrEmpty, False, _Msg) Then
                MsgBox(gMsgEliminacionNoCumplida & _Msg, vbCritical, gStrAtrasCentral, gstrTituloZalmeRen, gStrEmpty, 0, False)
                Exit Sub
            End If
            MsgBox(gMsgEliminarOK, vbInformation, gStrAtrasCentral, gstrTituloZalmeRen, gStrEmpty, 0, False)

            ' Estado is not changed here. BTOpciones_HizoClick calls AlternarEdicion after this
            ' returns.
            Consultar()
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, gStrEmpty, gStrEmpty, Nothing)
        End Try
    End Sub

    Private Sub Imprimir()
        Try
            If dtEtapasFac IsNot Nothing AndAlso dtEtapasFac.Rows.Count > 0 Then
                ' The IsBusy guard matters because BackgroundWorker throws if RunWorkerAsync is
                ' called while it is running. A click during a running print is ignored.
                If Not BW1.IsBusy Then BW1.RunWorkerAsync(gStr360OpcionesImprimir)
            Else
                MsgBox(gMsgBoxNoHayDatosParaImprimir, vbInformation, gStrAtrasCentral, gstrTituloZalmeRen, gStrEmpty, 0, False)
                Exit Sub
            End If

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, gStrEmpty, gStrEmpty, Nothing)
        End Try
    End Sub
#End Region

#Region "Auxiliares"

    ''' <summary>
    ''' Applies Estado to the controls. Adding and editing lock the filter and grid and open the
    ''' panel. gEdicion1 reverses this and reloads the panel from the first selected row.
    ''' </summary>
    Private Sub AlternarEdicion()
        Select Case Estado
            Case gAgregando
                FT.Enabled = False
                DG.Enabled = False
                DP.Estado = EstadosPanel.EdicionOAltaDeCamposHabilitada
                ' A new record starts blank with both "empty" checkboxes ticked. Validar then
                ' accepts blank search fields, and Grabar stores the sentinel unless the user
                ' enters a value.
                For Each di As DataItem In DP.items
                    If di.TipoControl = TiposDeControl.BuscadorTextBox Then
                        DirectCast(di.Control, BuscadorTextBox).Texto = gStrEmpty
                    ElseIf di.TipoControl = TiposDeControl.Combo Then
                        DirectCast(di.Control, Krypton.Toolkit.KryptonComboBox).Text = gStrNinguno
                    ElseIf di.TipoControl = TiposDeControl.CheckBox Then
                        di.Valor = True
                    Else
                        di.Valor = gStrEmpty
                    End If
                Next
                With BTGeneral
                    .Items(gAceptar).Control.Enabled = True
                    .Items(gCancelar).Control.Enabled = True
                End With
                BTOpciones.Items(gAgregar).Control.Enabled = False
                BTOpciones.Items(gEditar).Control.Enabled = False
                BTOpciones.Items(gEliminar).Control.Enabled = False
                BTOpciones.Items(gImprimir).Control.Enabled = False

            ' Editing keeps the values loaded from the selected row, so no fields are cleared.
            Case gEditando

                FT.Enabled = False
                DG.Enabled = False
                DP.Estado = EstadosPanel.EdicionOAltaDeCamposHabilitada
                With BTGeneral
                    .Items(gAceptar).Control.Enabled = True
                    .Items(gCancelar).Control.Enabled = True
                End With
                BTOpciones.Items(gAgregar).Control.Enabled = False
                BTOpciones.Items(gEditar).Control.Enabled = False
                BTOpciones.Items(gEliminar).Control.Enabled = False
                BTOpciones.Items(gImprimir).Control.Enabled = False
            Case gEdicion1
                FT.Enabled = True
                DG.Enabled = True
                DP.Estado = EstadosPanel.DatosDeGrillaCargados
                With BTGeneral
                    .Items(gAceptar).Control.Enabled = False
                    .Items(gCancelar).Control.Enabled = False
                End With
                With BTOpciones
                    .Items(gAgregar).Control.Enabled = True
                    .Items(gEditar).Control.Enabled = True
                    .Items(gEliminar).Control.Enabled = True
                    .Items(gImprimir).Control.Enabled = True
                End With
                DG_CambioFilaSeleccionada(DG.FilasSeleccionadas(0))
        End Select
    End Sub

    ''' <summary>
    ''' A search field may be blank only when its "empty" checkbox is ticked. Because the function
    ''' has no return after the Catch, an exception makes it return False, which blocks the save.
    ''' </summary>
    Private Function Validar() As Boolean
        Try
            With DP
                For Each di As DataItem In .items
                    Select Case di.Nombre
                        Case Gstr01_NUMERO_
                            If Not .items(gstr02_NUMERO_).ValBoolean Then
                                If NNString(di.Valor) = gStrEmpty Then
                                    MsgBox("Debe completar el campo.", vbInformation, gStrAtrasCentral, gstrTituloZalmeRen, gStrEmpty, 0, False)
                                    Return False
                                End If
                            End If
                        Case gstr20_CODIGO_
                            If NNString(di.Valor) = gStrEmpty Then
                                If Not .items(gstr20X_CODIGO_).ValBoolean Then
                                    MsgBox("Debe completar el campo de cuenta.", vbInformation, gStrAtrasCentral, gstrTituloZalmeRen, gStrEmpty, 0, False)
                                    Return False
                                End If
                            End If
                    End Select
                Next

            End With
            Return True
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, gStrEmpty, gStrEmpty, Nothing)
        End Try
    End Function
#End Region

End Class
