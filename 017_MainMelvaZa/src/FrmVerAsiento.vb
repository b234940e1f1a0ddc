' Shows the lines of one accounting entry, chosen by NumAsi, in a read-only grid, with buttons to
' edit or print it. Load reads the entry header and builds the caption, the grid columns and the
' buttons, then calls Consultar. Consultar starts BW1; RunAsyncProcess fetches the lines into
' dtAsientos on the worker, and EndAsyncProcess binds them once it finishes. Modificar and
' Imprimir both depend on that loaded state: Modificar re-runs Consultar after the editor closes,
' and Imprimir only prints once dtAsientos has rows.
Imports BaseForms
Imports BE_Contabilidad
Imports Comunes
Imports SylaVel

Public Class FrmVerAsiento
    ''' <summary>
    ''' Must be set by the caller before the form is shown, because Load and the query both read it.
    ''' </summary>
    Public NumAsi As Integer
    Public Total As Decimal
    ''' <summary>
    ''' Applied as the grid title only after each query finishes.
    ''' </summary>
    Public TituloGrilla As String

    Private ConHelper As BEContabilidad
    Private Asi As ASIENTOS

    ''' <summary>
    ''' Filled on the worker thread, then read by EndAsyncProcess and Imprimir.
    ''' </summary>
    Public dtAsientos As DataTable
    Dim ConSubTipos As Boolean
    ''' <summary>
    ''' Only assigned when ConSubTipos is True; otherwise it stays 0 and the print header omits it.
    ''' </summary>
    Dim NroPol As Long
    Private Sub FrmVerAsiento_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ConHelper = New BEContabilidad(Ent)
            If Ent.PH.Setear(EsMonotributista) Then
                ConSubTipos = Ent.PH.BOOLE1_
            End If
            Asi = New ASIENTOS(Ent)
            Asi.NUMERO_ = NumAsi
            ' A failed Validar only shows a message; loading goes on with whatever Asi holds.
            If Not Asi.Validar Then
                MsgBox("Error al obtener comportamiento del asiento", MsgBoxStyle.Critical, "Comportamiento")
            End If

            If ConSubTipos Then
                ' The four values are joined with no separator, so the key is plain digits, e.g.
                ' number 45, month 3 and subtype 2 give "453" then the year then "2".
                Dim sPeriodo = Asi.NUMERO_ & "" & Month(Asi.FECHA_) & "" & Year(Asi.FECHA_) & "" & CInt(Asi.SUBTIP_)
                NroPol = Ent.GetNumber(sPeriodo)
                Me.Text = "Asiento N° " & NNString(Asi.FECHA_) & " " & NNString(NroPol) & " - " & Asi.CONCEP_
            Else
                Me.Text = "Asiento N° " & NNString(Asi.FECHA_) & " - " & Asi.CONCEP_
            End If

            With DG
                .PH = Ent.PH
                .Items.Add(FLD_Fecha.Name, FLD_Fecha.Caption, 10)
                .Items.Add(FLD_Cuenta.Name, FLD_Cuenta.Caption, 15)
                .Items.Add(FLD_NomCuenta.Name, FLD_NomCuenta.Caption, 35)
                .Items.Add(FLD_Debe.Name, FLD_Debe.Caption, 15, Grilla.FORMATO_DECIMALESSINCERO)
                .Items.Add(FLD_Haber.Name, FLD_Haber.Caption, 15, Grilla.FORMATO_DECIMALESSINCERO)
                .Items.Add(FLD_CuotaIVA.Name, FLD_CuotaIVA.Caption, 10)
                ' The four hidden columns keep ID, entry code, mark and source in the bound rows
                ' without showing them.
                .Items.Add(FLD_ID.Name, FLD_ID.Name, , , True).Oculto = True
                .Items.Add(FLD_CodASI.Name, FLD_CodASI.Name, , , True).Oculto = True
                .Items.Add(FLD_Marca.Name, FLD_Marca.Name, , , True).Oculto = True
                .Items.Add(FLD_Fuente.Name, FLD_Fuente.Name, , , True).Oculto = True
                .Tipo = TiposDeGrillas.V1
            End With

            With BTOpciones
                .PH = Ent.PH
                .Items.Clear()
                .Items.Add(BTN_Modificar.Id, BTN_Modificar.Nombre, TiposDeControl.Boton)
                .Items.Add(BTN_Imprimir.Id, BTN_Imprimir.Nombre, TiposDeControl.Boton)
                .ReCrearControles()
            End With

            With BTGeneral
                .PH = Ent.PH
                .Items.Clear()
                .Items.Add(BTN_Salir.Id, BTN_Salir.Nombre, TiposDeControl.Boton)
                .ReCrearControles()
            End With
            Consultar()
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub

    Private Sub BT1_HizoClick(d As DataItem) Handles BTOpciones.HizoClick
        Try
            Select Case d.Nombre
                Case BTN_Modificar.Id
                    Modificar()
                Case BTN_Imprimir.Id
                    Imprimir()
            End Select
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub

    Private Sub BtSalir_HizoClick(d As DataItem) Handles BTGeneral.HizoClick
        Select Case d.Nombre
            Case BTN_Salir.Id
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Runs on the worker, so it only stores the result; binding to the grid must wait for
    ''' EndAsyncProcess on the UI thread. Any argument other than Tasks.Consultar does nothing.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs)
        Cursor.Current = Cursors.WaitCursor
        Ent.Worker = Worker
        Ent.WEvent = e
        Dim sbQuery As String = e.Argument.ToString
        Select Case sbQuery
            Case Tasks.Consultar
                dtAsientos = ConHelper.ConsultarDetalleAsiento(NumAsi)
        End Select
    End Sub

    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        Try
            Select Case CurrentAsyncProcess
                Case Tasks.Consultar
                    DG.DSource = dtAsientos
                    DG.SetearGrilla()
                    DG.Titulo = TituloGrilla
            End Select
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
        ' Outside the Try, so the wait cursor is cleared even when binding throws.
        Cursor.Current = Cursors.Default
    End Sub


    Private Sub Consultar()
        ' DG is reset before the worker starts so old rows are not shown while the new query runs.
        DG.Reset()
        BW1.RunWorkerAsync(Tasks.Consultar)
    End Sub

    Private Sub Modificar()
        ' The selected row only gates the action; the editor always receives the whole entry
        ' through NumAsi.
        If DG.FilaSeleccionada IsNot Nothing Then
            If Ent.UH.TienePermiso(TransaccionesPermiso.ModificarAsiento) Then

                ' When the setting is read, editing opens only if BOOLE1_ is False; when it cannot
                ' be read, the editor opens anyway. Either way the grid is queried again afterwards.
                If Ent.PH.Setear(AsientosManuales) Then
                    If Not Ent.PH.BOOLE1_ Then
                        Dim f As New FrmDetAsientos With {
                            .Estado = Estados.Modificar,
                            .NumAsi = NumAsi
                        }
                        f.ShowDialog()
                        Consultar()
                    End If
                Else
                    ' Only this branch passes Auto, set when the entry's TIPO_ equals 1.
                    Dim f As New FrmDetAsientos With {
                        .Estado = Estados.Modificar,
                        .NumAsi = NumAsi,
                        .Auto = Asi.TIPO_ = 1
                    }
                    f.ShowDialog()
                    Consultar()
                End If

            Else
                ' Without the permission the method returns with no message.
                Exit Sub
            End If
        Else
            MsgBox("Primero Debe Seleccionar unAble", MsgBoxStyle.Information, "Seleccionar")

        End If
    End Sub


    Private Sub Imprimir()
        Try
            ' With no loaded rows, nothing is printed and no message is shown.
            If dtAsientos IsNot Nothing AndAlso dtAsientos.Rows.Count > 0 Then
                With FastReportes1
                    .PH = Ent.PH
                    .Items.Clear()
                    .Items.Add(FLD_Fecha.Name, FLD_Fecha.Caption, 6)
                    .Items.Add(FLD_Cuenta.Name, FLD_Cuenta.Caption, 16)
                    .Items.Add(FLD_NomCuenta.Name, FLD_NomCuenta.Caption, 30)
                    .Items.Add(FLD_Debe.Name, FLD_Debe.Caption, 12, Grilla.FORMATO_DECIMALESSINCERO)
                    .Items.Add(FLD_Haber.Name, FLD_Haber.Caption, 12, Grilla.FORMATO_DECIMALESSINCERO)
                    .Items.Add(FLD_ID.Name, FLD_Marca.Caption, 20)

                    ' Prints the rows as the grid currently holds them, not dtAsientos directly.
                    .dv = DG.GetDataTable.DefaultView
                    .Imagen = FuncionesFront.ByteToImage(Ent.Logo)
                    .Titulo = "ASIENTO N° " & CStr(NumAsi)
                    ' Reuses the caption built in Load, so the subtitle carries the date, NroPol
                    ' and concept.
                    .Subtitulo = Me.Text

                    .Fecha = INFORME_FECHAIMP & Date.Now.ToShortDateString
                    ' Counts all rows in dtAsientos, not only the rows the grid view shows.
                    .Total = INFORME_CANTIDAD & NNString(dtAsientos.Rows.Count)
                    .PieDePagina = Ent.Empresa.NOMBRE_ & INFORME_USUARIO & Ent.Usuario.NOMBRE_

                    If ConSubTipos Then
                        ' Subtype 1 gives "B", 2 gives "P" and any other value "C"; e.g. NroPol 7
                        ' with subtype 2 prints "POL7 P".
                        .Logo2 = "POL" & NroPol & " " & IIf(Asi.SUBTIP_ = 1, "B", IIf(Asi.SUBTIP_ = 2, "P", "C")).ToString
                    End If

                    .PreView()
                End With
            End If
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub

End Class
