' Lists ASIENTOSMODELOS records and lets the user view, add, modify or delete one together with
' its DETASIENTOSMODELOS detail lines. On load the business objects are built around Ent, the
' option buttons are set up, and a background query fills dtAsientos, which EndAsyncProcess then
' binds. Each option reads NUMERO from the selected row and opens a fresh Dialogos, read-only for
' viewing or editable for add and modify. The editable dialog's events supply lookups, keep the
' Debe and Haber flags consistent, record deleted rows and trigger the save. AsiMod.NUMERO_ is
' shared state: it is set to 0 before an add and to the selected number before a modify, and
' GrabarAsientoModelo uses it to choose between insert and update.
Imports System.ComponentModel
Imports BaseForms
Imports Comunes
Imports SylaVel
Imports JaldaVan
Imports Krypton.Navigator
Imports BE_Contabilidad

Public Class FrmAsientoModelo

    Private Sis As Sistema
    Private ContabilidadHelper As BEContabilidad
    ''' <summary>
    ''' Shared by every action. Each action sets NUMERO_ before it calls Validar, Eliminar or opens
    ''' a dialog, so the value left here decides which record the next save or title refers to.
    ''' </summary>
    Private AsiMod As ASIENTOSMODELOS
    Private DetAsiMod As DETASIENTOSMODELOS
    Private dtAsientos As DataTable
    ''' <summary>
    ''' The table bound to the editable dialog. Grid edits land here directly, and
    ''' GrabarAsientoModelo validates and saves from this same table.
    ''' </summary>
    Private dtDetAsiMod As DataTable
    ''' <summary>
    ''' A display-only projection of dtDetAsiMod for the view dialog: TIPO becomes two booleans and
    ''' the cost-centre code becomes its name.
    ''' </summary>
    Private dtDetAsiModConsulta As DataTable
    ''' <summary>
    ''' Copies of the rows removed in the edit dialog, passed to ModificarAsientoModelo.
    ''' MostrarDialogDetAsi resets it each time an editable dialog opens, so deletions never carry
    ''' over from an earlier session.
    ''' </summary>
    Private listaDetallesEliminados As List(Of DataRow)
    Private NumAsiModelo As Integer

    Private Sub FrmAsientoModelo_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Assigned before Sistema and the other helpers below are built from Ent.
        Ent.UseCase = UseCase

        Sis = New Sistema(Ent)
        ContabilidadHelper = New BEContabilidad(Ent)
        AsiMod = New ASIENTOSMODELOS(Ent)
        DetAsiMod = New DETASIENTOSMODELOS(Ent)
        listaDetallesEliminados = New List(Of DataRow)

        ConfigurarControles()

        ' Guarded so that a second list query cannot be started while one is still running.
        If BW1.IsBusy <> True Then
            BW1.RunWorkerAsync(cAcAsientosModeloConsultar)
        End If

    End Sub

    Protected Sub BTOpciones_HizoClick(d As DataItem) Handles BTOpciones.HizoClick
        Select Case d.Nombre
            ' NumAsiModelo is set here, but ConsultarDetAsientosModelo reads it again from the
            ' selected row.
            Case Is = cAcConsultarAsientoModelo
                If DG.FilaSeleccionada IsNot Nothing Then
                    NumAsiModelo = NNInt32(DG.FilaSeleccionada.Item(TB.Col.NUMERO))
                    ConsultarDetAsientosModelo()
                Else
                    MsgBox(cMsgNoSeleccionoItemDeLaLista, MsgBoxStyle.Information, cTitSistema)
                End If
            Case Is = cAcAgregarAsientoModelo
                AgregarAsientoModelo()
            Case Is = cAcModificarAsientoModelo
                If DG.FilaSeleccionada IsNot Nothing Then
                    ModifAsientoModelo()
                Else
                    MsgBox(cMsgNoSeleccionoAsientoAModificar, MsgBoxStyle.Information, cTitSistema)
                End If
            Case Is = cAcEliminarAsientoModelo
                If DG.FilaSeleccionada IsNot Nothing Then
                    ElimAsientoModelo()
                Else
                    MsgBox(cMsgNoSeleccionoAsientoAEliminar, MsgBoxStyle.Information, cTitSistema)
                End If
        End Select
    End Sub

    Protected Sub BTGeneral_HizoClick(d As DataItem) Handles BTGeneral.HizoClick
        Select Case d.Nombre
            Case Is = cAcCerrar
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Gives the edit dialog its lookup for the two lookup columns. Cost centre uses a table lookup
    ''' over CENTROS_COSTO, and account uses the chart-of-accounts helper. Any other column leaves
    ''' bh untouched.
    ''' </summary>
    Protected Sub DialogDG_NecesitoBuscadorHelper(d As DataItem, ByRef bh As IBuscadorHelper) Handles Dialog.DG_NecesitoBuscadorHelperEvent
        Select Case d.Nombre
            Case Is = TB.Col.CENTROCOSTO
                bh = Sis.GetBuscadorHelperXTabla(TB.CENTROS_COSTO, cString, Nothing, cString, 500, cString, cString)
            Case Is = TB.Col.CUENTA
                bh = Sis.GetBusHelperPlanCuentas(True, True)
        End Select
    End Sub

    Protected Sub DialogDG_CambioCelda(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles Dialog.DG_CambioCeldaEvent
        Select Case Campo
            Case TB.Col.CUENTA
                Dim str = NNString(row.Cells(Campo).Value)
                ' The check runs only on values of at least 8 characters, and it compares
                ' everything from index 8 onward with c0101. A value exactly 8 characters long
                ' compares an empty tail; a 10-character value compares its last two characters. A
                ' match clears both the account and its name and puts the focus back, so the
                ' rejected account cannot stay in the row.
                If str <> cString AndAlso str.Length >= 8 AndAlso
                str.Substring(8) = c0101 Then
                    MsgBox(cMsgNoSeLeAplicanAsientosDeCierreEsteRubro, MsgBoxStyle.Exclamation, cTitSistema)
                    row.Cells(TB.Col.CUENTA).Value = cString
                    row.Cells(TB.Col.NOMBRE).Value = cString
                    Dialog.DG.TomarFoco(True)
                End If
            Case TB.Col.HABER
                ' Debe and Haber are exclusive: ticking one clears the other. Both can still end
                ' up false, and that case is only rejected when saving.
                If NNBoolean(row.Cells(Campo).Value) Then
                    row.Cells(TB.Col.DEBE).Value = False
                End If
            Case TB.Col.DEBE
                If NNBoolean(row.Cells(Campo).Value) Then
                    row.Cells(TB.Col.HABER).Value = False
                End If
            Case TB.Col.COMENTARIO
                ' Only warns and does not undo the edit. The blocking check for an empty comment
                ' is in GrabarAsientoModelo.
                If NNString(row.Cells(Campo).Value) = cString Then
                    MsgBox(cMsgEsRequeridoCampo, MsgBoxStyle.Exclamation, cTitSistema)
                End If
        End Select
    End Sub

    Protected Sub DialogBT_HizoClick(d As DataItem) Handles Dialog.BTOpciones_HizoClick
        Select Case d.Nombre
            Case Is = cAcGrabar
                GrabarAsientoModelo()
        End Select
    End Sub

    Protected Sub DialogDG_BorrandoFila(ByRef e As DataGridViewRowCancelEventArgs) Handles Dialog.DG_BorrandoFila
        ' The values are copied into a detached row (created by NewRow but never added) so they
        ' survive after the grid removes the bound row. If the row is not a DataRowView, dgRowView
        ' is Nothing, the copy throws, and the deletion is cancelled instead of being lost
        ' untracked.
        Dim dgRowView As DataRowView = TryCast(e.Row.DataBoundItem, DataRowView)
        Try
            Dim newRow As DataRow = dtDetAsiMod.NewRow()
            newRow.ItemArray = TryCast(dgRowView.Row.ItemArray.Clone(), Object())
            listaDetallesEliminados.Add(newRow)
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub

#Region "Sub-rutinas asincronicas"

    ''' <summary>
    ''' Runs on the worker thread. The worker and its event args are stored in Ent before any query
    ''' runs. The string passed to RunWorkerAsync arrives as e.Argument and selects the step; only
    ''' the list query is handled.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As BackgroundWorker, e As DoWorkEventArgs)
        Cursor.Current = Cursors.WaitCursor

        Ent.Worker = Worker
        Ent.WEvent = e

        Worker.ReportProgress(0, cAcConsultando)
        Dim paso As String = e.Argument.ToString
        Select Case paso
            Case Is = cAcAsientosModeloConsultar
                ' A new table is created for each query, so rows from an earlier load never
                ' accumulate.
                dtAsientos = New DataTable
                AsiMod.Consultar(dtAsientos)
        End Select
    End Sub

    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        ' The same step name used to start the work selects the binding done here on the UI side
        ' once the query has finished.
        Dim paso As String = CurrentAsyncProcess
        Select Case paso
            Case Is = cAcAsientosModeloConsultar
                With DG
                    .DSource = dtAsientos
                    .SetearGrilla()
                End With
        End Select
        Cursor.Current = Cursors.Default
    End Sub

#End Region

#Region "Subrutinas y Funciones"

    Private Sub ConfigurarControles()

        FTB.Grilla = DG
        With DG
            .Items.Clear()
            ' NUMERO must stay a column, because every option reads the selected record's number
            ' from it.
            .Items.Add(TB.Col.NUMERO, cTituloNumero, 20, cString)
            .Items.Add(TB.Col.NOMBRE, cTituloNombre, 80, cString)
            .Tipo = TiposDeGrillas.Tipo1
        End With

        With BTOpciones
            .Items.Clear()
            ' The item names given here must match the Case values in BTOpciones_HizoClick, or the
            ' button does nothing.
            .Items.Add(cAcConsultarAsientoModelo, cTextoConsultarAsientoModelo, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, cString)
            .Items.Add(cAcAgregarAsientoModelo, cTextoAgregarAsientoModelo, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, cString)
            .Items.Add(cAcModificarAsientoModelo, cTextoModifAsientoModelo, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, cString)
            .Items.Add(cAcEliminarAsientoModelo, cTextoElimAsientoModelo, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, cString)
            .Items.Add(cAcImprimirAsientoModelo, cTextoImprimirAsientoModelo, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, cString)
            .ReCrearControles()
        End With
        With BTGeneral
            .Items.Clear()
            .Items.Add(cAcCerrar, cTextoSalir, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, cString)
            .ReCrearControles()
        End With

    End Sub

    Private Sub ConsultarDetAsientosModelo()
        Try
            NumAsiModelo = NNInt32(DG.FilaSeleccionada.Item(TB.Col.NUMERO))

            AsiMod.NUMERO_ = NumAsiModelo
            AsiMod.Validar()

            dtDetAsiMod = New DataTable
            ' The filter is built by concatenation as WHERE NUMERO = n, using the number just
            ' validated.
            DetAsiMod.Consultar(dtDetAsiMod, cWhere & TB.Col.NUMERO & cIgual & NumAsiModelo)

            dtDetAsiModConsulta = New DataTable
            With dtDetAsiModConsulta
                .Columns.Add(TB.Col.CUENTA, Type.GetType(cTStr))
                .Columns.Add(TB.Col.DEBE, Type.GetType(cTBol))
                .Columns.Add(TB.Col.HABER, Type.GetType(cTBol))
                .Columns.Add(TB.Col.IMPORTE, Type.GetType(cTNum))
                .Columns.Add(TB.Col.DESCRIPCION, Type.GetType(cTStr))
                .Columns.Add(TB.Col.CENTRODECOSTOS, Type.GetType(cTStr))
                .Columns.Add(TB.Col.CENTROCOSTO, Type.GetType(cTStr))
                .Columns.Add(TB.Col.DETALLE, Type.GetType(cTStr))
            End With

            If dtDetAsiMod.Rows.Count > 0 Then
                ' Each detail row costs one CENTROS_COSTO lookup through Validar, which resolves
                ' the stored code into the name shown in the view dialog.
                For Each row As DataRow In dtDetAsiMod.Rows
                    Dim Rnew As DataRow = dtDetAsiModConsulta.NewRow

                    Rnew(TB.Col.CUENTA) = row(TB.Col.CUENTA)
                    Rnew(TB.Col.CENTRODECOSTOS) = row(TB.Col.CENTRODECOSTOS)
                    Dim centroCostos As New CENTROS_COSTO(Ent) With {.NUMERO_ = NNInt16(Rnew.Item(TB.Col.CENTRODECOSTOS))}
                    centroCostos.Validar()
                    Rnew(TB.Col.CENTROCOSTO) = centroCostos.NOMBRE_

                    ' TIPO is mapped to two flags. cParaDebeHaber gives Debe True and Haber False,
                    ' cParaHaberDebe gives the reverse, and any other value leaves both false.
                    Rnew(TB.Col.DEBE) = NNString(row.Item(TB.Col.TIPO)) = cParaDebeHaber
                    Rnew(TB.Col.HABER) = NNString(row.Item(TB.Col.TIPO)) = cParaHaberDebe
                    Rnew(TB.Col.IMPORTE) = row.Item(TB.Col.IMPORTE)
                    Rnew(TB.Col.DESCRIPCION) = row(TB.Col.COMENTARIO)
                    dtDetAsiModConsulta.Rows.Add(Rnew)
                Next
            End If

            MostrarDialogDetAsi(cAcConsultar)
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub

    Private Sub AgregarAsientoModelo()
        Try
            dtDetAsiMod = New DataTable
            ' The detail structure for a new entry comes from the helper called with number 0.
            dtDetAsiMod = ContabilidadHelper.ConsultarDetAsientoModelo(0)

            ' Zero marks the entry as new, so GrabarAsientoModelo will insert instead of update.
            AsiMod.NUMERO_ = 0
            MostrarDialogDetAsi(cAcAsAgregarAsientoModelo)
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub

    Private Sub ModifAsientoModelo()
        Try
            NumAsiModelo = NNInt32(DG.FilaSeleccionada.Item(TB.Col.NUMERO))

            AsiMod.NUMERO_ = NumAsiModelo
            AsiMod.Validar()

            dtDetAsiMod = New DataTable
            ' The details are loaded for the validated number, and the edit dialog binds this
            ' table directly.
            dtDetAsiMod = ContabilidadHelper.ConsultarDetAsientoModelo(AsiMod.NUMERO_)

            MostrarDialogDetAsi(cAcModifAsientoModelo)
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub

    Private Sub GrabarAsientoModelo()
        Try
            ' Nothing is saved while the dialog's header panel reports errors.
            If Dialog.DP.HayErrores Then Exit Sub

            Dim Str As String = cString
            Dim Exito As Boolean
            ' Validation stops at the first invalid row and shows one message. Deleted rows are
            ' skipped because reading the fields of a DataRow in the Deleted state throws.
            For Each row As DataRow In dtDetAsiMod.Rows
                If row.RowState <> DataRowState.Deleted Then
                    If NNString(row.Item(TB.Col.CUENTA)) = cString OrElse
                    NNString(row.Item(TB.Col.NOMBRE)) = cString Then
                        MsgBox(cMsgDebeIngresarCuentaYDescripcion, MsgBoxStyle.Exclamation, cTitSistema)
                        Exit Sub
                    End If
                    If Not NNBoolean(row.Item(TB.Col.DEBE)) AndAlso Not NNBoolean(row.Item(TB.Col.HABER)) Then
                        MsgBox(cMsgDebeDefinirsePorDebeOHaberLaCuenta, MsgBoxStyle.Exclamation, cTitSistema)
                        Exit Sub
                    End If
                    If NNString(row.Item(TB.Col.COMENTARIO)) = cString Then
                        MsgBox(cMsgDebeIngresarComentario, MsgBoxStyle.Exclamation, cTitSistema)
                        Exit Sub
                    End If
                End If
            Next

            Exito = False
            ' Zero means AgregarAsientoModelo opened the dialog, so a new entry is inserted.
            ' Otherwise the existing number is updated, and the list of removed rows is passed
            ' along with it.
            If AsiMod.NUMERO_ = 0 Then
                Exito = ContabilidadHelper.GrabarAsientoModelo(Dialog.DP.items(TB.Col.NOMBRE).ValString, dtDetAsiMod)
                Str = cMsgElNumeroDeComprobanteSeGeneroAutomaticamente
            Else
                Exito = ContabilidadHelper.ModificarAsientoModelo(AsiMod.NUMERO_, Dialog.DP.items(TB.Col.NOMBRE).ValString, dtDetAsiMod, listaDetallesEliminados)
                Str = cMsgModificacionExitosa
            End If
            ' Only a successful save closes the dialog and reloads the list. On failure the dialog
            ' stays open with the user's edits intact.
            If Exito Then
                Dialog.Cerrar()
                BW1.RunWorkerAsync(cAcAsientosModeloConsultar)
                MsgBox(Str, MsgBoxStyle.Information, cTitSistema)
            Else
                MsgBox(cMsgErrorGrabacion, MsgBoxStyle.Critical, cTitSistema)
            End If
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub

    Private Sub ElimAsientoModelo()
        Try
            ' Nothing is deleted unless the user answers Yes.
            If MsgBox(cMsgSeguroEliminarRegistro, MsgBoxStyle.Question + MsgBoxStyle.YesNo, cTitSistema) = MsgBoxResult.Yes Then
                AsiMod.NUMERO_ = NNInt32(DG.FilaSeleccionada.Item(TB.Col.NUMERO))
                AsiMod.Validar()
                ' Detail lines are removed before the header, using the same WHERE NUMERO = n
                ' filter the view uses to read them.
                DetAsiMod.Eliminar(cWhere & TB.Col.NUMERO & cIgual & AsiMod.NUMERO_)
                AsiMod.Eliminar()
                MsgBox(cMsgEliminacionExitosa, MsgBoxStyle.Information, cTitSistema)
                If BW1.IsBusy <> True Then
                    BW1.RunWorkerAsync(cAcAsientosModeloConsultar)
                End If
            End If
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Estado selects the dialog shape. cAcConsultar gives a read-only report over
    ''' dtDetAsiModConsulta. The add and modify states give an editable grid over dtDetAsiMod, with
    ''' a header panel and Grabar/Cancelar buttons.
    ''' </summary>
    Private Sub MostrarDialogDetAsi(Estado As String)
        Select Case Estado
            Case Is = cAcConsultar
                Dialog = New Dialogos

                With Dialog
                    ' The title uses AsiMod's number and NOMBRE_ as they stand after the Validar
                    ' in ConsultarDetAsientosModelo.
                    .Titulo = cTextoDetallesAsientoModelo & AsiMod.NUMERO_ & c2Puntos & AsiMod.NOMBRE_
                    .Tipo = TiposDeDialogos.Informe
                    .TipoGrilla = TiposDeGrillas.Tipo1

                    .Dt = dtDetAsiModConsulta
                    .ItemsDG.Clear()
                    .ItemsDG.Add(TB.Col.CUENTA, cTituloCuenta, 15, cString)
                    .ItemsDG.Add(TB.Col.DEBE, cTituloDebe, 10, cString).TipoControl = TiposDeControl.ControlSiNo
                    .ItemsDG.Add(TB.Col.HABER, cTituloHaber, 10, cString).TipoControl = TiposDeControl.ControlSiNo
                    .ItemsDG.Add(TB.Col.IMPORTE, cTituloImporte, 15, cTipoMoneda2)
                    .ItemsDG.Add(TB.Col.DESCRIPCION, cTituloComentario, 30, cString)
                    .ItemsDG.Add(TB.Col.CENTROCOSTO, cTituloCentroCosto, 20, cString)

                    .Mostrar(cString, 600, 500)

                End With
            Case Is = cAcAsAgregarAsientoModelo, cAcModifAsientoModelo
                listaDetallesEliminados = New List(Of DataRow)
                Dialog = New Dialogos

                With Dialog
                    ' The number and name are appended to the title only when modifying, because a
                    ' new entry has no number yet.
                    .Titulo = AsiModeloYaGenerado & NNString(IIf(Estado = cAcModifAsientoModelo, c2Puntos & AsiMod.NUMERO_ & cGuion & AsiMod.NOMBRE_, cString))
                    .Tipo = TiposDeDialogos.FiltroYGrilla
                    .TipoGrilla = TiposDeGrillas.Tipo2
                    .DGPuedeAgregar = True
                    .DGPuedeEliminar = True
                    .Estado = EstadosPanel.Editando
                    .DPTipoCabecera = NavigatorMode.HeaderGroupTab
                    .DPColspan = 2
                    .AlturaGrilla = 350

                    .ItemsDG.Clear()
                    .ItemsDG.Add(TB.Col.CUENTA, cTituloCuenta, 15, cDescrip).TipoControl = TiposDeControl.BuscadorHelper
                    .ItemsDG.Add(TB.Col.NOMBRE, cTituloDescripcion, 35, cString).TipoControl = TiposDeControl.TextoLibre
                    .ItemsDG.Add(TB.Col.DEBE, cTituloDebe, TiposDeControl.ControlSiNo)
                    .ItemsDG.Add(TB.Col.HABER, cTituloHaber, TiposDeControl.ControlSiNo)
                    .ItemsDG.Add(TB.Col.IMPORTE, cTituloImporte, TiposDeControl.FixeDecimal)
                    .ItemsDG.Add(TB.Col.COMENTARIO, cTituloComentario, 20, cString).TipoControl = TiposDeControl.TextoLibre
                    ' The hidden column keeps the cost-centre code alongside the visible
                    ' CENTROCOSTO column, which is filled through its lookup.
                    .ItemsDG.Add(TB.Col.CENTRODECOSTOS, cTituloCadigo, 0, cString).Oculto = True
                    .ItemsDG.Add(TB.Col.CENTROCOSTO, cTituloCentroCosto, 15, cDescripCentroCosto).TipoControl = TiposDeControl.BuscadorHelper

                    .Dt = dtDetAsiMod

                    .ItemsDP.Clear()
                    .ItemsDP.Add(TB.Col.NUMERO, cTituloNumero, TiposDeControl.TextoLibre, 0, True).SoloLectura = True
                    .ItemsDP.Add(TB.Col.NOMBRE, cTituloDescripcion, TiposDeControl.TextoLibre, 0, False)
                    If Estado = cAcModifAsientoModelo Then
                        ' When modifying, the header panel is prefilled with the current number
                        ' and name. The existence of the NOMBRE key decides whether both entries
                        ' are overwritten or added, and in add mode no values are preset.
                        If .DPParams.ContainsKey(TB.Col.NOMBRE) Then
                            .DPParams.Item(TB.Col.NUMERO) = AsiMod.NUMERO_
                            .DPParams.Item(TB.Col.NOMBRE) = AsiMod.NOMBRE_
                        Else
                            .DPParams.Add(TB.Col.NUMERO, AsiMod.NUMERO_)
                            .DPParams.Add(TB.Col.NOMBRE, AsiMod.NOMBRE_)
                        End If
                    End If

                    .ItemsBT.Clear()
                    ' Grabar raises DialogBT_HizoClick, which runs GrabarAsientoModelo against the
                    ' table bound above.
                    .ItemsBT.Add(cAcGrabar, cTextoGrabar, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, cString)
                    .ItemsBT.Add(cAcCancelar, cTextoSalirBoton, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, cString)
                    .Mostrar(cString, 900, 500)
                End With
        End Select

    End Sub

#End Region


End Class
