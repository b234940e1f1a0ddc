' Connects to a stock robot at a host and port that the user can edit, queries or refreshes stock
' counts, and writes robot status messages into txtInfo. On load it creates both robot helpers and
' subscribes to their state-change events only when that robot is present. It then copies the
' stored IP and port and builds the input items and buttons. Button clicks read the entered values
' back and call the helpers. State messages are marshalled to txtInfo through Invoke, and disposal
' unsubscribes from the events and releases the ROWA helper.
Imports BaseForms
Imports JaldaVan
Imports System.IO.Ports

Public Class FrmPrepara1ROWA
    Inherits FrmBase

    Private RowaHelper As BE_Stock.BE_ROWA
    Private NeoHelper As BE_Stock.BE_NEO

    ''' <summary>
    ''' Seeded from RowaHelper on load and returned as the defaults for the "IP" and "Puerto" items;
    ''' until then they are "" and 0.
    ''' </summary>
    Private IP As String = ""
    Private Puerto As Integer = 0
    Private Sub FrmPrepara1ROWA_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RowaHelper = New BE_Stock.BE_ROWA(Ent)
        NeoHelper = New BE_Stock.BE_NEO(Ent2)
        ' Both robots' events go to the same handler, so their messages share one text box in
        ' arrival order.
        If RowaHelper.HayRobotROWA Then
            AddHandler RowaHelper.StateChange, New BE_Stock.BE_ROWA.StateChangeEventHandler(AddressOf SS_StateChange)
        End If
        If NeoHelper.HayRobotNEO Then
            AddHandler NeoHelper.StateChange, New BE_Stock.BE_NEO.StateChangeEventHandler(AddressOf SS_StateChange)
        End If

        txtInfo.Text = ""
        ' These must be assigned before ConfigurarControles, because the default-value handler
        ' reads them when defaults are applied; reversing the order would show "" and 0.
        IP = RowaHelper.IP
        Puerto = RowaHelper.Puerto

        ConfigurarControles()
    End Sub

    ''' <summary>
    ''' Defaults are chosen by item name; items not listed here, such as "Row" or "REC_NO", get no
    ''' value from this handler.
    ''' </summary>
    Private Sub DP_NecesitoValorPorDefecto(d As DataItem) Handles DP.NecesitoValorPorDefecto
        Select Case d.Nombre
            Case "IP"
                d.Valor = IP
            Case "Puerto"
                d.Valor = Puerto
            Case "Suc"
                d.Valor = "01"
        End Select
    End Sub

    Protected Friend Sub BTOpciones_HizoClick(d As DataItem) Handles BTOpciones.HizoClick
        Select Case d.Nombre
            Case "BTConectar"
                ' The user's edits override the helper's stored address, and they must be set
                ' before Conectar so that the connection uses them.
                RowaHelper.IP = DP.items.Item("IP").ValString
                RowaHelper.Puerto = DP.items.Item("Puerto").ValInt32
                RowaHelper.Ubicacion = 2

                RowaHelper.Conectar()

            Case "BTListadoAllstock"
                txtInfo.Text = ""
                Dim ArtMisc As String = DP.items.Item("Row").ValString

                ' An empty "Row" skips the query, leaving txtInfo cleared.
                If ArtMisc = "" Then
                Else
                    Dim contador As Integer = RowaHelper.GetStockForID(ArtMisc)
                    txtInfo.Text += "        " & contador.ToString & vbNewLine
                End If
            Case "BTActualizaAllstock"
                txtInfo.Text = ""
                ' Result blocks this click handler until UpdateAllStock returns on the pool
                ' thread, so the count is written only after the update finishes.
                Dim contador As Integer = Task.Run(Function() RowaHelper.UpdateAllStock()).Result
                txtInfo.Text += "        " & contador.ToString & vbNewLine

            Case "BTPreparaClickAndReserve"
                Dim Numero As NroCompro = DirectCast(DP.items.Item("NumeSucu").Control, NroCompro)
            Case "BTRepreparar"
                Dim RECNos As Integer = DP.items.Item("REC_NO").ValInt32
                Dim Robot_HayNeo As Boolean = NeoHelper.HayRobotNEO

        End Select
    End Sub
    ''' <summary>
    ''' SetText matches this signature, so it can be passed to Control.Invoke with the message as
    ''' its only argument.
    ''' </summary>
    Public Delegate Sub SetStateChangeCallback([text] As String)
    Private Sub SetText(text As String)
        txtInfo.Text += text & vbNewLine
    End Sub
    Private Sub SS_StateChange(msg As String)
        ' Invoke runs SetText on the thread that owns txtInfo, so robot events raised on other
        ' threads can append text; each message becomes one line.
        Dim d As New SetStateChangeCallback(AddressOf SetText)
        txtInfo.Invoke(d, New Object() {msg})
    End Sub
    Protected Friend Sub BTGeneral_HizoClick(d As DataItem) Handles BTGeneral.HizoClick
        Select Case d.Nombre
            Case "BTCerrar"
                MyBase.Dispose()
        End Select
    End Sub
    Private Sub FrmPrepara1ROWA_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        ' Reached by BTCerrar and by the window's X: robot messages stop and the connection closes.
        If RowaHelper IsNot Nothing Then
            ' A freshly created delegate can remove the subscription because Visual Basic matches
            ' handlers by target and method, not by delegate instance.
            RemoveHandler RowaHelper.StateChange, New BE_Stock.BE_ROWA.StateChangeEventHandler(AddressOf SS_StateChange)
            RowaHelper.Dispose()
        End If
        If NeoHelper IsNot Nothing Then RemoveHandler NeoHelper.StateChange, New BE_Stock.BE_NEO.StateChangeEventHandler(AddressOf SS_StateChange)
    End Sub

    ''' <summary>
    ''' The names passed to Add are the keys used later by DP.items.Item and the Select Case
    ''' branches, so renaming one side alone breaks those lookups.
    ''' </summary>
    Private Sub ConfigurarControles()

        With DG
            Dim c1 = .Items.Add("REC_NO", "Nro.", 50, "", Nothing)
            c1.SoloLectura = True
            .Tipo = TiposDeGrillas.DataGridView_Estatica_Cabecera_Fecha_Importe
        End With

        With DP
            .ph = Ent.ph
            .columnas = 4

            .items.Add("IP", "IP:", TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)

            .items.Add("Puerto", "Puerto:", TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)

            .items.Add("Cantidad Salida", "Cantidad Salida", TiposDeControl.DTPMaskeada, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)

            .items.Add("CantSalAut", "Cantidad Salida", TiposDeControl.DTPMaskeada, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)

            .items.Add("Suc", "Sucursal:", TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)

            .items.Add("NumeSucu", "Venta Nro.:", TiposDeControl.NroCompro, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)

            .items.Add("Row", "Row Misc:", TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)

            .items.Add("REC_NO", "Recepción Proveedor:", TiposDeControl.Importes, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            ' Controls are rebuilt after all items are added. Defaults are applied last, once the
            ' controls exist to receive them.
            .ReCrearControles()

            .Estado = EstadosPanel.Abierto_ConsultaConFiltro
            .SetearValoresPorDefecto()
        End With

        With BTGeneral
            .ph = Ent.ph
            ' Clearing first ensures that only the buttons added below remain in the list.
            .Items.Clear()
            .Items.Add("BTCerrar", "Cerrar Formulario", TiposDeControl.Button, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .ReCrearControles()
        End With
        With BTOpciones
            .ph = Ent.ph
            .Items.Clear()
            .Items.Add("BTConectar", "Conectar", TiposDeControl.Button, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)

            .Items.Add("BTListadoAllstock", "QueryID", TiposDeControl.Button, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)

            .Items.Add("BTActualizaAllstock", "Actualizar Stock", TiposDeControl.Button, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)

            .Items.Add("BTPreparaClickAndReserve", "Preparar Mercaderia desde Salida", TiposDeControl.Button, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)

            .Items.Add("BTRepreparar", "Preparar Mercaderia", TiposDeControl.Button, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)

            .ReCrearControles()
        End With
    End Sub

    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e
        Worker.ReportProgress(0, "Iniciando el proceso de Egresar lista de mercadería")
        Select Case e.Argument.ToString
            Case "EgresarLista"

        End Select
    End Sub

    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)
        Try

            Select Case CurrentAsyncProcess
                Case "EgresarLista"

            End Select

        Catch ex As Exception
            ' Any exception from completion handling goes to ProcesarExcepciones instead of
            ' propagating out of this override.
            Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
        End Try
    End Sub

End Class
