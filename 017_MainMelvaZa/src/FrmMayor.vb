' Builds a general-ledger query screen: the user picks an account, date range and optional
' filters, and the form runs ContabilidadHelper.ConsultarMayoresContables on the BW1 background
' worker, then fills DG with the returned rows and DP with debit, credit, balance and accumulated
' totals. Consultar snapshots the FP filters into diccionarioFP before starting the worker,
' RunAsyncProcess runs the query, and EndAsyncProcess computes the totals on completion. The
' totals are kept in fields so that the printed report and its header show the same figures as the
' screen. From a selected row the user can open the journal entry or its source voucher, depending
' on the voucher type and the user's permissions.
Imports System.ComponentModel
Imports BaseForms
Imports SylaVel
Imports FirebirdSql.Data.FirebirdClient
Imports BE_Contabilidad
Imports Krypton.Toolkit
Imports Comunes
Imports BE_Comprobantes

Public Class FrmMayor
    Inherits FrmBaseConsultas
    ''' <summary>
    ''' Built in the Load handler from Ent; FP_NecesitoBuscadorHelper depends on it for every lookup
    ''' field.
    ''' </summary>
    Dim Sis As Sistema
    Dim ContabilidadHelper As BEContabilidad

    Public Pla As PLANCUENTAS
    Dim Sucursal As SUCURSALES
    Dim diccionarioFP As Dictionary(Of String, Object)
    ''' <summary>
    ''' Result of the last query. It is Nothing until the first run finishes, and it is replaced on
    ''' every run.
    ''' </summary>
    Dim dtMayoresContables As DataTable
    Public FECHA_INICIO_EJERCICIO As Date
    Public FECHA_CIERRE_EJERCICIO As Date
    Public ACuenta As String
    Public ADesde As Date
    Public AHasta As Date
    ''' <summary>
    ''' Passed unchanged to the ledger query in RunAsyncProcess; it is not set anywhere in this
    ''' form.
    ''' </summary>
    Public ACenCos As Integer
    Public Exclu_Sucu As String
    ''' <summary>
    ''' Set from the account number in FP_BuscadorPresionaEnter and passed to the ledger query.
    ''' </summary>
    Dim Agrupa As Boolean
    Dim ContaPresu As Boolean
    Dim ConSubTipos As Boolean
    ''' <summary>
    ''' These five totals are reset and recomputed after each query. They are reused by
    ''' ConfigurarImpresion and ArmarCabeceraImpresion, so the report matches the figures shown on
    ''' screen.
    ''' </summary>
    Private salIni As Double
    Private totDeb As Double
    Private totHab As Double
    Private saldo As Double
    Private acumulado As Double


    ''' <summary>
    ''' The parameter flags are read before ConfigurarControles, because ContaPresu decides whether
    ''' the budget check boxes are added to FP.
    ''' </summary>
    Private Sub FrmMayor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Sis = New Sistema(Ent)
        ContabilidadHelper = New BEContabilidad(Ent)
        Agrupa = False
        'Contabilidad presupuestaria
        If Ent.PH.Setear("CONTA_PRESUPUESTARIA") Then ContaPresu = Ent.PH.BOOLE1_
        'Mostrar subtipos
        If Ent.PH.Setear("CON_SUBTIPO") Then ConSubTipos = Ent.PH.BOOLE1_
        Me.ConfigurarControles()
    End Sub

    ''' <summary>
    ''' Supplies the search helper for each lookup field. CUENTA_, CONASIEN_ and CONCUENTA_ all
    ''' search PLANCUENTAS by DESCRI_, and the asiento lookup searches MOVCONTABLES.
    ''' </summary>
    Protected Friend Overrides Sub FP_NecesitoBuscadorHelper(ByVal d As DataItem, ByRef bh As Comunes.IBuscadorHelper)
        Try
            Select Case d.Nombre
                Case "CUENTA_"
                    bh = Sis.GetBuscadorHelperXTabla("PLANCUENTAS", "DESCRI_", Nothing, "", 500, "", "")
                Case "CENTRO_COSTO_"
                    bh = Sis.GetBuscadorHelperXTabla("CENTROSCOSTO", "DESCRIPCION_", Nothing, "", 500, "", "")
                Case "NRO_ASIENTO_"
                    bh = Sis.GetBuscadorHelperXTabla("MOVCONTABLES", "", Nothing, "", 500, "", "")
                Case "CONASIEN_"
                    bh = Sis.GetBuscadorHelperXTabla("PLANCUENTAS", "DESCRI_", Nothing, "", 500, "", "")
                Case "CONCUENTA_"
                    bh = Sis.GetBuscadorHelperXTabla("PLANCUENTAS", "DESCRI_", Nothing, "", 500, "", "")

            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Binds the SUCURSAL_ combo to every row returned by SUCURSALES. It shows NOMBRE_ and stores
    ''' CODIGO_ as the value. Any exception is swallowed, which leaves the combo empty.
    ''' </summary>
    Protected Friend Overrides Sub FP_NecesitoComboBox(ByVal d As BaseForms.DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox)
        Try
            Select Case d.Nombre
                Case "SUCURSAL_"
                    Dim dtsuc As New DataTable
                    Sucursal = New SUCURSALES(Ent)
                    Sucursal.Consultar(dtsuc)
                    cbo.DataSource = dtsuc
                    cbo.DisplayMember = "NOMBRE_"
                    cbo.ValueMember = "CODIGO_"
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Checking CONSUBTIPOS_ hides the actions that work on a single entry (asiento, voucher,
    ''' detail, copy) and the ACUM_ total, because grouped rows carry no entry number or running
    ''' accumulation. Unchecking restores them. Each container is rebuilt after its items change.
    ''' </summary>
    Protected Friend Overrides Sub FP_HizoCheck(ByVal d As DataItem)
        Try
            Select Case d.Nombre
                Case "CONSUBTIPOS_"
                    If NNBoolean(d.Valor) Then
                        With Me.BTOpciones
                            .Items("ASIENTO_").Oculto = True
                            .Items("COMPROBA_").Oculto = True
                            .Items("DETALLES_").Oculto = True
                            .Items("COPIAR_").Oculto = True
                            .ReCrearControles()
                        End With

                        With Me.DP
                            .Ocultar(.items("ACUM_"), True)
                            .ReCrearControles()
                        End With

                    Else
                        Me.FP.Items("SALDOINI_").Oculto = False
                        With Me.BTOpciones
                            .Items("ASIENTO_").Oculto = False
                            .Items("COMPROBA_").Oculto = False
                            .Items("DETALLES_").Oculto = False
                            .Items("COPIAR_").Oculto = False
                            .ReCrearControles()
                        End With
                        With Me.DP
                            .Ocultar(.items("ACUM_"), False)
                            .ReCrearControles()
                        End With
                    End If
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Entering an account first disables DETALLES_ and COPIAR_. It re-enables them only if the
    ''' account validates and CUECAJ_ is true. If validation fails, Agrupa keeps its previous value.
    ''' </summary>
    Protected Friend Overrides Sub FP_BuscadorPresionaEnter(ByVal d As BaseForms.DataItem)
        Select Case d.Nombre
            Case "CUENTA_"
                Me.BTOpciones.Items("DETALLES_").Control.Enabled = False
                Me.BTOpciones.Items("COPIAR_").Control.Enabled = False

                Pla = New PLANCUENTAS(Ent)
                Pla.CUENTA_ = d.ValString
                If Pla.Validar Then
                    If Pla.CUECAJ_ Then
                        Me.BTOpciones.Items("DETALLES_").Control.Enabled = True
                        Me.BTOpciones.Items("COPIAR_").Control.Enabled = True
                    End If
                    ' An account whose last four characters are all zero counts as a grouping
                    ' account. For example, "1101010000" gives Right "0000" → 0, so Agrupa is
                    ' True, while "11010101" gives "0101" → 101, so Agrupa is False.
                    If Comunes.FuncionesComunes.Val(Strings.Right(Pla.CUENTA_, 4)) = 0 Then
                        Agrupa = True
                    Else
                        Agrupa = False
                    End If
                End If

                ' The query reruns automatically only when a previous query already returned rows.
                ' Before the first successful run, entering an account only updates the button
                ' state and Agrupa.
                If dtMayoresContables Is Nothing Then Exit Sub
                If dtMayoresContables.Rows.Count = 0 Then Exit Sub
                Me.Consultar()
        End Select
    End Sub

    ''' <summary>
    ''' The grid is cleared before the new query starts, so stale rows never remain alongside a
    ''' failed or blocked request.
    ''' </summary>
    Protected Friend Overloads Overrides Sub FP_Consultar(ByVal cp As Dictionary(Of String, Object))
        DG.Limpiar()
        Me.Consultar()
    End Sub

    ''' <summary>
    ''' Keeps CONASIEN_ and CONCUENTA_ marked and enabled together, matching Consultar's rule that
    ''' the two are filled both or neither. The partner is marked only when its state differs, so if
    ''' MarcarItem fires this handler again for the partner, the states already agree and the chain
    ''' stops.
    ''' </summary>
    Protected Friend Overrides Sub FP_HabilitoCampo(d As BaseForms.DataItem)
        MyBase.FP_HabilitoCampo(d)
        Select Case d.Nombre
            Case "CONASIEN_"

                ' Habilitación, al habilitar
                ' los 2 se habilitan
                Dim item As BaseForms.DataItem = Me.FP.Items("CONCUENTA_")

                d.Control.Enabled = d.Marcado
                item.Control.Enabled = d.Marcado

                If d.Marcado AndAlso Not item.Marcado Then
                    FP.MarcarItem(item, True)
                ElseIf Not d.Marcado AndAlso item.Marcado Then
                    FP.MarcarItem(item, False)
                End If

            Case "CONCUENTA_"
                ' Mismo proceso que el anterior

                Dim item As BaseForms.DataItem = Me.FP.Items("CONASIEN_")

                d.Control.Enabled = d.Marcado
                item.Control.Enabled = d.Marcado

                If d.Marcado AndAlso Not item.Marcado Then
                    FP.MarcarItem(item, True)
                ElseIf Not d.Marcado AndAlso item.Marcado Then
                    FP.MarcarItem(item, False)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' CUENTA_PERIO_ defaults to checked. That item exists only when budget accounting is on and
    ''' the user holds the permission.
    ''' </summary>
    Protected Friend Overrides Sub FP_NecesitoValorPorDefecto(d As BaseForms.DataItem)
        MyBase.FP_NecesitoValorPorDefecto(d)
        Select Case d.Nombre
            Case "CUENTA_PERIO_"
                d.Valor = True
        End Select
    End Sub

    ''' <summary>
    ''' Dispatches the option buttons. Several of them need the grid's current selection or a
    ''' finished query.
    ''' </summary>
    Protected Friend Overrides Sub BTOpciones_HizoClick(ByVal d As DataItem)
        Select Case d.Nombre
            Case "DETALLES_"
                ' Uses Pla, which is set only when an account is entered in
                ' FP_BuscadorPresionaEnter.
                If NNString(Me.FP.Items("CUENTA_").Valor) = "" Then
                    Exit Sub
                End If
                Dim det As New FrmDetAsi
                det.Titulo = Me.Pla.CUENTA_ & " - " & Me.Pla.DESCRI_
                det.ACuenta = Me.Pla.CUENTA_
                det.NumCaj = 0
                det.NumMov = 0
                det.ShowDialog()
                If Not dtMayoresContables Is Nothing Then
                    Dim numAsiento As Integer = det.NumAsi
                End If
            Case "COPIAR_"
                Excepciones.EnPorting()
            Case "COMPROBA_"
                ' A voucher belongs to exactly one entry, so one selected row is required. Zero
                ' rows and several rows each get their own message.
                If DG.FilasSeleccionadas.Count = 1 Then
                    Cursor.Current = Cursors.WaitCursor
                    Me.Detalles()
                ElseIf DG.FilasSeleccionadas.Count > 1 Then
                    FrmBase.MsgBox("Debe seleccionar un solo asiento para ver el comprobante.", MsgBoxStyle.Information, "Conta@ctF", "Aceptar", "", 0, False)
                Else
                    FrmBase.MsgBox("Debe seleccionar un asiento para ver el comprobante.", MsgBoxStyle.Information, "Conta@ctF", "Aceptar", "", 0, False)
                End If
                Cursor.Current = Cursors.Default
            Case "ASIENTO_"
                If DG.FilasSeleccionadas.Count > 0 Then
                    Me.Asiento()
                Else
                    FrmBase.MsgBox("Debe seleccionar uno o mas asientos para visualizar.", MsgBoxStyle.Information, "Conta@ctF", "Aceptar", "", 0, False)
                End If
            Case "EXCEL_"
                ' RunAsyncProcess has no branch for "Cargar Excel", so nothing runs in the
                ' background. EndAsyncProcess receives that name and builds the report through
                ' ConfigurarImpresion. The early Exit Sub skips the no-data message.
                If Me.dtMayoresContables IsNot Nothing AndAlso Me.dtMayoresContables.Rows.Count > 0 Then
                    Cursor.Current = Cursors.WaitCursor
                    Me.BW1.RunWorkerAsync("Cargar Excel")
                    Exit Sub
                End If
                FrmBase.MsgBox("No hay Informacion que exportar!", MsgBoxStyle.Information, "Conta@ctF", "Aceptar", "", 0, False)
                Cursor.Current = Cursors.Default

            Case "IMPRIMIR_"
                Excepciones.EnPorting()
        End Select
    End Sub

    Protected Friend Overrides Sub BTGeneral_HizoClick(ByVal d As DataItem)
        Select Case d.Nombre
            Case "SALIR_"
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' A double click on a row behaves like the Comprobante button, including its one-row check.
    ''' </summary>
    Protected Friend Overrides Sub DG_DobleClick(sender As Object, e As EventArgs)
        MyBase.DG_DoubleClick(sender, e)
        Me.BTOpciones_HizoClick(Me.BTOpciones.Items("COMPROBA_"))
    End Sub

    ''' <summary>
    ''' Worker and event are stored on Ent before the query runs. The query reads diccionarioFP,
    ''' captured by Consultar on the UI thread, rather than reading FP from the worker thread.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Me.Ent.Worker = Worker
        Me.Ent.WEvent = e
        Worker.ReportProgress(0, "PROCESANDO")
        Select Case e.Argument.ToString
            Case "CONSULTAR_"
                dtMayoresContables = ContabilidadHelper.ConsultarMayoresContables(diccionarioFP, Agrupa, Exclu_Sucu)
        End Select
    End Sub

    ''' <summary>
    ''' Runs after the worker finishes. It resets all totals first, so a query with no rows shows
    ''' zeros instead of the previous account's figures.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        Cursor.Current = Cursors.WaitCursor

        ' The rest of this routine assumes dtMayoresContables is not Nothing. The final Items
        ' count line relies on this too.
        Select Case CurrentAsyncProcess
            Case "CONSULTAR_"

                saldo = 0
                acumulado = 0
                salIni = 0
                totDeb = 0
                totHab = 0

                If dtMayoresContables.Rows.Count > 0 Then
                    ' Preparar resumen
                    If Not FP.Items("CONSUBTIPOS_").ValBoolean Then

                        ' Última línea tiene el saldo
                        Dim drUltimo As DataRow = dtMayoresContables.Rows(dtMayoresContables.Rows.Count - 1)
                        ' The last row's SALDO_ and ACUMULADO_ are taken as the closing balance
                        ' and accumulation, which assumes the rows are ordered chronologically.
                        saldo = NNDecimal(drUltimo("SALDO_"))
                        acumulado = NNDecimal(drUltimo("ACUMULADO_"))

                        ' Primera línea da el saldo inicial
                        Dim drPrimero As DataRow = dtMayoresContables.Rows(0)
                        ' The opening balance is recovered by undoing the first movement from its
                        ' accumulated value. For example, ACUMULADO_ 1000, DEBE_ 200 and HABER_ 50
                        ' give 1000 − 200 + 50 = 850.
                        salIni = NNDecimal(drPrimero("ACUMULADO_")) - NNDecimal(drPrimero("DEBE_")) + NNDecimal(drPrimero("HABER_"))

                        For Each dtRow As DataRow In dtMayoresContables.Rows
                            totDeb += NNDecimal(dtRow("DEBE_"))
                            totHab += NNDecimal(dtRow("HABER_"))
                        Next
                        FP.Items("SALDOINI_").Valor = Math.Round(salIni, 2)
                        With Me.DP
                            .items("SALDO_").Valor = Math.Round(Me.saldo, 2)
                            .items("ACUM_").Valor = Math.Round(Me.acumulado, 2)
                            .items("DEBE_").Valor = Math.Round(Me.totDeb, 2)
                            .items("HABER_").Valor = Math.Round(Me.totHab, 2)
                        End With
                    Else
                        ' Grouped rows carry no running balance, so the displayed balance is debit
                        ' minus credit. For example, 500 − 300 = 200. ACUM_ is left untouched here
                        ' because it is hidden in this mode.
                        For Each dtRow As DataRow In dtMayoresContables.Rows
                            totDeb += NNDecimal(dtRow("DEBE_"))
                            totHab += NNDecimal(dtRow("HABER_"))
                        Next
                        With Me.DP
                            .items("SALDO_").Valor = Math.Round(totDeb - totHab, 2)
                            .items("DEBE_").Valor = Math.Round(totDeb, 2)
                            .items("HABER_").Valor = Math.Round(totHab, 2)
                        End With
                    End If

                    ' The columns are configured before the data source is assigned, because the
                    ' layout depends on CONSUBTIPOS_ and SALDO_ANUAL_ as they stand now.
                    Me.ConfigurarGrilla()
                    DG.DSource = Me.dtMayoresContables
                    Me.DG.SetearGrilla()
                Else
                    With Me.DP
                        .items("SALDO_").Valor = 0
                        .items("ACUM_").Valor = 0
                        .items("DEBE_").Valor = 0
                        .items("HABER_").Valor = 0
                    End With
                    FrmBase.MsgBox("No existen datos que coincidan con los criterios de selección", MsgBoxStyle.Information, "Conta@ctF", "Aceptar", "", 0, False)
                End If
                DG.Pie = "Items : " & dtMayoresContables.Rows.Count

            Case "Cargar Excel"
                ConfigurarImpresion()
        End Select
        Cursor.Current = Cursors.Default
    End Sub
#Region "funciones principales"
    ''' <summary>
    ''' Builds every button, filter and total item. After each container is filled, ReCrearControles
    ''' is called, and only then are the defaults and enabled states set on the created controls.
    ''' </summary>
    Private Sub ConfigurarControles()
        With Me.BTOpciones
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add("DETALLES_", "Copiar Detalle", TiposDeControl.TextBoxLabel, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Grupo = "Detalles"
            .Items.Add("COPIAR_", "Exportar Mayor", TiposDeControl.TextBoxLabel, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Grupo = "Copias"
            .Items.Add("COMPROBA_", "Comprobante", TiposDeControl.TextBoxLabel, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Grupo = "Comprobantes"
            .Items.Add("ASIENTO_", "Asiento", TiposDeControl.TextBoxLabel, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Grupo = "Asientos"
            .Items.Add("IMPRIMIR_", "Imprimir", TiposDeControl.TextBoxLabel, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Grupo = "Exportaciones"
            .Items.Add("EXCEL_", "Cargar Excel", TiposDeControl.TextBoxLabel, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)

            .ReCrearControles()

            ' These stay disabled until an entered account validates with CUECAJ_ set.
            .Items("DETALLES_").Control.Enabled = False
            .Items("COPIAR_").Control.Enabled = False
        End With

        With Me.BTGeneral
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add("SALIR_", "Salir", TiposDeControl.TextBoxLabel, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .ReCrearControles()
        End With

        'FILTROS
        With Me.FP
            .Columnas = 4
            .PH = Ent.PH
            .Height = 150

            .Items.Add("CUENTA_", "Cuenta", TiposDeControl.Buscador, 0, False, Nothing, System.Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add("SUCURSAL_", "Sucursal", TiposDeControl.ComboBox, 0, True, Nothing, System.Type.GetType("System.Int32"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add("DESDE_", "Desde", TiposDeControl.DateTime, 0, False, Nothing, System.Type.GetType("System.DateTime"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add("AGRUPAR_", "Agrupar", TiposDeControl.CheckBox, 0, False, Nothing, System.Type.GetType("System.Boolean"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add("NRO_ASIENTO_", "Desde nro. Asiento", TiposDeControl.Buscador, 0, True, Nothing, System.Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add("CENTRO_COSTO_", "Destino", TiposDeControl.Buscador, 0, True, Nothing, System.Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add("HASTA_", "Hasta", TiposDeControl.DateTime, 0, False, Nothing, System.Type.GetType("System.DateTime"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add("CONSUBTIPOS_", "Agrupar por SubTipos", TiposDeControl.CheckBox, 0, False, Nothing, System.Type.GetType("System.Boolean"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add("CONASIEN_", "Con Asiento", TiposDeControl.Buscador, 0, True, Nothing, System.Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add("CONCUENTA_", "Con Cuenta", TiposDeControl.Buscador, 0, True, Nothing, System.Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add("SALDOINI_", "Saldo Inicial", TiposDeControl.CajaTextoNumero, 0, True, Nothing, System.Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add("SALDO_ANUAL_", "Saldo Anual", TiposDeControl.CheckBox, 0, False, Nothing, System.Type.GetType("System.Boolean"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            ' When budget accounting is off or the permission is missing, a blank read-only item
            ' takes the slot. The FP item count is then the same either way.
            If ContaPresu AndAlso Ent.UH.TienePermiso("CONTA_PRESUPUESTARIA") Then
                .Items.Add("CUENTA_PERIO_", "Presupuestar", TiposDeControl.CheckBox, 0, False, Nothing, System.Type.GetType("System.Boolean"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            Else
                .Items.Add("", "", TiposDeControl.CajaTextoSoloLectura, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            End If
            If ContaPresu AndAlso Ent.UH.TienePermiso("CONTA_PRESUPUESTARIA") Then
                .Items.Add("CONSIDEX_", "Considerar Ejercicio", TiposDeControl.CheckBox, 0, False, Nothing, System.Type.GetType("System.Boolean"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            Else
                .Items.Add("", "", TiposDeControl.CajaTextoSoloLectura, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            End If

            .Items("SALDOINI_").SoloLectura = True
            .ReCrearControles()
            ' DESDE_ defaults to 1 January of the current year.
            .Items("DESDE_").Valor = New Date(FuncionesComunes.Now.Year, 1, 1)
            ' Disabled until FP_HabilitoCampo enables the pair together.
            .Items("CONASIEN_").Control.Enabled = False
            .Items("CONCUENTA_").Control.Enabled = False
        End With

        'Vista Previa
        With Me.DP
            .PH = Ent.PH
            .columnas = 5
            .Height = 75

            .items.Add("DEBE_", "Debe:", TiposDeControl.CajaTextoNumero, 0, True, Nothing, System.Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "Moneda", Nothing).SoloLectura = True
            .items.Add("HABER_", "Haber:", TiposDeControl.CajaTextoNumero, 0, True, Nothing, System.Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "Moneda", Nothing).SoloLectura = True
            .items.Add("SALDO_", "Saldo:", TiposDeControl.CajaTextoNumero, 0, True, Nothing, System.Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "Moneda", Nothing).SoloLectura = True
            .items.Add("ACUM_", "Acumulado:", TiposDeControl.CajaTextoNumero, 0, True, Nothing, System.Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "Moneda", Nothing).SoloLectura = True
            .ReCrearControles()

        End With
    End Sub

    ''' <summary>
    ''' Starts a query only if BW1 is idle, and silently ignores the request otherwise. The filter
    ''' snapshot is taken before that check.
    ''' </summary>
    Private Sub Consultar()
        Cursor.Current = Cursors.WaitCursor
        DG.Reset()

        Me.diccionarioFP = Me.FP.Filtros
        If BW1.IsBusy = False Then
            ' VB And binds tighter than Or, so the query runs when CONASIEN_ and CONCUENTA_ are
            ' both filled or both empty. For example, with asiento "12" and cuenta "" the message
            ' is shown instead.
            If FuncionesComunes.NNString(FP.Items("CONASIEN_").Valor) <> "" And FuncionesComunes.NNString(FP.Items("CONCUENTA_").Valor) <> "" Or FuncionesComunes.NNString(FP.Items("CONASIEN_").Valor) = "" And FuncionesComunes.NNString(FP.Items("CONCUENTA_").Valor) = "" Then
                BW1.RunWorkerAsync("CONSULTAR_")


            Else

                FrmBase.MsgBox("Debe elegir almenos un filtro", MsgBoxStyle.Information, "Conta@ctF", "Aceptar", "", 0, False)
                Cursor.Current = Cursors.Default
            End If

        End If

    End Sub

    ''' <summary>
    ''' Two layouts are used: one column per entry, or a subtype-grouped layout without entry, date
    ''' or voucher columns. In both, SALDO_ANUAL_ chooses ACUMULADO_ over SALDO_ as the balance
    ''' column.
    ''' </summary>
    Private Sub ConfigurarGrilla()
        With Me.DG
            If Not NNBoolean(FP.Items("CONSUBTIPOS_").Valor) Then

                .PH = Ent.PH
                .Items.Clear()
                .Items.Add("ASIENT_", "Asiento", 6, "", Nothing)
                .Items.Add("FECASI_", "Fecha", 8, "", Nothing)
                .Items.Add("NOMSUB_", "SubTipo", 30, "", Nothing)
                .Items.Add("DEBE_", "Debe", 8, "N2", Nothing)
                .Items.Add("HABER_", "Haber", 8, "N2", Nothing)
                If NNBoolean(FP.Items("SALDO_ANUAL_").Valor) Then
                    .Items.Add("ACUMULADO_", "Saldo", 10, "N2", Nothing)
                Else
                    .Items.Add("SALDO_", "Saldo", 10, "N2", Nothing)
                End If
                .Items.Add("DETALLE_", "Comprobante", 30, "", Nothing)
                .Tipo = TiposDeGrillas.Consulta
            Else
                ' Para agrupar por subtipos
                .PH = Ent.PH
                .Items.Clear()
                .Items.Add("CODSUBT_", "Código SubTipo", 20, "", Nothing)
                .Items.Add("DEBE_", "Debe", 10, "N2", Nothing)
                .Items.Add("HABER_", "Haber", 10, "N2", Nothing)
                If NNBoolean(FP.Items("SALDO_ANUAL_").Valor) Then
                    .Items.Add("ACUMULADO_", "Saldo", 10, "N2", Nothing)
                Else
                    .Items.Add("SALDO_", "Saldo", 10, "N2", Nothing)
                End If
                .Tipo = TiposDeGrillas.Consulta
            End If
        End With
    End Sub

    ''' <summary>
    ''' Prints DG's current rows, not dtMayoresContables directly, with the saved totals as report
    ''' parameters.
    ''' </summary>
    Private Sub ConfigurarImpresion()
        With Me.FastReportes1
            .PH = Ent.PH
            .xml = ""
            .PermiteGuardarDiseno = True
            .TipoDiseno = FuncionesComunes.EReportesSistema.Mayores
            .Entorno = Ent
            .Items.Clear()
            .Items.Add("FECASI_", "Fecha", 10, "dd/MM/yyyy", Nothing)
            .Items.Add("NOMSUB_", "SubTipo", 40, "", Nothing)
            .Items.Add("ASIENT_", "Nro. Asiento", 8, "", Nothing)
            .Items.Add("DEBE_", "Debe", 14, "N2", Nothing)
            .Items.Add("HABER_", "Haber", 14, "N2", Nothing)

            ' The same balance column as the grid. A starting balance is passed only for
            ' ACUMULADO_, because that column already carries the accumulation from before the
            ' period.
            Dim columnaSaldo As String = If(NNBoolean(Me.FP.Items("SALDO_ANUAL_").Valor), "ACUMULADO_", "SALDO_")
            .Items.Add(columnaSaldo, "Saldo", 14, "N2", Nothing)
            .ColumnaSaldo = columnaSaldo

            .SaldoInicial = If(columnaSaldo = "ACUMULADO_", New Decimal(Math.Round(Me.salIni, 2)), 0D)
            .SaldoAlHaber = False
            .PieDePagina = ""
            .SinPie = True
            .dv = Me.DG.GetDataTable.DefaultView
            .Titulo = String.Empty
            If NNString(Me.FP.Items("CUENTA_").Valor) <> "" Then
                .Titulo &= "Cuenta Nro.: " & NNString(Me.FP.Items("CUENTA_").ValString) & " - " & NNString(Me.FP.Items("CUENTA_").Valor)
            End If
            If NNString(Me.FP.Items("SUCURSAL_").Valor) <> "" Then
                .Titulo &= " - " & NNString(Me.FP.Items("SUCURSAL_").Valor)
            End If

            .Imagen = FuncionesFront.ByteToImage(Ent.Logo)
            .Subtitulo = ArmarCabeceraImpresion()


            .Fecha = "Fecha: " & DateTime.Now.ToShortDateString
            .Total = "Cantidad de items: " & NNString(dtMayoresContables.DefaultView.Count)
            .Apaisada = False
            .SinTotales = False
            .PuedeCrecer = True


            ' Todos los parámetros para el formulario en el reporte
            .LimpiarParametros()
            .AgregarParametrosDeFiltros(Me.FP)
            .AgregarParametro("S_Inicial", New Decimal(Math.Round(Me.salIni, 2)), "Saldo Inicial:")
            .AgregarParametro("T_Debe", New Decimal(Math.Round(Me.totDeb, 2)), "Total Debe :")
            .AgregarParametro("T_Haber", New Decimal(Math.Round(Me.totHab, 2)), "Total Haber :")

            ' Mirrors the on-screen SALDO_ value: debit minus credit when grouped by subtype, and
            ' the last row's balance otherwise.
            .AgregarParametro("S_Total", New Decimal(Math.Round(If(Me.FP.Items("CONSUBTIPOS_").ValBoolean, (Me.totDeb - Me.totHab), Me.saldo), 2)), "Saldo : ")
            .AgregarParametro("Acumulado", New Decimal(Math.Round(Me.acumulado, 2)), "Acumulado :")
            .AgregarParametro("INFEMP_", Ent.Empresa.NOMBRE_, "Empresa")
            .AgregarParametro("INFUSR_", Ent.Usuario.NOMBRE_, "Usuario")

            .PreView()
        End With
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Builds the single-line report subtitle. It contains the opening and accumulated balances
    ''' (when the result has ACUMULADO_), the period, and every applied filter not already shown
    ''' elsewhere, all joined with ", ".
    ''' </summary>
    Private Function ArmarCabeceraImpresion() As String
        Dim lineas As New List(Of String)

        ' Agregar saldos al principio
        If dtMayoresContables IsNot Nothing AndAlso dtMayoresContables.Columns.Contains("ACUMULADO_") Then


            lineas.Add("Saldo Inicial: " & Format(Math.Round(salIni, 2), "#,##0.00"))


            lineas.Add("Acum. Hasta Ej. Ant.: " & Format(Math.Round(acumulado, 2), "#,##0.00"))


        End If


        lineas.Add("Período: " & FP.Items("DESDE_").ValDateTime.ToString("dd/MM/yyyy") & " al " & FP.Items("HASTA_").ValDateTime.ToString("dd/MM/yyyy"))


        ' The exclusion list holds the items' labels with " = " removed, not their names, because
        ' FiltrosAplicados is keyed by those labels.
        Dim camposMostrar As List(Of String) = {"CUENTA_", "SUCURSAL_", "DESDE_", "HASTA_", "SALDOINI_", "SALDO_ANUAL_"} _
            .Select(Function(nombre) NNString(FP.Items(nombre).Etiqueta).Replace(" = ", "")).ToList()


        For Each filtro In FP.FiltrosAplicados
            If Not camposMostrar.Contains(filtro.Key) Then
                lineas.Add("Filtro Aplicado: " & filtro.Key & If(filtro.Value <> "", " = ", "") & filtro.Value)
            End If
        Next

        Return String.Join(", ", lineas)
    End Function

    ''' <summary>
    ''' Opens only the grid's current row, even when ASIENTO_ was pressed with several rows
    ''' selected.
    ''' </summary>
    Private Sub Asiento()
        If DG.FilaSeleccionada Is Nothing Then Exit Sub
        Dim dr As DataRow = DG.FilaSeleccionada

        Dim va As New FrmVerAsiento
        va.NumAsi = NNInt32(dr("ASIENT_"))
        va.DG.Titulo = "Libro Mayor/Asiento " & NNString(dr("ASIENT_"))
        va.ShowDialog()

    End Sub


    ''' <summary>
    ''' Resolves the selected entry to its voucher and opens the matching editor. If the entry is
    ''' not found, it falls back to the plain entry view.
    ''' </summary>
    Private Sub Detalles()
        Dim dr As DataRow = DG.FilaSeleccionada
        Dim mc As New MOVCONTABLES(Ent)
        Dim cc As New COMPROBANTES(Ent)

        mc.ASIENT_ = NNInt32(dr("ASIENT_"))
        If Not mc.Validar Then
            Asiento()
            Exit Sub
        End If

        cc.CODIGO_ = mc.COMPRO_
        If Not cc.Validar Then
            FrmBase.MsgBox("No se encontró dicho comprobante.", MsgBoxStyle.Exclamation, "Conta@ctF", "Aceptar", "", 0, False)
            Exit Sub
        End If

        ' A user without the general edit permission can still pass with the voucher-specific one.
        ' For example, voucher code 7 checks "COMPT_EDITAR_7".
        If Not Ent.UH.TienePermiso("COMPT_EDITAR") Then
            If Not Ent.UH.TienePermiso("COMPT_EDITAR_" & cc.CODIGO_) Then
                FrmBase.SinPermiso("No tiene permisos para editar comprobantes #" & Ent.UH.LastUCPermisos & ".")
                Exit Sub
            End If
        End If

        ' Types 1 and 2 open FrmVenCom, and types 4 and 5 open FrmCobPag. Any other type passes
        ' the checks but opens nothing.
        Select Case cc.TIPO_
            'Caso Ventas-Compras
            Case 1, 2
                Dim fc As New FrmVenCom
                fc.UseCase = "COMPT_VER_" & cc.CODIGO_
                fc.MostrarDatos(mc.ASIENT_, "", Nothing, False)

            Case 4, 5
                Dim ch As New FrmCobPag
                ch.UseCase = "COMPT_VER_" & cc.CODIGO_
                ch.MostrarDatos(mc.ASIENT_, 0)
        End Select

    End Sub

    ''' <summary>
    ''' Lets another form open this ledger preset to an account. Only the listed keys are applied,
    ''' and any other key in filtros is ignored. The form is shown before values are assigned, and
    ''' the query runs once all values are set.
    ''' </summary>
    Public Sub MostrarDatos(ByVal nroCuenta As String, ByVal filtros As Dictionary(Of String, Object))
        Me.Show()
        Me.FP.MarcarItem(FP.Items("CUENTA_"), True)
        Me.FP.Items("CUENTA_").Valor(True) = nroCuenta
        For Each kvp In filtros
            Select Case kvp.Key
                Case "NRO_ASIENTO_"
                    Me.FP.MarcarItem(Me.FP.Items("NRO_ASIENTO_"), True)
                    Me.FP.Items("NRO_ASIENTO_").Valor(True) = kvp.Value
                Case "DESDE_"
                    Me.FP.Items("DESDE_").Valor = kvp.Value
                Case "HASTA_"
                    Me.FP.Items("HASTA_").Valor = kvp.Value
                Case "SUCURSAL_"
                    Me.FP.MarcarItem(Me.FP.Items("SUCURSAL_"), True)
                    Me.FP.Items("SUCURSAL_").Valor(True) = kvp.Value
                Case "CUENTA_PERIO_"
                    Me.FP.Items("CUENTA_PERIO_").Valor = kvp.Value
                Case "CONSIDEX_"
                    Me.FP.Items("CONSIDEX_").Valor = kvp.Value

            End Select
        Next

        Call Consultar()
    End Sub

#End Region


End Class
