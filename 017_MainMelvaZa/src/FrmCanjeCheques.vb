' Lets a user settle a set of incoming cheques, passed in through dtChequesCanje, against cash,
' cheques already in the portfolio and bank transfers, then save the exchange. On load the form
' builds its helpers and grids, sums the incoming cheques into Monto, starts a background query
' that fills the cash, cheque and transfer tables, and computes the totals. Each time an amount
' cell is validated, CalcularTotales recomputes the payment totals and their difference from
' Monto. Grabar requires the totals to match or a receipt with a current account, then saves on
' the background worker and closes with OK on success. The worker and the UI handlers share state
' through the form's fields: the three tables, TotDif and Resultado.
Imports BaseForms
Imports Comunes
Imports SylaVel
Imports BE_Tesoreria
Imports BE_Comprobantes
Imports BE_General
Imports BE_Cuentas
Imports BE_Agenda
Imports BE_Contabilidad
Imports FirebirdSql.Data.FirebirdClient
Imports System.ComponentModel
Imports BE_Stock
Public Class FrmCanjeCheques
    Inherits FrmBase
    ''' <summary>
    ''' Cheques being exchanged, set by the caller before the form loads. Its MONTO and MONEDERO
    ''' columns feed Monto. It is bound directly to DGChequesCanje and passed whole to the save.
    ''' </summary>
    Public dtChequesCanje As DataTable
    ''' <summary>
    ''' Destination turn number, used both to query the cash accounts and when saving.
    ''' </summary>
    Public nroTurnoDest As Integer
    ''' <summary>
    ''' InicializarForm sets this to 2 when the caller leaves it at zero.
    ''' </summary>
    Public NroMoneda As Integer
    ''' <summary>
    ''' Starting value of the read-only ESPRESUP checkbox. The save reads the checkbox, not this
    ''' field.
    ''' </summary>
    Public EsPresup As Boolean
    Private Sis As Sistema
    Private Log As LOGS
    Private TesoreriaHelper As BETesoreria
    Private ComproConHelper As BEComproCon

    Private Compro As COMPROBANTES
    Private Bancos As BANCOS
    Private Moneda As MONEDAS
    Private Cheq3 As Cheques3
    Private PlaCue As PLANCUENTAS
    Private CueBan As CUEBANCOS

    Private dtEfectivo As DataTable
    Private dtCheques As DataTable
    Private dtTransfe As DataTable

    ''' <summary>
    ''' True only when the INICONTPRESU parameter is found and its BOOLE1_ flag is set. Together
    ''' with the user's permission, it decides whether ESPRESUP is shown.
    ''' </summary>
    Private ContaPresu As Boolean

    'Totales del Canje
    Private Monto As Decimal
    ''' <summary>
    ''' MonOri and MonPesos both sum the MONEDERO column of dtChequesCanje, so they always hold the
    ''' same value.
    ''' </summary>
    Private MonOri As Decimal
    Private MonPesos As Decimal
    ''' <summary>
    ''' Monto minus Total, rounded to two decimals. It is sent to the save as the exchange
    ''' difference.
    ''' </summary>
    Private TotDif As Decimal
    Private TotEfe As Decimal
    Private TotChe As Decimal
    Private TotTra As Decimal
    Private Total As Decimal
    ''' <summary>
    ''' Written by the GRABAR worker run. EndAsyncProcess reads it to pick the message and decide
    ''' whether to close.
    ''' </summary>
    Private Resultado As Boolean

    ''' <summary>
    ''' Order matters here. The helpers must exist before the grids are configured, because
    ''' ConfigurarControles calls ComproConHelper.HayMonedas. Monto must be computed before any
    ''' totals, because the difference is taken against it. Consultar only starts the worker, so the
    ''' first CalcularTotales sees whatever the grids hold at that moment. Later cell edits
    ''' recompute the totals.
    ''' </summary>
    Private Sub FrmCanjeCheques_Load(sender As Object, e As EventArgs) Handles Me.Load
        InicializarForm()
        ConfigurarControles()
        CalcularMonto()
        Consultar()
        CalcularTotales()
    End Sub

#Region "EFECTIVO"
    ''' <summary>
    ''' Cash totals come from MONEDERO, which DGEfe_CambioCelda keeps in step with MONTO. Validating
    ''' an amount therefore refreshes the panel totals.
    ''' </summary>
    Private Sub DGEfectivo_CeldaDejo(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGEfectivo.CeldaValidada
        Select Case Campo
            Case "MONTO"
                CalcularTotales()
        End Select
    End Sub
    Private Sub DGEfe_CambioCelda(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGEfectivo.CambioCelda
        Dim r As DataRow = DGEfectivo.GetDataRow(row)
        Select Case Campo
            Case "MONTO"
                ' Converts the typed amount with the row's rate. For example, COTIZ 2 and MONTO
                ' 100 give MONEDERO 200, and that is the figure CalcularTotales adds.
                r("MONEDERO") = FuncionesComunes.NNDecimal(r("COTIZ")) * FuncionesComunes.NNDecimal(r("MONTO"))
        End Select

    End Sub
#End Region

#Region "CHEQUES"
    ''' <summary>
    ''' Supplies the lookup for the combo columns: banks by CODIGO for BANCO, and clients by CODIGO
    ''' for CUITLIBR.
    ''' </summary>
    Private Sub DGCheques_NecesitoBuscadorHelper(d As DataItem, ByRef BH As IBuscadorHelper) Handles DGCheques.NecesitoBuscadorHelper
        Select Case d.Nombre
            Case "BANCO"
                BH = Sis.GetBuscadorHelperXTabla("BANCOS", "CODIGO", Nothing, "", 500, "", "")
            Case "CUITLIBR"
                BH = Sis.GetBuscadorHelperXTabla("CLIENTES", "CODIGO", Nothing, "", 500, "", "")
        End Select
    End Sub
    Private Sub DGCheques_CeldaDejo(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGCheques.CeldaValidada
        Select Case Campo
            Case "BANCO"
                ' Choosing a bank fills the hidden operation date with today and the due date with
                ' one month later. AddMonths moves to the last valid day when the target month is
                ' shorter.
                row.Cells("FECHOPER").Value = Today
                row.Cells("FECHVENC").Value = Today.AddMonths(1)
            Case "MONTO"
                CalcularTotales()
        End Select
    End Sub
#End Region

#Region "TRANFERENCIAS"

    ''' <summary>
    ''' Banks for transfers are looked up by DENOMINA, while the cheque grid uses CODIGO.
    ''' </summary>
    Private Sub DGTransferencias_NecesitoBuscadorHelper(d As DataItem, ByRef BH As IBuscadorHelper) Handles DGTransferencias.NecesitoBuscadorHelper
        Select Case d.Nombre
            Case "ID_BANCO"
                BH = Sis.GetBuscadorHelperXTabla("BANCOS", "DENOMINA", Nothing, "", 500, "", "")
        End Select
    End Sub
    ''' <summary>
    ''' A new bank makes SetTranfer fill the row using the server date. A new amount recomputes
    ''' MONEDERO as COTIZ times MONTO, and that is the transfer figure CalcularTotales sums.
    ''' </summary>
    Private Sub DGTranfe_CambioCelda(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGTransferencias.CambioCelda
        Dim r As DataRow = DGTransferencias.GetDataRow(row)
        Select Case Campo
            Case "ID_BANCO"
                ComproConHelper.SetTranfer(r, Ent.FechaServer)
            Case "MONTO"
                r("MONEDERO") = FuncionesComunes.NNDecimal(r("COTIZ")) * FuncionesComunes.NNDecimal(r("MONTO"))
        End Select

    End Sub
    Private Sub DGTransferencias_CeldaDejo(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGTransferencias.CeldaValidada
        Select Case Campo
            Case "MONTO"
                CalcularTotales()
            Case "ID_BANCO"
                Dim rv As DataRowView = row.DataBoundItem
                If rv IsNot Nothing Then
                    Dim r As DataRow = rv.Row
                    ' Once the bank cell is validated, SetTranfer runs again on the bound row,
                    ' this time with no date. Rows with no DataBoundItem, such as the grid's
                    ' new-row placeholder, are skipped.
                    ComproConHelper.SetTranfer(r, Nothing)

                End If
        End Select
    End Sub
#End Region

#Region "ENLAZAR MONTO"

    ''' <summary>
    ''' Supplies the account list for CTACTE. That account is required only when Gen.Recibo is
    ''' ticked.
    ''' </summary>
    Private Sub DPTotales_NecesitoBuscadorHelper(d As DataItem, ByRef bh As Comunes.IBuscadorHelper) Handles DPTotales.NecesitoBuscadorHelper
        Select Case d.Nombre
            Case "CTACTE"
                bh = Sis.GetBuscadorHelperXTabla("CUENTAS", "", Nothing, "", 500, "", "")
        End Select
    End Sub

#End Region

#Region "BOTONERA"

    ''' <summary>
    ''' GRABAR validates and starts the save. BTCANCELAR closes without setting DialogResult to OK,
    ''' so the caller does not see a successful exchange.
    ''' </summary>
    Private Sub BTGeneral_HizoClick(d As BaseForms.DataItem) Handles BTGeneral.HizoClick
        Select Case d.Nombre
            Case "GRABAR"
                GrabarCanje()
            Case "BTCANCELAR"
                Me.Close()
        End Select
    End Sub

#End Region

#Region "ASINCRONO"

    ''' <summary>
    ''' Runs on the BackgroundWorker thread. Results only go into fields here; EndAsyncProcess binds
    ''' them to the grids after the worker finishes.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Cursor.Current = Cursors.WaitCursor

        ' Worker and arguments are placed on the shared Ent object before the helper calls below.
        ' Those helpers were constructed with that same Ent.
        Ent.Worker = Worker
        Ent.WEvent = e

        Worker.ReportProgress(0, CONSULTANDO)

        Select Case e.Argument.ToString
            Case Proceso.CONSULTAR
                ' Fetches the cash accounts for the destination turn at the server date, portfolio
                ' cheques in the Cartera state, and transfers.
                dtEfectivo = TesoreriaHelper.ConsultarCtasCajas(0, nroTurnoDest, Ent.FechaServer)
                dtCheques = TesoreriaHelper.ConsultarChequesTerceros(0, FuncionesComunes.EEstadosCheques.Cartera)
                dtTransfe = TesoreriaHelper.ConsultarTransferencias(0)


            Case GRABAR
                ' Saves everything in one helper call. The CTACTE account is passed only when
                ' Gen.Recibo is ticked; otherwise an empty string is sent, so an account chosen
                ' with the box unticked is ignored. NROCANJE, FECHOPER, ESPRESUP and TotDif are
                ' taken as they stand when the worker runs.
                Resultado = TesoreriaHelper.GrabarCanjeCheques(dtChequesCanje, dtEfectivo, dtCheques, dtTransfe, Ent.Usuario.UNINEG_, Ent.Usuario.NUMERO_, DPCheques.items("NROCANJE").ValString, FuncionesComunes.NNString(FuncionesComunes.IIf(DPTotales.items("GENERAREC").ValBoolean, DPTotales.items("CTACTE").Valor(True), "")), TotDif, DPTotales.items("FECHOPER").ValDateTime, DPCheques.items("ESPRESUP").ValBoolean, nroTurnoDest, Ent.Usuario.NUMERO_)

        End Select

    End Sub


    ''' <summary>
    ''' Runs after the worker finishes. CurrentAsyncProcess tells which of the two processes ran.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        Try

            Select Case CurrentAsyncProcess
                Case Proceso.CONSULTAR
                    With DGEfectivo
                        ' Each grid is given its freshly queried table and then SetearGrilla, in
                        ' the same order used for DGChequesCanje.
                        .DSource = dtEfectivo
                        .SetearGrilla()
                    End With
                    With DGCheques
                        .DSource = dtCheques
                        .SetearGrilla()
                    End With

                    With DGTransferencias
                        .DSource = dtTransfe
                        .SetearGrilla()
                    End With

                Case GRABAR
                    ' On success the caller receives OK and the form closes. On failure the form
                    ' stays open, with the user's entries intact, so they can adjust and save
                    ' again.
                    If Resultado Then
                        MsgBox(RTA_CANJE_OK, MsgBoxStyle.Information, TituloMsg, ModoMsg, "", 0, False)
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                        Me.Close()
                    Else
                        MsgBox(RTA_CANJE_SIN, MsgBoxStyle.Information, TituloMsg, ModoMsg, "", 0, False)
                    End If
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
        End Try
        ' Placed after the Try block, so the default cursor returns even when binding or messaging
        ' throws.
        Cursor.Current = Cursors.Default
    End Sub

#End Region

#Region "FUNCIONES"
    ''' <summary>
    ''' Every helper and table object is constructed with the same Ent, sharing its user, parameters
    ''' and worker.
    ''' </summary>
    Private Sub InicializarForm()
        Sis = New Sistema(Ent)
        Log = New LOGS(Ent)

        TesoreriaHelper = New BETesoreria(Ent)
        ComproConHelper = New BEComproCon(Ent)

        If Ent.PH.Setear(INICONTPRESU) Then
            ContaPresu = Ent.PH.BOOLE1_
        Else
            ContaPresu = False
        End If
        Bancos = New BANCOS(Ent)
        Moneda = New MONEDAS(Ent)
        Compro = New COMPROBANTES(Ent)
        Cheq3 = New CHEQUES3(Ent)
        PlaCue = New PLANCUENTAS(Ent)
        CueBan = New CUEBANCOS(Ent)

        If NroMoneda = 0 Then NroMoneda = 2

    End Sub

    ''' <summary>
    ''' Builds the columns of all six controls, giving each grid or panel Ent.PH before its items.
    ''' Any error goes to ProcesarExcepciones, which leaves the form open even if only partly built.
    ''' </summary>
    Private Sub ConfigurarControles()
        Try
            With DGChequesCanje
                .PH = Ent.PH
                .Items.Add("BANCO", "Banco", 17, "", Nothing).TipoControl = TiposDeControl.Combo
                .Items.Add("NROCHE", "Nro. Cheque", 10, "", Nothing)
                .Items.Add("FECHOPER", "Operado", 10, "", Nothing)
                .Items.Add("FECHVENC", "Venc.", 10, "", Nothing)
                .Items.Add("MONTO", "Monto", 10, "#0.00", Nothing)
                .Items.Add("NROCTA", "Cta.Bancaria", 15, "", Nothing)
                .Items.Add("CUITLIBR", "C.U.I.T.", 10, "", Nothing)
                .Items.Add("REFEREN", "Referen.", 8, "", Nothing)
                .Items.Add("MONEDERO", "Monedero", 10, "#0.00", Nothing)
                .Tipo = TiposDeGrillas.Abm
                ' The incoming cheques are bound immediately because the caller already supplied
                ' the table. The other grids wait for the query.
                .DSource = dtChequesCanje
                .SetearGrilla()
            End With
            With DPCheques
                .columnas = 3
                .PH = Ent.PH
                .Height = 100
                .items.Add("NROCANJE", "Canje Nro.", TiposDeControl.Texto, 0, False, Nothing, Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
                .items.Add("NROITEMS", "Items", TiposDeControl.Texto, 0, False, Nothing, Type.GetType("System.String"), Nothing, Nothing, True, 0, 0, "", True, "", Nothing).Formato = "0"
                .items.Add("MONTO", "Monto", TiposDeControl.Texto, 0, False, Nothing, Type.GetType("System.Decimal"), Nothing, Nothing, True, 0, 0, "", True, "", Nothing).Formato = "###,##0.00"
                .items.Add("ESPRESUP", "Presupuesto", TiposDeControl.Chequear, 0, False, Nothing, Type.GetType("System.Boolean"), Nothing, Nothing, True, 0, 0, "", True, "", Nothing).SoloLectura = True
                .items.Add("MONTOORI", "Cotiz.", TiposDeControl.Texto, 0, False, Nothing, Type.GetType("System.Decimal"), Nothing, Nothing, True, 0, 0, "", True, "", Nothing).Formato = "###,##0.00"
                .items.Add("MONTPES", "Pesos", TiposDeControl.Texto, 0, False, Nothing, Type.GetType("System.Decimal"), Nothing, Nothing, True, 0, 0, "", True, "", Nothing).Formato = "###,##0.00"
                .ReCrearControles()

                .Estado = EstadosPanel.Grabar
                ' ESPRESUP shows the caller's EsPresup and is read-only. It is hidden unless
                ' budget accounting is on and the user holds the INICONTPRESU permission.
                .items.Item("ESPRESUP").Valor = EsPresup
                If Not (ContaPresu And Ent.UH.TienePermiso(INICONTPRESU)) Then
                    .Ocultar(.items.Item("ESPRESUP"), True)
                End If
                ' Default NROCANJE text. Whatever this item holds at save time is sent to
                ' GrabarCanjeCheques.
                .items.Item("NROCANJE").Valor = "Canje de Cheques"

            End With
            With DPTotales
                .columnas = 1
                .PH = Ent.PH
                .Height = 75
                .items.Add("FECHOPER", "Operado", TiposDeControl.Celda, 0, False, Nothing, Type.GetType("System.DateTime"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
                .items.Add("DIFERENC", "Difer.", TiposDeControl.Texto, 0, False, Nothing, Type.GetType("System.Decimal"), Nothing, Nothing, True, 0, 0, "", True, "###,##0.00", Nothing).Presentacion = TiposDePresentacion.Resaltado
                .items.Add("GENERAREC", "Gen.Recibo", TiposDeControl.Chequear, 0, False, Nothing, Type.GetType("System.Boolean"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
                .items.Add("CTACTE", "Cta.Corriente.", TiposDeControl.Combo, 0, False, Nothing, Type.GetType("System.Int32"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
                .items.Add("EFECTIVO", "Efectivo", TiposDeControl.Texto, 0, False, Nothing, Type.GetType("System.Decimal"), Nothing, Nothing, True, 0, 0, "", True, "", Nothing).Formato = "###,##0.00"
                .items.Add("CHEQUES", "Cheques", TiposDeControl.Texto, 0, False, Nothing, Type.GetType("System.Decimal"), Nothing, Nothing, True, 0, 0, "", True, "", Nothing).Formato = "###,##0.00"
                .items.Add("TRANSFER", "Transferencias", TiposDeControl.Texto, 0, False, Nothing, Type.GetType("System.Decimal"), Nothing, Nothing, True, 0, 0, "", True, "", Nothing).Formato = "###,##0.00"
                .items.Add("TOTAL", "Total", TiposDeControl.Texto, 0, False, Nothing, Type.GetType("System.Decimal"), Nothing, Nothing, True, 0, 0, "", True, "###,##0.00", Nothing).Presentacion = TiposDePresentacion.Destacado
                .ReCrearControles()
                .Estado = EstadosPanel.Grabar
            End With

            With DGEfectivo
                'Columnas Ocultas
                .PH = Ent.PH
                ' The layout depends on whether currencies are in use. Without them MONEDERO is
                ' hidden; with them the symbol, sign and MONEDERO are shown read-only. MONEDERO
                ' exists in both layouts because CalcularTotales sums it.
                If Not ComproConHelper.HayMonedas Then
                    .Items.Add("CODMONE", "Moneda", 20, "", Nothing).SoloLectura = True
                    .Items.Add("DENOMINA", "Denominacion", 60, "", Nothing).SoloLectura = True
                    .Items.Add("MONTO", "Monto", 20, "#0.00", Nothing)
                    .Items.Add("TIPO", "TIPO", 0, "", Nothing).Oculto = True
                    .Items.Add("SIGNO", "", 0, "", Nothing).Oculto = True
                    .Items.Add("MONEDERO", "", 0, "", Nothing).Oculto = True
                Else
                    .Items.Add("CODMONE", "Moneda", 15, "", Nothing).SoloLectura = True
                    .Items.Add("DENOMINA", "Denominacion", 35, "", Nothing).SoloLectura = True
                    .Items.Add("MONTO", "Monto", 12, "#0.00", Nothing)
                    .Items.Add("MONTYPE", "Simbolo", 15, "", Nothing).SoloLectura = True
                    .Items.Add("SIGNO", "", 10, "", Nothing).SoloLectura = True
                    .Items.Add("MONEDERO", "Cod.Monede", 13, "#0.00", Nothing).SoloLectura = True
                End If
                .Items.Add("NROITEM", "NROITEM", 0, "", Nothing).Oculto = True

                ' Cash rows come only from the query. The user edits amounts but cannot add or
                ' delete rows.
                .Tipo = TiposDeGrillas.Edicion
                .EnterComoTABEdicion = True
                .PuedeAgregar = False
                .PuedeEliminar = False
            End With

            With DGCheques
                'Columnas Ocultas
                .PH = Ent.PH
                .Items.Add("CODMON", "Moneda", 0, "", Nothing).Oculto = True
                .Items.Add("CODMONE", "Codigo Moneda", 0, "", Nothing).Oculto = True
                .Items.Add("FECHOPER", "Operado", 0, "", Nothing).Oculto = True
                .Items.Add("FECHINGR", "Ingreso", 0, "", Nothing).Oculto = True
                .Items.Add("CODCTAB", "Cta.Bco.", 0, "", Nothing).Oculto = True
                .Items.Add("ESTADO", "Estado", 0, "", Nothing).Oculto = True
                .Items.Add("NOMBRE", "Nombre", 0, "", Nothing).Oculto = True
                .Items.Add("NROITEM", "NROITEM", 0, "", Nothing).Oculto = True
                .Items.Add("BANCO", "Banco", 16, "@", Nothing).TipoControl = TiposDeControl.Combo
                .Items.Add("NROCHE", "Nro.Ch.", 12, "", Nothing)
                .Items.Add("FECHVENC", "Vto.", 13, "", Nothing).TipoControl = TiposDeControl.Celda
                .Items.Add("MONTO", "Monto", 12, "#0.00", Nothing)
                .Items.Add("SIGNO", "", 0, "", Nothing).Oculto = True
                .Items.Add("NROCTA", "Cta.Bancaria", 20, "", Nothing)
                .Items.Add("CUITLIBR", "Cuit", 9, "", Nothing).TipoControl = TiposDeControl.Chequear
                .Items.Add("REFEREN", "Refer.", 9, "", Nothing).TipoControl = TiposDeControl.Chequear
                .Items.Add("MONEDERO", "Moned", 9, "", Nothing).TipoControl = TiposDeControl.Chequear
                .Items.Add("ESPRESUP", "", 0, "", Nothing).Oculto = True

                .Tipo = TiposDeGrillas.Edicion
                .EnterComoTABEdicion = True
            End With

            With DGTransferencias
                'Columnas Ocultas
                .PH = Ent.PH
                ' Uses the same currency switch as the cash grid, but shows COTIZ read-only when
                ' currencies are in use. MONEDERO is present in both layouts for the totals.
                If ComproConHelper.HayMonedas Then
                    .Items.Add("CODMON", "Moneda", 0, "", Nothing).Oculto = True
                    .Items.Add("ID_BANCO", "Banco", 25, "@", Nothing).TipoControl = TiposDeControl.Combo
                    .Items.Add("FECHVENC", "Opera.", 15, "", Nothing).TipoControl = TiposDeControl.Celda
                    .Items.Add("MONTO", "Monto", 15, "#0.00", Nothing)
                    .Items.Add("BCOCTA", "Cta.Bancaria", 10, "", Nothing)
                    .Items.Add("SIGNO", "", 10, "", Nothing).SoloLectura = True
                    .Items.Add("COTIZ", "C.", 10, "", Nothing).SoloLectura = True
                    .Items.Add("MONEDERO", "Moned", 15, "", Nothing).SoloLectura = True
                Else
                    .Items.Add("CODMON", "Moneda", 0, "", Nothing).Oculto = True
                    .Items.Add("ID_BANCO", "Banco", 30, "@", Nothing).TipoControl = TiposDeControl.Combo
                    .Items.Add("FECHVENC", "Opera.", 15, "", Nothing).TipoControl = TiposDeControl.Celda
                    .Items.Add("MONTO", "Monto", 20, "#0.00", Nothing)
                    .Items.Add("BCOCTA", "Cta.Bancaria", 35, "", Nothing)
                    .Items.Add("SIGNO", "", 0, "", Nothing).Oculto = True
                    .Items.Add("NROITEM", "NROITEM", 0, "", Nothing).Oculto = True
                    .Items.Add("MONEDERO", "ESTADO", 0, "", Nothing).Oculto = True
                End If
                .Items.Add("ESTALIQUI", "ESTALIQUI", 0, "#0.00", Nothing).Oculto = True
                .Items.Add("ESTADO", "Estado", 0, "", Nothing).Oculto = True
                .Items.Add("ID_TRANSF", "Estado", 0, "", Nothing).Oculto = True
                .Items.Add("NROCOBR", "Estado", 0, "", Nothing).Oculto = True
                .Tipo = TiposDeGrillas.Edicion
                .EnterComoTABEdicion = True
            End With

            ' The items are cleared first, so rebuilding the bar never duplicates the two buttons.
            With BTGeneral
                .Items.Clear()
                'para cada boton que necesitamos lo pedimos con el método Items.Add
                'a la propiedad .Items le agregamos los botones.
                .Items.Add("GRABAR", "Grabar", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
                .Items.Add("BTCANCELAR", "Cancelar", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
                .ReCrearControles()
            End With

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
        End Try
    End Sub

    ' Lanza el asincrono que consulta.
    Private Sub Consultar()
        ' The grids are cleared before the new query. If the worker is already busy, the request
        ' is dropped and the grids stay empty until that run ends.
        DGEfectivo.Reset()
        DGCheques.Reset()
        DGTransferencias.Reset()

        If Not BW1.IsBusy Then
            BW1.RunWorkerAsync(Proceso.CONSULTAR)
        End If
    End Sub
    ''' <summary>
    ''' Sums the incoming cheques and rounds each sum to two decimals only after the loop. For
    ''' example, rows of 100.005 and 200.004 add to 300.009, giving Monto 300.01. With no table or
    ''' no rows all three sums are 0 and the item count shows 0.
    ''' </summary>
    Private Sub CalcularMonto()
        Try
            Monto = Nothing
            MonOri = Nothing
            MonPesos = Nothing

            If dtChequesCanje IsNot Nothing AndAlso dtChequesCanje.Rows.Count > 0 Then
                For Each r As DataRow In dtChequesCanje.Rows
                    TesoreriaHelper.ObtenerTasa(FuncionesComunes.NNInt32(r("NROCOBR")), 1, Nothing)
                    Monto += FuncionesComunes.NNDecimal(r("MONTO"))
                    MonOri += FuncionesComunes.NNDecimal(r("MONEDERO"))
                    MonPesos += FuncionesComunes.NNDecimal(r("MONEDERO"))
                Next
                Monto = Math.Round(Monto, 2)
                MonOri = Math.Round(MonOri, 2)
                MonPesos = Math.Round(MonPesos, 2)
            End If

            With DPCheques
                .items("NROITEMS").Valor = If(dtChequesCanje IsNot Nothing, dtChequesCanje.Rows.Count, 0)
                .items("MONTO").Valor = Monto
                .items("MONTOORI").Valor = MonOri
                .items("MONTPES").Valor = MonPesos
            End With
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Totals the means of payment. Cash comes from MONEDERO in dtEfectivo, cheques from the MONTO
    ''' cell of each DGCheques row, and transfers from the MONEDERO cell of each DGTransferencias
    ''' row. So cheques are added as typed, without a rate.
    ''' </summary>
    Private Sub CalcularTotales()
        TotDif = Nothing
        TotEfe = Nothing
        TotChe = Nothing
        TotTra = Nothing
        Total = Nothing
        If dtEfectivo IsNot Nothing AndAlso dtEfectivo.Rows.Count > 0 Then
            For Each r As DataRow In dtEfectivo.Rows
                TotEfe += FuncionesComunes.NNDecimal(r("MONEDERO"))
            Next
        End If
        If DGCheques.DG.Rows.Count > 0 Then
            For Each r As DataGridViewRow In DGCheques.DG.Rows
                TotChe += FuncionesComunes.NNDecimal(r.Cells("MONTO").Value)
            Next
        End If
        If DGTransferencias.DG.Rows.Count > 0 Then
            For Each r As DataGridViewRow In DGTransferencias.DG.Rows
                TotTra += FuncionesComunes.NNDecimal(r.Cells("MONEDERO").Value)
            Next
        End If
        ' Example: Monto 1000 against cash 300, cheques 500 and transfers 150 gives Total 950 and
        ' TotDif 50. Paying more than the exchanged amount makes TotDif negative.
        Total = Math.Round(TotEfe + TotChe + TotTra, 2)
        TotDif = Math.Round(Monto - Total, 2)
        With DPTotales
            .items("DIFERENC").Valor = TotDif
            .items("EFECTIVO").Valor = TotEfe
            .items("CHEQUES").Valor = TotChe
            .items("TRANSFER").Valor = TotTra
            .items("TOTAL").Valor = Total
        End With
    End Sub
    ''' <summary>
    ''' Checks run in order before the worker starts. First, unequal totals require Gen.Recibo.
    ''' Then, a ticked Gen.Recibo requires a CTACTE account. In the example above, TotDif 50 can be
    ''' saved only with a receipt account chosen.
    ''' </summary>
    Private Sub GrabarCanje()
        Cursor.Current = Cursors.WaitCursor
        Resultado = False
        Try
            ' Both values are rounded to two decimals, so only differences of at least a cent
            ' block the save.
            If Monto <> Total AndAlso Not DPTotales.items("GENERAREC").ValBoolean Then
                MsgBox(RTA_CANJE_NEXISTE, MsgBoxStyle.Exclamation, TituloMsg, ModoMsg, "", 0, False)
                Return
            End If
            If DPTotales.items("GENERAREC").ValBoolean AndAlso DPTotales.items("CTACTE").ValString = "" Then
                MsgBox(RTA_CTATE_VAC, MsgBoxStyle.Exclamation, TituloMsg, ModoMsg, "", 0, False)
                Return
            End If
            ' A click while the worker is running is ignored without any message.
            If Not BW1.IsBusy Then
                BW1.RunWorkerAsync(GRABAR)
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
        End Try
        ' This restores the cursor only for the validation step; EndAsyncProcess restores it again
        ' after the save.
        Cursor.Current = Cursors.Default

    End Sub

#End Region

End Class
