' Shows a table of pending source lines in a modal grid where the user sets a quantity per row,
' optionally capped by stock and by a stage quantity, and returns the chosen lines to the caller.
' The caller fills the public flags and the table through MostrarReglas, which sets up the panels,
' builds the grid with ArmoGrilla and blocks on ShowDialog. While the form is open, the cell
' validation, Enter and group-click handlers write or check the editable quantity column, and each
' change ends in CalcTot, which refreshes the totals panel. Siguiente copies the grid into dtReg
' and closes with OK. The caller then reads dtReg, OrigenesMarcados and DialogResult. The set of
' marked source keys is shared by the group-click handler, Siguiente and ArmoGrilla, and
' ArmoGrilla empties it on every rebuild.
Imports BaseForms, Krypton.Toolkit, Comunes.FuncionesComunes,
    BE_Comprobantes, Comunes.ModCom, SylaVel, Krypton.Toolkit.Suite.Extended.Outlook.Grid, BE_Ventas
Public Class FrmReglas
    Inherits BaseForms.FrmBaseConsultas
    'ooo ACCION DE FORMULARIO / CONTROL ooo
    Public dtReg As DataTable
    ''' <summary>
    ''' A non-zero value pre-fills quantities from stock in MostrarReglas (when ValidaStk is also
    ''' set), expands the groups on open, and makes Siguiente add every returned row's key to the
    ''' marked set.
    ''' </summary>
    Public IDComproRegla As Integer = 0
    ''' <summary>
    ''' Shows the Stock column and, together with ValidaStk, turns on highlighting of rows whose
    ''' pending amount exceeds stock.
    ''' </summary>
    Public ConStk As Boolean = False
    ''' <summary>
    ''' When True, every default quantity becomes the smaller of pending and stock, with negative
    ''' stock counted as 0. Cell validation also rejects entries above the stock cell.
    ''' </summary>
    Public ValidaStk As Boolean = False
    ''' <summary>
    ''' Used both as a flag (any non-zero value counts as True in the If tests) and as a suffix for
    ''' a column name. For example, 2 selects the column named FN.FactEntEtapa1 &amp; "2", which
    ''' caps the default quantity.
    ''' </summary>
    Public ConEtapas As Integer = 0
    ''' <summary>
    ''' Switches on the Prepare column, changes the width of the date column and changes the caption
    ''' of the lot column.
    ''' </summary>
    Public VerPreparados As Boolean = False
    ''' <summary>
    ''' Only chooses the caption of the DescFactAEntregar column. ArmoGrilla reads it, so the caller
    ''' must set it before MostrarReglas.
    ''' </summary>
    Public Descompromete As Boolean = False

    ' Dataset/DT base con todas las filas de comprobantes origen antes de la regla
    Private dtOri As DataTable
    ''' <summary>
    ''' When True and the table has rows, the Shown handler fills every quantity and presses
    ''' Siguiente, so the form closes as soon as it appears.
    ''' </summary>
    Private TodoDePecho_ As Boolean
    ''' <summary>
    ''' Controls whether the CenCos column is visible in both grid layouts.
    ''' </summary>
    Private ConCenCos As Boolean = False

    ''' <summary>
    ''' Devuelve las claves de comprobante marcado. Usar con <see cref="BE_Comprobantes.BEComproNoCon.ClaveOrigenRegla"/>
    ''' </summary>
    Private ReadOnly origenesMarcados_ As New HashSet(Of String)()

    ''' <summary>
    ''' Modo de la grilla: True = tabla simple, False = outlook.<br/>
    ''' Se setea en <see cref="FP_Consultar"/>.
    ''' </summary>
    Private EstaEnModoLista As Boolean

    ''' <summary>
    ''' Returns the form's own set instance, so keys added or removed later by the form are visible
    ''' through a reference taken earlier.
    ''' </summary>
    Public ReadOnly Property OrigenesMarcados() As IEnumerable(Of String)
        Get
            Return origenesMarcados_
        End Get
    End Property

#Region "Overrides y funciones para botones y otras cosas."
    ''' <summary>
    ''' Only the list-mode checkbox reacts. Every other filter item is ignored here.
    ''' </summary>
    Protected Friend Overrides Sub FP_HizoCheck(ByVal d As DataItem)
        Select Case d.Nombre
            Case FP.Var.CheckMostrarComoLista
                Try
                    ' Exceptions from re-filtering after toggling the list checkbox are reported.
                    FP.Filtrar()
                Catch ex As Exception
                    Excepciones.ProcesarExcepciones(ex)
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilding from dtOri goes through ArmoGrilla, which empties the marked set, so any group
    ''' marks made before a re-query are lost.
    ''' </summary>
    Protected Friend Overrides Sub FP_Consultar(ByVal cp As Dictionary(Of String, Object))
        ' Lo customizo para mostrar la grilla de data tables si está checkeado el checkbox de mostrar como lista

        EstaEnModoLista = cp.ContainsKey(FP.Var.CheckMostrarComoLista) AndAlso Comunes.FuncionesComunes.NNBoolean(cp(FP.Var.CheckMostrarComoLista))

        ' Uso dtOri en vez de dtReg, porque dtReg es el que se decide a armar o no.
        ' Más adelante, cuando el usuario elija, leo de las reglas marcadas para saber qué comprobantes pasar a dtReg.
        ArmoGrilla(dtOri, EstaEnModoLista)

    End Sub

    ''' <summary>
    ''' Only the editable quantity column is checked. The entry must lie between 0 and the pending
    ''' amount and, under ValidaStk, must not exceed the raw stock cell. For example, with pending
    ''' 10 and stock 6, an entry of 7 is cancelled and 6 is accepted. Setting e.Cancel keeps the
    ''' user in the cell.
    ''' </summary>
    Protected Friend Overrides Sub DG_ValidaCelda(ByVal row As System.Windows.Forms.DataGridViewRow, ByVal Campo As String, ByRef e As System.Windows.Forms.DataGridViewCellValidatingEventArgs)
        Select Case Campo
            Case FN.FactAEntregar
                Dim Ingresado As Decimal = NNDecimal(e.FormattedValue)
                ' Me cubro porque esto lo puede cambiar cuándo quiera.
                Dim Pendiente As Decimal = NNDecimal(row.Cells(FN.FactPendienteEntregarUs).FormattedValue)

                If Not ValidaStk Then
                    If Ingresado < 0 Or Ingresado > Pendiente Then
                        e.Cancel = True
                    End If
                Else
                    Dim Stk As Decimal = NNDecimal(row.Cells(FN.Stock).Value)
                    If Ingresado < 0 Or Ingresado > Pendiente Or Ingresado > Stk Then
                        e.Cancel = True
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Supplies a default only when the quantity is still 0, so an amount the user typed is never
    ''' overwritten. The default is pending, or the smaller of pending and stock under ValidaStk,
    ''' further capped by the stage column when ConEtapas is set. For example, pending 10, stock 6
    ''' and stage 8 give 6, while a stage value of 4 gives 4.
    ''' </summary>
    Protected Friend Overrides Sub DG_PresionoEnter(ByVal row As System.Windows.Forms.DataGridViewRow, ByVal campo As String)
        Select Case campo
            Case FN.FactAEntregar
                If NNDecimal(row.Cells(FN.FactAEntregar).Value) = 0 Then
                    Dim Pendiente As Decimal = NNDecimal(row.Cells(FN.FactPendienteEntregarUs).Value)
                    Dim Stk As Decimal = NNDecimal(row.Cells(FN.Stock).Value)
                    ' Clamps negative stock so that the default quantity cannot go below 0.
                    If Stk < 0 Then Stk = 0

                    If ValidaStk Then
                        If Pendiente > Stk Then
                            ' Under ValidaStk with stock as the lower bound, the stage value is
                            ' capped by stock rather than by pending.
                            If Me.ConEtapas Then
                                Dim Unidades As Decimal = NNDecimal(row.Cells(FN.FactEntEtapa1 & ConEtapas.ToString).Value)
                                row.Cells(FN.FactAEntregar).Value = If(Unidades > Stk, Stk, Unidades)
                            Else
                                row.Cells(FN.FactAEntregar).Value = Stk
                            End If
                        Else
                            If Me.ConEtapas Then
                                Dim Unidades As Decimal = NNDecimal(row.Cells(FN.FactEntEtapa1 & ConEtapas.ToString).Value)
                                row.Cells(FN.FactAEntregar).Value = If(Unidades > Pendiente, Pendiente, Unidades)
                            Else
                                row.Cells(FN.FactAEntregar).Value = Pendiente
                            End If
                        End If
                    Else
                        If Me.ConEtapas Then
                            Dim Unidades As Decimal = NNDecimal(row.Cells(FN.FactEntEtapa1 & ConEtapas.ToString).Value)
                            row.Cells(FN.FactAEntregar).Value = If(Unidades > Pendiente, Pendiente, Unidades)
                        Else
                            row.Cells(FN.FactAEntregar).Value = Pendiente
                        End If
                    End If

                End If
        End Select
    End Sub

    ''' <summary>
    ''' Row.Tag holds the group's marked state: 0 means unmarked and 1 means marked. Marking adds
    ''' each row's key and overwrites its quantity with the same default as the Enter handler, even
    ''' when the quantity is already non-zero. Unmarking removes the keys and sets every quantity to
    ''' 0, discarding typed values.
    ''' </summary>
    Protected Friend Overrides Sub DG_GroupClick(ByVal Row As Krypton.Toolkit.Suite.Extended.Outlook.Grid.OutlookGridRow)

        If NNInt16(Row.Tag) = 0 Then
            Row.Group.GroupImage = My.Resources.checkOK16
            Row.Tag = 1

            For Each r As OutlookGridRow In Row.Group.Rows
                ' HashSet.Add ignores a key that is already present, so marking a group twice does
                ' not duplicate entries.
                origenesMarcados_.Add(ClaveOrigen(r))
                Dim Pendiente As Decimal = NNDecimal(r.Cells(FN.FactPendienteEntregarUs).Value)
                Dim Stk As Decimal = NNDecimal(r.Cells(FN.Stock).Value)
                If Stk < 0 Then Stk = 0
                If ValidaStk Then
                    If Pendiente > Stk Then
                        If Me.ConEtapas Then
                            Dim Unidades As Decimal = NNDecimal(r.Cells(FN.FactEntEtapa1 & ConEtapas.ToString).Value)
                            r.Cells(FN.FactAEntregar).Value = If(Unidades > Stk, Stk, Unidades)
                        Else
                            r.Cells(FN.FactAEntregar).Value = Stk
                        End If
                    Else
                        If Me.ConEtapas Then
                            Dim Unidades As Decimal = NNDecimal(r.Cells(FN.FactEntEtapa1 & ConEtapas.ToString).Value)
                            r.Cells(FN.FactAEntregar).Value = If(Unidades > Pendiente, Pendiente, Unidades)
                        Else
                            r.Cells(FN.FactAEntregar).Value = Pendiente
                        End If
                    End If
                Else
                    If Me.ConEtapas Then
                        Dim Unidades As Decimal = NNDecimal(r.Cells(FN.FactEntEtapa1 & ConEtapas.ToString).Value)
                        r.Cells(FN.FactAEntregar).Value = If(Unidades > Pendiente, Pendiente, Unidades)
                    Else
                        r.Cells(FN.FactAEntregar).Value = Pendiente
                    End If
                End If
            Next

        Else
            Row.Group.GroupImage = My.Resources.checkBlank16

            ' Resetting the Tag makes the next click take the marking branch again.
            Row.Tag = 0
            For Each r As OutlookGridRow In Row.Group.Rows
                Dim Codigo As String = ClaveOrigen(r)
                origenesMarcados_.Remove(Codigo)

                r.Cells(FN.FactAEntregar).Value = 0
            Next
        End If

        ' Recálculo los totales
        CalcTot()

        DG.Refresh() 'hay que refrescar la grilla para que se vea el cambio'
    End Sub

    ''' <summary>
    ''' Totals are recomputed after every row validation, so the panel follows typed quantities as
    ''' well as group clicks.
    ''' </summary>
    Protected Friend Overrides Sub DG_FilaValidada(ByVal row As System.Windows.Forms.DataGridViewRow, ByRef e As DataGridViewCellEventArgs)
        CalcTot()
    End Sub

#Region "Opciones y Botones del general para la lista de Remitos Sin Facturar"

    ''' <summary>
    ''' Fills every row with its pending amount, or with the smaller of pending and clamped stock
    ''' under ValidaStk, and then presses Siguiente, which closes the form with OK. The stage cap is
    ''' not applied here, and the marked set is not touched. For example, pending 10 with stock -2
    ''' gives 0.
    ''' </summary>
    Public Sub PasoTodo()
        For Each row As DataGridViewRow In DG.Filas
            Dim Pendiente As Decimal = NNDecimal(row.Cells(FN.FactPendienteEntregarUs).Value)
            Dim Stk As Decimal = NNDecimal(row.Cells(FN.Stock).Value)
            If Stk < 0 Then Stk = 0
            If ValidaStk Then
                If Pendiente > Stk Then
                    row.Cells(FN.FactAEntregar).Value = Stk
                Else
                    row.Cells(FN.FactAEntregar).Value = Pendiente
                End If
            Else
                row.Cells(FN.FactAEntregar).Value = Pendiente
            End If
        Next
        ' Passing the Siguiente item drives BTGeneral_HizoClick down the branch that builds dtReg
        ' and closes the form.
        BTGeneral_HizoClick(Me.BTGeneral.Items(BTG.Siguiente))
    End Sub

    ''' <summary>
    ''' Option buttons are matched by the item names registered in MostrarReglas.
    ''' </summary>
    Protected Friend Overrides Sub BTOpciones_HizoClick(d As BaseForms.DataItem)
        Select Case d.Nombre
            Case BTO.TodoDePecho
                PasoTodo()
            Case BTO.MarcarTodos
                ' The button toggles on its own caption. It starts as BTO.VerDetalles, so the
                ' first press expands the groups and switches the caption to BTO.OcultarDetalles.
                If d.Control.Text = BTO.OcultarDetalles Then
                    DG.ColapsarGrupos()
                    d.Control.Text = BTO.VerDetalles
                Else
                    DG.ExpandirGrupos()
                    d.Control.Text = BTO.OcultarDetalles
                End If
            Case BTO.VerComprobanteEnOtraVentana

                ' Leo el comprobante
                If DG.FilaAgrupadaSeleccionada Is Nothing OrElse DG.FilaAgrupadaSeleccionada.Cells(FN.IDC).Value Is Nothing Then
                    MsgBox(MSG1001, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, TTG1001, APL1001)
                Else
                    Dim frm As New FrmNoCon
                    ' The IDC cell value is converted to an integer before it is passed to
                    ' FrmNoCon.MostrarDatos.
                    Dim IDC As Integer = NNInt32(DG.FilaAgrupadaSeleccionada.Cells(FN.IDC).Value)
                    frm.MostrarDatos(IDC)
                End If

            Case BTO.LimpiarPendientes
                LimpiarPendientes()
        End Select
    End Sub
    ''' <summary>
    ''' Siguiente reads the grid with the reader that matches the current layout, so dtReg reflects
    ''' the visible mode.
    ''' </summary>
    Protected Friend Overrides Sub BTGeneral_HizoClick(d As BaseForms.DataItem)
        Select Case d.Nombre
            Case BTG.Siguiente
                If EstaEnModoLista Then
                    dtReg = DG.GetDataTable()
                Else
                    dtReg = DG.GetDataTableFromOutlook()
                End If

                ' Si hay una regla (valor != 0) es entrada a procesar, y usa el conjunto de marcados
                If IDComproRegla <> 0 Then
                    For Each r As DataRow In dtReg.Rows
                        origenesMarcados_.Add(BEComproNoCon.ClaveOrigenRegla(r))
                    Next
                End If

                ' DialogResult is set before Close so that the ShowDialog call in MostrarReglas
                ' returns OK.
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Case BTG.Cancelar
                ' Sé que no vuelvo nada.
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                Me.Close()
        End Select
    End Sub
#End Region

#End Region

#Region "Metodos Heredados"
    ''' <summary>
    ''' Entry point and only place where ShowDialog is called. The flags are stored first because
    ''' ArmoGrilla and the handlers read them. The panels and buttons are built before the grid, and
    ''' the call blocks until the form closes.
    ''' </summary>
    Public Sub MostrarReglas(ByRef dt As DataTable, Optional ByVal pIDComproRegla As Integer = 0, Optional ByVal pConStk As Boolean = False, Optional ByVal pValidaStk As Boolean = False, Optional ByVal pConEtapas As Integer = 0, Optional ByVal bSoloPreparados As Boolean = False, Optional ByVal TodoDePecho As Boolean = False, Optional ByVal ConCenCos_ As Boolean = False)
        ' Any exception reaching this Try is reported here; the caller then only sees
        ' DialogResult, dtReg and OrigenesMarcados.
        Try
            ConStk = pConStk
            ValidaStk = pValidaStk
            IDComproRegla = pIDComproRegla
            ConEtapas = pConEtapas
            VerPreparados = bSoloPreparados
            Me.Text = BTG.FiltrarReglas

            TodoDePecho_ = TodoDePecho
            ConCenCos = ConCenCos_

            ' Both conditions are required. The pre-fill writes the smaller of pending and clamped
            ' stock into dt itself, so the grid opens with those values and the caller's table is
            ' changed as well. For example, pending 5 with stock 8 writes 5.
            If ValidaStk And pIDComproRegla <> 0 Then
                For Each cambiar As DataRow In dt.Rows
                    Dim Pendiente As Decimal = NNDecimal(cambiar(FN.FactPendienteEntregarUs))
                    Dim Stk As Decimal = NNDecimal(cambiar(FN.Stock))
                    If Stk < 0 Then Stk = 0
                    If Pendiente > Stk Then
                        cambiar(FN.FactAEntregar) = Stk
                    Else
                        cambiar(FN.FactAEntregar) = Pendiente
                    End If
                Next
            End If

            With Me.FP
                .Visible = True
                .Height = 80
                .Columnas = 3
                .PH = Ent.PH
                ' Registers the list checkbox under the key that FP_HizoCheck and FP_Consultar
                ' look up. It starts at 0, so the grid opens in grouped mode.
                .Items.Add(FP.Var.CheckMostrarComoLista, FP.Cap.CheckMostrarComoLista, TiposDeControl.CHKTresEstados, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0)
                .ReCrearControles()
            End With

            With Me.DP
                .PH = Ent.PH
                .columnas = 5
                .Height = 70

                ' Suma, Cantidad and PromedioPonderado are the read-only totals that CalcTot
                ' writes into by key, and LimpiarPendientes reads Cantidad back.
                .items.Add(FP.Var.Suma,
                           FP.Cap.Suma,
                           TiposDeControl.TXTDecimal,
                           0,
                           True,
                           Nothing,
                           Type.GetType(FN.TipoDecimal),
                           Nothing,
                           Nothing,
                           True
                           ).Formato = FN.IDC
                .items.Add(FP.Var.Cantidad,
                           FP.Cap.Cantidad,
                           TiposDeControl.TXTDecimal,
                           0,
                           True,
                           Nothing,
                           Type.GetType(FN.TipoDecimal),
                           Nothing,
                           Nothing,
                           True
                           ).Formato = FN.IDC
                .items.Add(FP.Var.PromedioPonderado,
                           FP.Cap.PromedioPonderado,
                           TiposDeControl.TXTDecimal,
                           0,
                           True,
                           Nothing,
                           Type.GetType(FN.TipoPromedio),
                           Nothing,
                           Nothing,
                           True
                           ).Formato = FN.Print2Deci
                .ReCrearControles()
            End With

            With Me.BTGeneral
                .PH = Ent.PH
                .Items.Clear()
                .Tipo = TiposDeBotoneras.eAceptarCancelar
                .ReCrearControles()
            End With

            ' Each item name registered here must match a case in BTOpciones_HizoClick. ArmoGrilla
            ' also shows or hides the MarcarTodos item depending on the layout.
            With Me.BTOpciones
                .PH = Ent.PH
                .Items.Clear()
                .Items.Add(BTO.TodoDePecho, BTO.PasarTodo, TiposDeControl.Boton)
                .Items.Add(BTO.VerComprobanteEnOtraVentana, APL1059, TiposDeControl.Boton).Grupo = BTO.Ver
                .Items.Add(BTO.LimpiarPendientes, BTO.Limpiar, TiposDeControl.Boton).Grupo = BTO.Facts
                .Items.Add(BTO.MarcarTodos, BTO.VerDetalles, TiposDeControl.Boton).Grupo = BTO.Detalles
                .ReCrearControles()
            End With

            ' Tiene que ejecutar antes del ShowDialog para evitar que se centre infinitamente en pantalla.
            ArmoGrilla(dt, False)
            ' Reuses the toggle handler so that, under a rule, the groups start expanded and the
            ' caption reads BTO.OcultarDetalles.
            If IDComproRegla <> 0 Then
                BTOpciones_HizoClick(Me.BTOpciones.Items(BTO.MarcarTodos))
            End If
            ' The form stays here until Siguiente, Cancelar or LimpiarPendientes ends it. The
            ' Shown handler runs in the meantime.
            Me.ShowDialog()

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps dt in dtOri so that FP_Consultar can rebuild from it and the Shown handler can count
    ''' its rows, then empties the marked set. Both branches build the column set with Outlook as
    ''' the grid type. List mode shows client and number columns and hides the detail toggle, while
    ''' grouped mode hides those columns and adds the check-image items.
    ''' </summary>
    Private Sub ArmoGrilla(ByVal dt As DataTable, ByVal ModoLista As Boolean)

        dtOri = dt
        origenesMarcados_.Clear()

        If ModoLista Then
            Me.BTOpciones.Items(BTO.MarcarTodos).Control.Visible = False
            With Me.DG
                .PH = Ent.PH
                .Items.Clear()
                .Items.Add(FN.FilaChk, FN.FilaChkPres, 10).SoloLectura = True
                .Items.Add(FN.Cliente, FN.ClientePres, 10).SoloLectura = True
                .Items.Add(FN.NroRemito, FN.Numerador, 10).SoloLectura = True
                .Items.Add(FN.NumeroComprobante, FN.NroComprobantePres, 10).SoloLectura = True
                ' The date column absorbs room taken or freed by other columns. For example, with
                ' VerPreparados off, stages on and stock hidden, the width is 15 - 7 + 9 = 17.
                .Items.Add(FN.FechaDocRef, FN.FechaDocRefPres, NNInt32(IIf(VerPreparados, 5, 15))).SoloLectura = True
                .Items.Add(FN.Producto, FN.ProductoPres, 9).SoloLectura = True
                With .Items.Add(FN.Prepare, FN.PreparePres, 9)
                    .Oculto = Not VerPreparados
                    .SoloLectura = True
                End With
                With .Items.Add(FN.CenCos, FN.CenCosPres, 7)
                    .Oculto = Not ConCenCos
                    .SoloLectura = True
                End With
                ' IIf returns Object, so ToString is needed to pass the caption as a string.
                .Items.Add(FN.LoteNro1, IIf(VerPreparados, FN.SerieLote, FN.LoteNro1Pres).ToString, 9, FN.FormatoCantidad).SoloLectura = True
                .Items.Add(FN.FactPendienteEntregarUs, FN.PendientePres, 9, FN.FormatoCantidad).SoloLectura = True
                If Descompromete Then
                    .Items.Add(FN.DescFactAEntregar, FN.Descompromete, 9, FN.FormatoCantidad).SoloLectura = True
                Else
                    .Items.Add(FN.DescFactAEntregar, FN.AEntregarPres, 9, FN.FormatoCantidad).SoloLectura = True
                End If

                ' The two delay columns are added only when stages are enabled, and the date
                ' column gives up 7 of width to make room for them.
                If ConEtapas Then
                    .Items.Add(FN.DGDemoraCalculada, APL1446, 7, FN.FormatoCantidad).SoloLectura = True
                    .Items.Add(FN.DGDemora, APL1447, 7, FN.FormatoCantidad).SoloLectura = True
                    .Items(FN.FechaDocRef).Ancho -= 7
                End If

                .Items.Add(FN.Stock, FN.StockPres, 9, FN.FormatoCantidad).SoloLectura = True
                ' Quantity is the only editable column, and DG_ValidaCelda and DG_PresionoEnter
                ' act on it.
                .Items.Add(FN.FactAEntregar, FN.ValorPres, 9, FN.FormatoCantidad).SoloLectura = False
                ' Hiding the stock column hands its width of 9 back to the date column.
                If Not ConStk Then
                    .Items(FN.Stock).Oculto = True
                    .Items(FN.FechaDocRef).Ancho += 9
                End If
                'Agregamos las columnas ocultas del detalle de la orige de la cabecera
                .Items.Add(FN.FilaVta, FN.ClientePres, 10).Oculto = True
                .Items.Add(FN.Origen, FN.OrigenPres, 0).Oculto = True
                .Items.Add(FN.VtaObservacion, FN.ObservacionPres, 0).Oculto = True
                .Items.Add(FN.VtaLegajo, FN.VtaLegajo, 0).Oculto = True
                .Items.Add(FN.CodID, FN.CodIDPres, 0).Oculto = True
                .Items.Add(FN.VtaImporteImpuestoInterno, FN.ImpuestoInternoPres, 0).Oculto = True
                .Items.Add(FN.VtaImporteResponsableInscripto, FN.ResponsableInscriptoPres, 0).Oculto = True
                .Items.Add(FN.VtaFechaVencimiento, FN.FechaVencimientoPres, 0).Oculto = True
                .Items.Add(FN.vta_IdCodigoIva, FN.CodigoIvaPres, 0).Oculto = True
                .Items.Add(FN.Vta_PorcentajeIVA, FN.PorcentajeIVAPres, 0).Oculto = True
                .Items.Add(FN.VtaImporteIVANeto, FN.ImporteIVANetoPres, 0).Oculto = True
                .Items.Add(FN.IDC, FN.Identificador, 0).Oculto = True
                .Items.Add(FN.vta_IDLis_Precios, FN.ListaPreciosPres, 0).Oculto = True
                .Items.Add(FN.vta_IDMoneda, FN.MonedaPres, 0).Oculto = True
                .Items.Add(FN.vta_Anulada, FN.AnuladaPres, 0).Oculto = True
                .Items.Add(FN.VtaIDVendedor, FN.VendedorPres, 0).Oculto = True
                .Items.Add(FN.VtaTotalAplicado, FN.ImportePres, 0).Oculto = True
                .Items.Add(FN.Vta_Cotizacion, FN.CotizacionPres, 0).Oculto = True
                .Items.Add(FN.Vta_DxPP, FN.ImportePres, 0).Oculto = True

                'Agregamos las columnas ocultas del detalle de la orige de la cabecera

                .Items.Add(FN.BD, FN.BD, 0).Oculto = True
                .Items.Add(FN.IDProd, FN.IDProd, 0).Oculto = True
                .Items.Add(FN.Alicuota, FN.Alicuota, 0).Oculto = True
                .Items.Add(FN.iddet_idtipoiva, FN.iddet_idtipoiva, 0).Oculto = True
                .Items.Add(FN.iddet_Idlis_Precios, FN.iddet_Idlis_Precios, 0).Oculto = True
                .Items.Add(FN.vta_detNumeroLote, FN.vta_detNumeroLote, 0).Oculto = True
                .Items.Add(FN.IDUnidad, FN.IDUnidad, 0).Oculto = True
                .Tipo = TiposDeGrillas.Outlook
                .MostrarBuscadorEditable = True
                ' The data source is bound after all items are defined, and SetearGrilla runs
                ' before the row styling, so the rows exist when they are styled.
                .DSource = dt

                .SetearGrilla()
                .EnterComoTABEdicion = False
                .EnterComoTABConsulta = False
                .PuedeAgregar = False
                .PuedeEliminar = False
                ' Rows whose pending amount exceeds stock (negative stock counts as 0) get a
                ' tinted style. This happens under either stock flag.
                If ValidaStk Or ConStk Then
                    Dim aux As New DataGridViewCellStyle
                    Dim negrita As New DataGridViewCellStyle
                    Dim Pendiente As Decimal
                    Dim Stk As Decimal

                    With negrita
                        .BackColor = Color.FromArgb(200, 150, 150)
                        .ForeColor = Color.FromArgb(15, 15, 15)
                        .Font = New Font(DG.Font.FontFamily, DG.Font.Size, FontStyle.Regular)
                    End With
                    With aux
                        .Font = New Font(DG.Font.FontFamily, DG.Font.Size, FontStyle.Bold)
                    End With

                    For Each r As DataGridViewRow In .Filas
                        Pendiente = NNDecimal(r.Cells(FN.FactPendienteEntregarUs).Value)
                        Stk = NNDecimal(r.Cells(FN.Stock).Value)
                        If Stk < 0 Then Stk = 0
                        If Pendiente > Stk Then
                            r.DefaultCellStyle.ApplyStyle(negrita)
                        End If
                    Next
                End If
                If ConEtapas Then
                    Dim estiloEtapa As New DataGridViewCellStyle
                    With estiloEtapa
                        .BackColor = Color.FromArgb(200, 180, 180)
                        .ForeColor = Color.FromArgb(15, 15, 15)
                        .Font = New Font(DG.Font.FontFamily, DG.Font.Size, FontStyle.Regular)
                    End With
                    ' In list mode the stage style is applied to the whole column, whereas the
                    ' grouped layout sets it cell by cell.
                    .DG.Columns(FN.FactEntEtapa1 & ConEtapas.ToString).DefaultCellStyle.ApplyStyle(estiloEtapa)

                End If
            End With
        Else
            Me.BTOpciones.Items(BTO.MarcarTodos).Control.Visible = True

            With Me.DG
                .Items.Clear()
                .PH = Ent.PH
                ' These two items carry images in the BTO.Tildes group and have zero width.
                With .Items.Add(FN.FilaChk, FN.FilaChkPres, 0)
                    .Grupo = BTO.Tildes
                    .Imagen = My.Resources.checklist16
                End With
                With .Items.Add(FN.FilaVta, FN.ClientePres, 0)
                    .Grupo = BTO.Tildes
                    .Imagen = My.Resources.checkBlank16
                End With
                .Items.Add(FN.NumeroComprobante, FN.NroComprobantePres, 10).SoloLectura = True
                .Items.Add(FN.FechaDocRef, FN.FechaDocRefPres, NNInt32(IIf(VerPreparados, 15, 25))).SoloLectura = True
                .Items.Add(FN.Producto, FN.ProductoPres, 10).SoloLectura = True
                With .Items.Add(FN.Prepare, FN.PreparePres, 9)
                    .Oculto = Not VerPreparados
                    .SoloLectura = True
                End With
                With .Items.Add(FN.CenCos, FN.CenCosPres, 7)
                    .Oculto = Not ConCenCos
                    .SoloLectura = True
                End With
                .Items.Add(FN.LoteNro1, IIf(VerPreparados, FN.SerieLote, FN.LoteNro1Pres).ToString, 9, FN.FormatoCantidad).SoloLectura = True
                .Items.Add(FN.FactPendienteEntregarUs, FN.PendientePres, 10, FN.FormatoCantidad).SoloLectura = True
                If Descompromete Then
                    .Items.Add(FN.DescFactAEntregar, FN.Descompromete, 9, FN.FormatoCantidad).SoloLectura = True
                Else
                    .Items.Add(FN.DescFactAEntregar, FN.AEntregarPres, 9, FN.FormatoCantidad).SoloLectura = True
                End If

                If ConEtapas Then
                    .Items.Add(FN.DGDemoraCalculada, APL1446, 7, FN.FormatoCantidad).SoloLectura = True
                    .Items.Add(FN.DGDemora, APL1447, 7, FN.FormatoCantidad).SoloLectura = True
                End If

                .Items.Add(FN.Stock, FN.StockPres, 10, FN.FormatoCantidad).SoloLectura = True
                .Items.Add(FN.FactAEntregar, FN.ValorPres, 10, FN.FormatoCantidad).SoloLectura = False
                If Not ConStk Then
                    .Items(FN.Stock).Oculto = True
                    ' Unlike list mode, which adds 9 to the date column when stock is hidden, the
                    ' grouped layout sets its width to a fixed 30.
                    .Items(FN.FechaDocRef).Ancho = 30
                End If
                'Agregamos las columnas ocultas del detalle de la orige de la cabecera
                .Items.Add(FN.NroRemito, FN.NroRemitoPres, 0).Oculto = True
                .Items.Add(FN.Origen, FN.OrigenPres, 0).Oculto = True
                .Items.Add(FN.Cliente, FN.ClientePres, 0).Oculto = True
                .Items.Add(FN.VtaObservacion, FN.ObservacionPres, 0).Oculto = True
                .Items.Add(FN.VtaLegajo, FN.VtaLegajo, 0).Oculto = True
                .Items.Add(FN.CodID, FN.CodIDPres, 0).Oculto = True
                .Items.Add(FN.VtaImporteImpuestoInterno, FN.ImpuestoInternoPres, 0).Oculto = True
                .Items.Add(FN.VtaImporteResponsableInscripto, FN.ResponsableInscriptoPres, 0).Oculto = True
                .Items.Add(FN.VtaFechaVencimiento, FN.FechaVencimientoPres, 0).Oculto = True
                .Items.Add(FN.vta_IdCodigoIva, FN.CodigoIvaPres, 0).Oculto = True
                .Items.Add(FN.Vta_PorcentajeIVA, FN.PorcentajeIVAPres, 0).Oculto = True
                .Items.Add(FN.VtaImporteIVANeto, FN.ImporteIVANetoPres, 0).Oculto = True
                .Items.Add(FN.IDC, FN.Identificador, 0).Oculto = True
                .Items.Add(FN.vta_IDLis_Precios, FN.ListaPreciosPres, 0).Oculto = True
                .Items.Add(FN.vta_IDMoneda, FN.MonedaPres, 0).Oculto = True
                .Items.Add(FN.vta_Anulada, FN.AnuladaPres, 0).Oculto = True
                .Items.Add(FN.VtaIDVendedor, FN.VendedorPres, 0).Oculto = True
                .Items.Add(FN.VtaTotalAplicado, FN.ImportePres, 0).Oculto = True
                .Items.Add(FN.Vta_Cotizacion, FN.CotizacionPres, 0).Oculto = True
                .Items.Add(FN.Vta_DxPP, FN.ImportePres, 0).Oculto = True
                'Agregamos las columnas ocultas del detalle de la orige de la cabecera


                .Items.Add(FN.BD, FN.BD, 0).Oculto = True
                .Items.Add(FN.IDProd, FN.IDProd, 0).Oculto = True
                .Items.Add(FN.Alicuota, FN.Alicuota, 0).Oculto = True
                .Items.Add(FN.iddet_idtipoiva, FN.iddet_idtipoiva, 0).Oculto = True
                .Items.Add(FN.iddet_Idlis_Precios, FN.iddet_Idlis_Precios, 0).Oculto = True
                .Items.Add(FN.vta_detNumeroLote, FN.vta_detNumeroLote, 0).Oculto = True
                .Items.Add(FN.IDUnidad, FN.IDUnidad, 0).Oculto = True
                .Tipo = TiposDeGrillas.Outlook
                .DSource = dt
                .SetearGrilla()
                .EnterComoTABEdicion = False
                .EnterComoTABConsulta = False
                .PuedeAgregar = False
                .PuedeEliminar = False
                If ValidaStk Or ConStk Then
                    Dim aux As New DataGridViewCellStyle
                    Dim negrita As New DataGridViewCellStyle
                    Dim Pendiente As Decimal
                    Dim Stk As Decimal

                    With negrita
                        .BackColor = Color.FromArgb(200, 150, 150)
                        .ForeColor = Color.FromArgb(15, 15, 15)
                        .Font = New Font(DG.Font.FontFamily, DG.Font.Size, FontStyle.Regular)
                    End With
                    With aux
                        .Font = New Font(DG.Font.FontFamily, DG.Font.Size, FontStyle.Bold)
                    End With

                    For Each r As DataGridViewRow In .Filas
                        Pendiente = NNDecimal(r.Cells(FN.FactPendienteEntregarUs).Value)
                        Stk = NNDecimal(r.Cells(FN.Stock).Value)
                        If Stk < 0 Then Stk = 0
                        If Pendiente > Stk Then
                            r.DefaultCellStyle.ApplyStyle(negrita)
                        End If
                    Next
                End If
                If ConEtapas Then
                    Dim estiloEtapa As New DataGridViewCellStyle
                    With estiloEtapa
                        .BackColor = Color.FromArgb(230, 180, 180)
                        .ForeColor = Color.FromArgb(15, 15, 15)
                        .Font = New Font(DG.Font.FontFamily, DG.Font.Size, FontStyle.Regular)
                    End With

                    For Each r As DataGridViewRow In .Filas
                        ' The same style object is assigned to the stage cell of every row.
                        r.Cells(FN.FactEntEtapa1 & ConEtapas.ToString).Style = estiloEtapa
                    Next

                End If
            End With
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Builds the marked-set key from the Origen, IDC and CodID cells of a grid row. Siguiente
    ''' builds keys from DataRows through the DataRow form of BEComproNoCon.ClaveOrigenRegla, and
    ''' both kinds of key go into the same set.
    ''' </summary>
    Private Shared Function ClaveOrigen(row As System.Windows.Forms.DataGridViewRow) As String
        Dim IDC As String = NNString(row.Cells(FN.Origen).Value)
        Dim det_idcomprobante As Integer = NNInt32(row.Cells(FN.IDC).Value)
        Dim IDFila As Integer = NNInt32(row.Cells(FN.CodID).Value)

        Return BEComproNoCon.ClaveOrigenRegla(IDC, det_idcomprobante, IDFila)
    End Function

    ''' <summary>
    ''' Reads the grid with the reader for the current layout, so totals always match what is
    ''' displayed.
    ''' </summary>
    Private Sub CalcTot()
        Dim Monto As Decimal = 0
        Dim Cant As Decimal = 0
        Dim PP As Decimal = 0
        Dim dt As DataTable

        If EstaEnModoLista Then
            dt = DG.GetDataTable()
        Else
            dt = DG.GetDataTableFromOutlook()
        End If

        For Each dr As DataRow In dt.Rows
            ' Only rows with a non-zero amount count. Cant is a count of lines, not units, and PP
            ' is the average of pending weighted by amount. Example: rows with pending 10 and amount 4 and
            ' with pending 5 and amount 5 give Suma 9, Cantidad 2, PromedioPonderado 65 / 9.
            If NNDecimal(dr(FN.FactAEntregar)) <> 0 Then
                Monto += NNDecimal(dr(FN.FactAEntregar))
                Cant += 1
                PP += NNDecimal(dr(FN.FactPendienteEntregarUs)) * NNDecimal(dr(FN.FactAEntregar))
            End If
        Next
        DP.items(FP.Var.Suma).Valor = Monto
        DP.items(FP.Var.Cantidad).Valor = Cant
        ' When every quantity is 0, Monto stays 0 and the division is skipped, leaving the
        ' weighted average at 0.
        If Monto <> 0 Then PP = PP / Monto
        DP.items(FP.Var.PromedioPonderado).Valor = PP
    End Sub

    ''' <summary>
    ''' Does nothing without the Control permission. With it, the count of non-zero rows from the
    ''' last CalcTot must be above 0, and the user must confirm a message built from that count. The
    ''' grid is then always read with the grouped-layout reader and passed to
    ''' BEComproNoCon.LimpiarPendientes.
    ''' </summary>
    Private Sub LimpiarPendientes()

        Try
            If Ent.UH.TienePermiso(OPERACIONES.Control) Then
                If DP.items(FP.Var.Cantidad).ValDecimal <= 0 Then
                    MsgBox(MSG1025, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, TTG1001, APL1001)
                Else
                    If MsgBox(MSG1020 & DP.items(FP.Var.Cantidad).ValString & MSG1021, MsgBoxStyle.Information + MsgBoxStyle.YesNo, TTG1001, APL1001) = MsgBoxResult.No Then Exit Sub
                    Dim BECN As New BEComproNoCon(Ent)
                    Dim dt As DataTable = DG.GetDataTableFromOutlook()
                    If BECN.LimpiarPendientes(dt) Then
                        MsgBox(MSG1024, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, TTG1001, APL1001)
                        ' Disposing ends the dialog without going through Siguiente, so dtReg is
                        ' not filled on this path.
                        Me.Dispose()
                    Else
                        MsgBox(MSG1026, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, TTG1001, APL1001)
                    End If
                End If
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    Private Sub FrmReglas_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If TodoDePecho_ And dtOri.Rows.Count > 0 Then
            PasoTodo()
        End If
    End Sub
End Class
