' Maintains PLANTRAN records in a form with a grid and a detail panel. A background query fills
' the grid. Selecting a row loads that record into the shared Nov object and the panel. The option
' buttons switch between a read-only Consulta state and the Nuevo/Modificar editing states.
' Guardar copies the panel values back into Nov and adds or modifies the record with a LOGS entry,
' Eliminar deletes the loaded record, and both then re-run the query. Modificar and Eliminar act
' on whatever record Nov last loaded, so a row must be selected first.
Imports BaseForms
Imports SylaVel
Imports Comunes
Imports Krypton.Toolkit

Public Class FrmNovedades
    ''' <summary>
    ''' When nonzero before the form loads, this names the record whose FECNOV_ is set to today and
    ''' PARADO_ to 0 during Load, before the grid query runs.
    ''' </summary>
    Public Numero As Short
    Dim Sis As Sistema
    ''' <summary>
    ''' One record object shared by every handler. Row selection loads it, Guardar overwrites its
    ''' fields, and Eliminar deletes whichever record it currently holds.
    ''' </summary>
    Dim Nov As PLANTRAN
    Dim Suc As SUCURSALES

    Dim Log As LOGS

    '----- PROPIEDADES -----'
    ReadOnly diccionarioFP As Dictionary(Of String, Object)
    ''' <summary>
    ''' Each idle Consultar replaces this with a new table, which is filled on the worker thread;
    ''' EndAsyncProcess then binds it to the grid.
    ''' </summary>
    Private dtNovedades As DataTable
    ''' <summary>
    ''' Set when Consultar is called while BW1 is still running; EndAsyncProcess clears it and
    ''' starts the deferred query.
    ''' </summary>
    Private ConsultaPendiente As Boolean
    ReadOnly LogDatosNuevos As String, LogDatosViejos As String


#Region "CODIGO DE FORMULARIOS"

    Private Sub FrmNovedades_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Sis = New Sistema(Ent)
        Nov = New PLANTRAN(Ent2)
        Suc = New SUCURSALES(Ent2)
        ' The update goes through Modificar without a log entry. Nothing happens if Validar finds
        ' no record with that number.
        If Numero <> 0 Then
            Nov.NUMERO_ = Numero
            If Nov.Validar() Then
                Nov.FECNOV_ = Today
                Nov.PARADO_ = 0
                If Nov.Modificar() Then
                    MsgBox("Se finalizó la obra: """ & Nov.DESCRI_ & """ en la base de datos.", MsgBoxStyle.Information, NombreSistema)
                Else
                    MsgBox("No se puede finalizar la obra: """ & Nov.DESCRI_ & """. Comuniquese con el Soporte de Sistemas Delta.", MsgBoxStyle.Information, NombreSistema)
                End If
            End If
        End If

        ' Controls are configured before Consultar, so the grid has its columns when the query
        ' result is bound.
        ConfigurarControles()
        Consultar()
    End Sub
    ''' <summary>
    ''' Fires on row change. It reads the hidden NUMERO_ cell, reloads Nov through Validar and
    ''' copies its fields into the panel. A null row or a failed Validar leaves the panel as it was.
    ''' </summary>
    Protected Sub DG_CambioFilaSeleccionada(ByVal r As DataGridViewRow) Handles DG.CambioFilaSeleccionada
        Try


            If r IsNot Nothing Then
                Nov.NUMERO_ = NNInt16(r.Cells("NUMERO_").Value)
                If Nov.Validar() Then
                    With DP
                        .items("ACCION").Valor = Nov.ACCION_
                        .items("PTOVTA").Valor = Nov.PTOVTA_
                        .items("FECNOV").Valor = Nov.FECNOV_
                        .items("DESCRI").Valor = Nov.DESCRI_
                        .items("CODIGO").Valor = Nov.CODIGO_
                        ' The Activo checkbox is the inverse of PARADO_: PARADO_ 0 shows checked
                        ' (1), and any other value shows unchecked (0).
                        .items("PARADO").Valor = IIf(Nov.PARADO_ = 0, 1, 0)
                        .items("OBSERV").Valor = Nov.OBSERV_
                    End With
                End If
            End If


        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies combo contents on request. ACCION offers only the fixed value SERV, and PTOVTA is
    ''' bound to the SUCURSALES table.
    ''' </summary>
    Protected Sub DP_NecesitoComboBox(ByVal d As DataItem, ByRef cbo As KryptonComboBox) Handles DP.NecesitoComboBox
        Select Case d.Nombre
            Case "ACCION"
                cbo.Items.Clear()
                cbo.Items.Add("SERV")

            Case "PTOVTA"
                Dim dt As New DataTable
                Suc.Consultar(dt)
                cbo.DataSource = dt
                ' ValueMember makes ValInt16 on PTOVTA return the NUMERO_ of the chosen row.
                cbo.ValueMember = "NUMERO_"
                cbo.DisplayMember = "NOMBRE_"
        End Select
    End Sub

    Protected Sub BTOpciones_HizoClick(ByVal d As DataItem) Handles BTOpciones.HizoClick
        Select Case d.Nombre
            Case "Agregar"
                ' Nuevo clears the panel so the user starts from empty fields; the record number
                ' is reset to 0 at save time, not here.
                If Ent.UH.TienePermiso("Agregar Novedad") Then
                    Estado = "Nuevo"
                    DP.Limpiar
                    AlternarEdicion()
                    Exit Sub
                Else
                    SinPermiso("Su Usuario " & Ent.UH.LastUCPermisos & " no tiene Permisos para Agregar una Novedad de Personal.")
                    Exit Sub
                End If

            Case "Modificar"
                ' Modificar keeps the panel filled from the selected row; Nov already holds that
                ' record, so Guardar updates it in place.
                If DG.FilaSeleccionada IsNot Nothing Then
                    If Ent.UH.TienePermiso("Modificar Novedad") Then
                        Estado = "Modificar"
                        AlternarEdicion()
                        Exit Sub
                    Else
                        SinPermiso("Su Usuario " & Ent.UH.LastUCPermisos & " no tiene Permisos para Modificar una Novedad de Personal.")
                    End If
                Else
                    MsgBox("Debe Seleccionar primero una Novedad de Personal a Modificar.", MsgBoxStyle.Information, NombreSistema)
                    Exit Sub
                End If

            Case "Eliminar"
                If DG.FilaSeleccionada IsNot Nothing Then
                    If Ent.UH.TienePermiso("Eliminar Novedad") Then
                        Dim M As String
                        If MsgBox("Esta dando de Baja la Novedad de Personal.  ¿Está seguro?.", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, NombreSistema) = MsgBoxResult.Yes Then

                            M = ""

                            ' The log text is built from Nov's current fields, meaning the record
                            ' loaded by the last row selection, before that record is removed.
                            Log = New LOGS(Ent2) : Log.CASOUS_ = "Eliminar Novedad"
                            Log.OBSERV_ = "NOVEDAD ELIMINADA >> " & Nov.ACCION_ & " / " & Nov.DESCRI_ & " / " & Nov.PTOVTA_ & " / " & NNString(Nov.PARADO_)

                            ' M receives the failure text shown to the user. On success the grid
                            ' is re-queried so the deleted row disappears.
                            If Not Nov.Eliminar("", False, M, Log) Then
                                MsgBox("No se pudo dar de Baja la Novedad de Personal. " & vbCrLf & M, MsgBoxStyle.Critical, NombreSistema)
                            Else
                                MsgBox("Se ha Eliminado la Novedad de Personal de la base de datos.", MsgBoxStyle.Information, NombreSistema)
                                Consultar()
                            End If
                        End If
                    Else
                        MsgBox("Su Usuario " & Ent.UH.LastUCPermisos & " no tiene Permisos para Eliminar una Novedad de Personal.", MsgBoxStyle.Information, NombreSistema)
                        Exit Sub
                    End If
                Else
                    SinPermiso("Su Usuario " & Ent.UH.LastUCPermisos & " no tiene Permisos para Borrar una Novedad de Personal.")
                    Exit Sub
                End If

        End Select
    End Sub

    Protected Sub BTGeneral_HizoClick(ByVal d As DataItem) Handles BTGeneral.HizoClick
        Select Case d.Nombre
            Case "Guardar"
                Dim M As String = ""
                Log = New LOGS(Ent2)

                With DP
                    ' New records are sent with NUMERO_ 0; edits keep the number loaded by the
                    ' last row selection.
                    Nov.NUMERO_ = NNInt16(IIf(Estado = "Nuevo", 0, Nov.NUMERO_))
                    Nov.ACCION_ = .items("ACCION").ValString
                    Nov.CODIGO_ = .items("CODIGO").ValString
                    Nov.DESCRI_ = .items("DESCRI").ValString
                    Nov.FECNOV_ = .items("FECNOV").ValDateTime
                    ' This reverses the load mapping: a checked Activo gives PARADO_ 0 and an
                    ' unchecked one gives 1, so a record loaded with PARADO_ 0 and left untouched
                    ' saves back as 0.
                    Nov.PARADO_ = NNInt16(IIf(.items("PARADO").ValBoolean, 0, 1))
                    Nov.PTOVTA_ = .items("PTOVTA").ValInt16
                    ' TABLA_ is always written as RECIBOS, whatever the panel holds.
                    Nov.TABLA_ = "RECIBOS"
                    Nov.OBSERV_ = .items("OBSERV").ValString
                End With

                If Estado = "Nuevo" Then
                    Log.CASOUS_ = "Agregando Novedad"
                    Log.OBSERV_ = "NOVEDAD AGREGADA >> " & Nov.ACCION_ & " / " & Nov.DESCRI_ & " / " & Nov.PTOVTA_ & " / " & NNString(Nov.PARADO_)

                    ' On failure the form stays in Nuevo with the panel intact, so the user can
                    ' correct the entry and retry. On success it falls through to the re-query and
                    ' the return to Consulta below.
                    If Not Nov.Agregar(False, M, Log) Then
                        MsgBox("No se pudo agregar la Novedad de Personal a la base de datos. " & vbCrLf & M, MsgBoxStyle.Critical, NombreSistema)
                        Exit Sub
                    Else
                        MsgBox("Se ha Agregado la Novedad de Personal a la base de datos.", MsgBoxStyle.Information, NombreSistema)
                        AlternarEdicion()
                    End If

                ElseIf Estado = "Modificar" Then
                    Log.CASOUS_ = "Modificar Novedad"
                    Log.OBSERV_ = "NOVEDAD MODIFICADA >> " & Nov.ACCION_ & " / " & Nov.DESCRI_ & " / " & Nov.PTOVTA_ & " / " & NNString(Nov.PARADO_)
                    ' A failed modification still falls through to the re-query and returns the
                    ' form to Consulta.
                    If Not Nov.Modificar("", M, Log) Then
                        MsgBox("No se pudo modificar la Novedad de Personal a la base de datos.", MsgBoxStyle.Information, NombreSistema)
                    End If
                End If

                Consultar()

                Estado = "Consulta"
                AlternarEdicion()
                Exit Sub

            Case "Cancelar"
                ' Cancelar closes the form when nothing is being edited; otherwise it leaves edit
                ' mode and clears the panel without saving.
                If Estado = "Consulta" Then
                    Me.Close()
                Else
                    Estado = "Consulta"
                    AlternarEdicion()
                    DP.Limpiar
                    Exit Sub
                End If

            Case "Salir"
                Me.Close()
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Runs on BW1's worker thread, which Consultar starts with the argument FullConsulta. It only
    ''' fills dtNovedades and leaves all control updates to EndAsyncProcess.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e

        Worker.ReportProgress(0, LlamadaPorProgress)

        Select Case e.Argument.ToString
            Case "FullConsulta"
                Nov.Consultar(dtNovedades, "", "NUMERO_")
        End Select
    End Sub
    ''' <summary>
    ''' Runs after the worker finishes. It binds the filled table to the grid and shows the row
    ''' count in the footer, for example "Cantidad de Registros: 12" for twelve rows. It then starts
    ''' any query deferred while the worker was busy.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        Cursor.Current = Cursors.Default

        Select Case CurrentAsyncProcess
            Case "FullConsulta"
                With DG
                    .DSource = dtNovedades
                    .Pie = "Cantidad de Registros: " & dtNovedades.Rows.Count
                    .SetearGrilla()
                End With
                ' IsBusy is checked again so the deferred query starts only when the worker is
                ' free; otherwise the flag stays set.
                If ConsultaPendiente AndAlso Not BW1.IsBusy Then
                    ConsultaPendiente = False
                    Consultar()
                End If
        End Select
    End Sub

#End Region

#Region "CODIGO DE SUBS Y FUNCIONES"

    ''' <summary>
    ''' Sets the initial Consulta state and defines the grid columns, the two-column panel fields
    ''' and both button bars, calling ReCrearControles after each set of items is added.
    ''' </summary>
    Private Sub ConfigurarControles()
        Estado = "Consulta"

        With DG
            .PH = Ent.PH

            ' This column is hidden, but row selection reads the NUMERO_ cell, so it must stay in
            ' the grid.
            .Items.Add("NUMERO_", "Numero", 00, "", Nothing).Oculto = True
            .Items.Add("ACCION_", "Acción", 30, "", Nothing)
            .Items.Add("DESCRI_", "Descripción", 40, "", Nothing)
            .Items.Add("PTOVTA_", "Punto de Venta", 20, "", Nothing)
            .Items.Add("PARADO_", "Activo", TiposDeControl.CheckBox, 10, True)
            .Items.Add("OBSERV_", "", 00, "", Nothing).Oculto = True
        End With

        With DP
            .PH = Ent.PH
            .Estado = EstadosPanel.Consulta
            .columnas = 2

            .items.Add("ACCION", "Acción", TiposDeControl.ComboBox, 00, False, Nothing, GetType(String), Nothing, Nothing, False, 0, 0, "", True)
            .items.Add("PTOVTA", "Punto de Venta", TiposDeControl.ComboBox, 00, False, Nothing, GetType(Int16), Nothing, Nothing, False, 0, 0, "", True)
            .items.Add("FECNOV", "Fecha de Novedad", TiposDeControl.CalendarioCombo, 00, False, Nothing, GetType(DateTime), Nothing, Nothing, False, 0, 0, "", True)
            .items.Add("DESCRI", "Descripción", TiposDeControl.TextBox, 00, False, Nothing, GetType(String), Nothing, Nothing, False, 0, 0, "", True)
            .items.Add("CODIGO", "Código", TiposDeControl.TextBox, 00, False, Nothing, GetType(String), Nothing, Nothing, False, 0, 0, "", True)
            .items.Add("OBSERV", "Observaciones", TiposDeControl.TextBox, 00, False, Nothing, GetType(String), Nothing, Nothing, False, 0, 0, "", True)
            .items.Add("PARADO", "Activo", TiposDeControl.CheckBox, 00, False, Nothing, GetType(Boolean), Nothing, Nothing, False, 0, 0, "", True)

            .ReCrearControles()

            ' OBSERV is disabled after ReCrearControles, on the control built for that item; the
            ' panel still displays the selected record's observations.
            .items("OBSERV").Control.Enabled = False
        End With

        With BTOpciones
            .Items.Clear()
            .Items.Add("Agregar", "Agregar", TiposDeControl.Boton, 00, True)
            .Items.Add("Modificar", "Modificar", TiposDeControl.Boton, 00, True)
            .Items.Add("Eliminar", "Eliminar", TiposDeControl.Boton, 00, True)
            .ReCrearControles()
        End With

        With BTGeneral
            .Items.Clear()
            .Items.Add("Guardar", "Grabar", TiposDeControl.Boton, 00, True)
            .Items.Add("Cancelar", "Cancelar", TiposDeControl.Boton, 00, True)
            .Items.Add("Salir", "Salir", TiposDeControl.Boton, 00, True)
            .ReCrearControles()
        End With
    End Sub
    ''' <summary>
    ''' Resets the grid and starts the background query. A fresh DataTable is created only when the
    ''' worker is idle, so a running query's table is not replaced while it is being filled.
    ''' </summary>
    Private Sub Consultar()
        Cursor.Current = Cursors.WaitCursor

        DG.Reset()

        ' If the worker is already busy, the query runs again once the current one finishes.
        If BW1.IsBusy Then
            ConsultaPendiente = True
        Else
            dtNovedades = New DataTable
            BW1.RunWorkerAsync("FullConsulta")
        End If
    End Sub
    ''' <summary>
    ''' Consulta enables the grid and the option buttons and disables Guardar/Cancelar/Salir. Nuevo
    ''' and Modificar do the opposite and make the panel editable. Any other Estado value leaves the
    ''' controls unchanged.
    ''' </summary>
    Private Sub AlternarEdicion()
        If Estado = "Consulta" Then
            DG.Enabled = True
            DP.Estado = EstadosPanel.Consulta
            BTOpciones.Enabled = True
            BTGeneral.Enabled = False
        ElseIf Estado = "Nuevo" OrElse Estado = "Modificar" Then
            DG.Enabled = False
            DP.Estado = EstadosPanel.Edicion
            BTOpciones.Enabled = False
            BTGeneral.Enabled = True
        End If
    End Sub
#End Region

    Private Sub DG_Load(sender As Object, e As EventArgs) Handles DG.Load

    End Sub
End Class
