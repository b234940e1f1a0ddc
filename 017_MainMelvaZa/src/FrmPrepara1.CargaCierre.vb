' Partial code of the order-preparation form: it fills empty settings with defaults, creates the
' stock, voucher, Anmat, Rowa and Neo helpers, and keeps a lot total in the serials grid footer.
' Messages from the Rowa and Neo helpers are appended to TxtDescripcion on its owning thread.
' Closing stops the refresh timer, then releases the robot environments and the data tables. While
' Estado equals con.TableStatusYES, each timer tick re-runs Consultar once BW1 is idle and
' reselects the header being followed.
Option Compare Binary
Option Explicit On
Option Infer Off
Imports BaseForms.FrmBase
Imports System.ComponentModel
Imports BaseForms
Imports BaseForms.Excepciones
Imports Comunes.FuncionesComunes
Imports SylaVel.Sistema

Partial Public Class FrmPrepara1
    Inherits BaseForms.FrmBase

#Region "Robot"
    ''' <summary>
    ''' Sums the cantidad column of dtSeriales and shows the total and the remainder against CanArt
    ''' in the grid footer. For example, CanArt 10 with lots 4 and 7 gives "TOTAL=11, FALTA=-1" plus
    ''' the warning; an empty or missing table gives TOTAL=0.
    ''' </summary>
    Private Sub CalcularLotes()
        Try
            Dim total As Decimal = 0
            If Not dtSeriales Is Nothing Then
                If dtSeriales.Rows.Count > 0 Then
                    For Each myrow As DataRow In dtSeriales.Rows
                        total += NNDecimal(myrow("cantidad"))
                    Next
                End If
            End If
            DGSeriales.Pie = "TOTAL=" & total.ToString & ", FALTA=" & (CanArt - total).ToString
            If total > CanArt Then
                MsgBox("La suma de los lotes supera el total a preparar" & CanArt.ToString, MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub

#End Region
    Private Sub LoadFormulario()

        ' Each empty or zero setting falls back to its default in con, so the code after this
        ' always works with a filled value.
        If FiltroCom = "" Then
            FiltroCom = con.STOCKCondicionDefault
        End If

        If Depositos = "" Then
            Depositos = con.STOCKdepositoPreparacionDefault
        End If

        If Compro = "" Then
            Compro = con.COMPROPPDefault
        End If

        If Boca = 0 Then
            Boca = con.BocaDefault
        End If

        If Depositos <> "" Then
            Dim SDeposito As String
            SDeposito = Depositos
            ' nDep1, nDep2 and nDep3 are filled in that order from three ExtractValor calls on the
            ' same local string.
            nDep1 = NNInt16(Val(ExtractValor(SDeposito)))
            nDep2 = NNInt16(Val(ExtractValor(SDeposito)))
            nDep3 = NNInt16(Val(ExtractValor(SDeposito)))
        End If

        ComproStockHelper = New BE_Comprobantes.BEComproStock(Ent)
        StockHelper = New BE_Stock.BEStock(Ent)
        ComproHelper = New BE_Comprobantes.BEComprobantes(Ent2)
        auxCom = New BE_Comprobantes.BEComprobantes(Ent3)
        Sis = New SylaVel.Sistema(Ent3)

        AnmatHelper = New JaldaVan.AnmatService(Ent)
        ' Removing the handler before adding it keeps a single subscription if the form is loaded
        ' more than once.
        RemoveHandler DGDetallePedidos.DG.CellBeginEdit, AddressOf DGDetallePedidos_CellBeginEdit
        AddHandler DGDetallePedidos.DG.CellBeginEdit, AddressOf DGDetallePedidos_CellBeginEdit

        ' Called before new Rowa and Neo environments are opened, and again in FormClosed.
        LiberarEntornosRobots()
        RowaConection = SylaVel.Entorno.getInstance(False)
        RowaHelper = New BE_Stock.BE_ROWA(RowaConection) 'esto hay que cerrarlo al hacer close
        NeoConnection = SylaVel.Entorno.getInstance(False)
        NeoHelper = New BE_Stock.BE_NEO(NeoConnection) 'esto hay que cerrarlo al hacer close

        If Modo = 0 Then
            Me.Text = StrNameFormulario & FiltroCom
        Else
            Me.Text = StrNameFormulario1 & FiltroCom
        End If
    End Sub
    Private Sub SetText(ByVal text As String)
        Me.TxtDescripcion.Text += text & vbNewLine
    End Sub
    ''' <summary>
    ''' Invoke runs SetText on the thread that owns TxtDescripcion, so the text box is only touched
    ''' from its own thread whichever thread raises the event.
    ''' </summary>
    Private Sub RowaHelper_StateChange(ByVal msg As String) Handles RowaHelper.StateChange
        Dim d As New SetStateChangeCallback(AddressOf SetText)
        Me.TxtDescripcion.Invoke(d, New Object() {msg})
    End Sub
    Private Sub NeoHelper_StateChange(ByVal msg As String) Handles NeoHelper.StateChange
        Dim d As New SetStateChangeCallback(AddressOf SetText)
        Me.TxtDescripcion.Invoke(d, New Object() {msg})
    End Sub

    ''' <summary>
    ''' Releases the robot environments, clears the tables and sets them to Nothing, then collects
    ''' garbage twice around the pending finalizers.
    ''' </summary>
    Private Sub FrmPrepara1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            If Me.vigiaPasos IsNot Nothing Then
                Me.vigiaPasos.Dispose()
            End If

            LiberarEntornosRobots()
            If Not dtMovNoCon Is Nothing Then
                dtMovNoCon.Clear()
                dtMovNoCon.Dispose()
                dtMovNoCon = Nothing
            End If
            If Not dtSeriales Is Nothing Then
                dtSeriales.Clear()
                dtSeriales.Dispose()
                dtSeriales = Nothing
            End If

            GC.Collect()
            GC.WaitForPendingFinalizers()
            GC.Collect()

        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub

    Private Sub FrmPrepara1_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        ' Stopped on Closing, before FormClosed, so a tick cannot start a refresh while the form
        ' is being torn down.
        refreshTimer.Stop()
    End Sub

    Private Sub FrmPrepara1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Aplicar el ajuste después de que el formulario se muestre
        If Me.AltoGrillaPedidos > 0 Then
            ' Applied in Shown because the split container then has its final size; zero or a
            ' negative value keeps the designer distance.
            Me.SplitGrande.SplitterDistance = Me.AltoGrillaPedidos
        End If
    End Sub

    Private Async Sub refreshTimer_Tick(sender As Object, e As EventArgs) Handles refreshTimer.Tick
        ' A tick does nothing while the worker is busy or Estado differs from TableStatusYES.
        If BW1.IsBusy = False AndAlso Estado = con.TableStatusYES Then
            Await ActualizarInformacionAsync()
        End If
    End Sub

    Private Async Function ActualizarInformacionAsync() As Task
        ' Polls every 100 ms until BW1 is idle, so Consultar never overlaps the worker.
        Do While BW1.IsBusy
            ' Pequeña demora en tareas asincrónicas
            Await Task.Delay(100)
            ' Permitir que la interfaz de usuario procese otros eventos
            SafeDoEvents()
        Loop
        Call Consultar()
        Dim id As Integer?
        ' Prefers anterior when it is set and differs from idCabecera: anterior 5 with idCabecera
        ' 8 selects row 5; anterior 0 selects row 8.
        If anterior <> 0 AndAlso anterior <> idCabecera Then
            id = anterior
        Else
            id = idCabecera
        End If
        If id.HasValue Then
            For Each r As DataGridViewRow In DGPedidos.DG.Rows
                If NNInt32(r.Cells(Cabecera.name(Cabecera.Id)).Value) = id Then
                    DGPedidos.SeleccionarFila(r.Index)
                    Exit For
                End If
            Next
        End If
    End Function

End Class
