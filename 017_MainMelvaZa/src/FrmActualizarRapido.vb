' Lets a user filter articles, review and edit their prices in a grid, save the changes and push
' them to other databases. A filter panel (FP) feeds Consultar, which snapshots the filters and
' starts the background worker. EndAsyncProcess then enriches the result table, copies it into
' dtArtOriginal and switches to grid editing. Cell edits and the mass-update buttons recompute
' each row through CalcularTotales. Grabar and EnviarADestinos run ModificarPrecios locally or per
' remote Entorno. The TSTOCK.ART.BLOQBAJAS parameter, read in InicializarForm, blocks a code range
' and unlisted product types, and those rows are kept out of every edit, save and send.
Imports BaseForms
Imports Comunes
Imports SylaVel
Imports BE_Stock
Imports JaldaVan

Public Class FrmActualizarRapido

    ''' <summary>
    ''' Set by the caller before the form is shown. When True, the ListaPre and ListaPrecios filters
    ''' default to NroLista. It is also copied onto the child form opened by the Cotizar button.
    ''' </summary>
    Public ConLista As Boolean
    ''' <summary>
    ''' List number that the default-value handler loads into the list filters and into
    ''' StockHelper.ListaPre, but only when ConLista is True.
    ''' </summary>
    Public NroLista As Int16 = 1
    ''' <summary>
    ''' Makes the PreVta and PreList columns editable. For blocked product types, AlternarEdicion
    ''' makes PreList editable regardless of this flag.
    ''' </summary>
    Public CambiarPrecioLista As Boolean
    ''' <summary>
    ''' Makes the PreVtaF (final price) column editable. For blocked product types, AlternarEdicion
    ''' makes it editable regardless of this flag.
    ''' </summary>
    Public CambiarTotal As Boolean = True
    ''' <summary>
    ''' When True, ConfigurarControles adds the Cotizar button column, which opens a nested instance
    ''' of this form for the row's code.
    ''' </summary>
    Public ConComposicion As Boolean
    ''' <summary>
    ''' Only the value 1 is tested. With 1, the grid always shows a FechaVigencia column and the
    ''' data panel's date defaults to the server date; any other value leaves the date empty.
    ''' </summary>
    Public ConFechaVigencia As Integer = 0
    ''' <summary>
    ''' Passed as the last argument to the local ModificarPrecios calls that use a price list.
    ''' Remote sends always pass 0 instead.
    ''' </summary>
    Public ArtCosto As Integer = 0

    ''' <summary>
    ''' Filled by AbrirConsultando before Show. When not empty, Load queries at once and Consultar
    ''' adds it to the filters as CodArtComp.
    ''' </summary>
    Private codArtCompuesto As String
    ''' <summary>
    ''' Non-zero only when the form is opened through AbrirConsultando. Consultar then forces this
    ''' number into the ListaPre filter, and blocked types may use it to meet the list requirement.
    ''' </summary>
    Private listaPrecios As Int16

    ''' <summary>
    ''' Read from the data panel on the UI thread just before the Grabar or Enviar worker starts,
    ''' because the worker thread passes it to ModificarPrecios.
    ''' </summary>
    Private NuevaFechaVigencia As DateTime

    Private Sis As Sistema
    Private StockHelper As BEStock
    ''' <summary>
    ''' Built anew for each destination inside the Enviar worker loop, so it only points at the
    ''' destination being processed at that moment.
    ''' </summary>
    Private StockHelperRemoto As BEStock
    Private Service As ServiciosBW

    ''' <summary>
    ''' Built by EnviarADestinos and consumed by the Enviar branch of RunAsyncProcess. It holds one
    ''' Entorno per selected destination row.
    ''' </summary>
    Private lsEntornosDest As List(Of Entorno)

    ''' <summary>
    ''' Working table bound to the grid. It is replaced by each Consultar run, and grid edits write
    ''' into it.
    ''' </summary>
    Private dtArt As DataTable
    ''' <summary>
    ''' Rows to send to remote destinations. EnviarADestinos prepares it from either the grid
    ''' selection or the Modif rows of dtArt.
    ''' </summary>
    Private dtArtRemoto As DataTable
    ''' <summary>
    ''' Copy of dtArt taken right after enrichment in EndAsyncProcess. FilaModificada compares rows
    ''' against it, and RestaurarFilaBloqueada reverts blocked rows from it.
    ''' </summary>
    Private dtArtOriginal As DataTable
    ''' <summary>
    ''' Published destinations loaded once in ConfigurarControles. Each row yields one Enviar_
    ''' button, and its connection fields become an Entorno when sending.
    ''' </summary>
    Private dtDestinos As DataTable
    Private tipArt As TIPO_PRODUCTO
    Private perfil As PERFILES
    Private canArt As Int32 = 0
    ''' <summary>
    ''' Sum of PreVtaF over all rows as queried. It is the baseline against which CalcularTotales
    ''' measures the difference.
    ''' </summary>
    Private valAct As Decimal
    Private valRes As Decimal
    Private valDif As Decimal
    ''' <summary>
    ''' Percentage change of the recomputed total versus valAct. When valAct is not positive, it
    ''' holds the raw difference instead.
    ''' </summary>
    Private valPor As Decimal
    Private totArt As Decimal

    ''' <summary>
    ''' Snapshot of FP.Filtros taken in Consultar. Whether it contains "ListaPre" or "ListaPrecios"
    ''' selects the column set, the query method and the save mode everywhere else.
    ''' </summary>
    Private diccionarioFP As Dictionary(Of String, Object)
    Private filtrosAplicados As Dictionary(Of String, String)
    ''' <summary>
    ''' Written by the worker thread and read by EndAsyncProcess. During Enviar it ends up holding
    ''' the outcome of the last destination processed.
    ''' </summary>
    Private resulGrab As Boolean

    ''' <summary>
    ''' Inclusive article-code range from the block parameter. ArticuloBloqueado ignores the range
    ''' unless BLOQDESDE is positive and BLOQHASTA is greater than it.
    ''' </summary>
    Private BLOQDESDE As Long
    Private BLOQHASTA As Long
    Private BLOQCLAVE As String
    ''' <summary>
    ''' Comma- or semicolon-separated list of product type numbers exempted from blocking, parsed by
    ''' TipoProductoExceptuado.
    ''' </summary>
    Private BLOQTIPPRO As String
    Private BLOQPERFIL As String
    ''' <summary>
    ''' True only when the block parameter exists. It gates every blocking rule, the extra grid
    ''' columns and the grid event handlers.
    ''' </summary>
    Private bloqParametro As Boolean
    ''' <summary>
    ''' True when the product type selected in the filters is blocked. It switches CalcularTotales
    ''' and the mass updates to plain IVA arithmetic and hides the utility-based options.
    ''' </summary>
    Private bloqArt As Boolean
    ''' <summary>
    ''' When True, the Perfil combo excludes BLOQPERFIL. InicializarForm sets it to False.
    ''' </summary>
    Private bloqPerf As Boolean

    ''' <summary>
    ''' Value of the cell when editing began. DG_CeldaValidada compares against it to decide whether
    ''' a row needs recomputing.
    ''' </summary>
    Private valAntCelda As Object
    ''' <summary>
    ''' Name of the column that drives recomputation in CalcularTotales. The mass-update methods
    ''' also set it to steer which branch runs. It is cleared after each validation.
    ''' </summary>
    Private celdaEditada As String

    ''' <summary>
    ''' Reset before each manual send.
    ''' </summary>
    Private mensajeRemoto As String = ""
    ''' <summary>
    ''' Each destination's outcome adds one server name per line to resultExito or resultFallo.
    ''' EndAsyncProcess chooses its message from which of the two are empty.
    ''' </summary>
    Private resultExito As String
    Private resultFallo As String

    ''' <summary>
    ''' The order of these calls matters. The helpers must exist before InicializarForm assigns
    ''' StockHelper.ListaPre, and InicializarForm must set bloqParametro before ConfigurarControles
    ''' reads it to build columns and handlers. A form opened by AbrirConsultando already has
    ''' codArtCompuesto set here, so it queries without user input.
    ''' </summary>
    Private Sub FrmActualizarRapido_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StockHelper = New BEStock(Ent)
        Sis = New Sistema(Ent2)
        Service = New ServiciosBW()
        InicializarForm()
        ConfigurarControles()
        If Not String.IsNullOrEmpty(codArtCompuesto) Then
            Consultar()
        End If
    End Sub

    ''' <summary>
    ''' Returns the search helper for each lookup filter. Proveedor is restricted to the currently
    ''' marked Moneda and SubRubro to the marked Rubro, via the wh conditions; the other lookups get
    ''' no conditions. Errors go to the shared exception handler, and bh is left unchanged.
    ''' </summary>
    Protected Friend Overrides Sub FP_NecesitoBuscadorHelper(ByVal d As DataItem, ByRef bh As IBuscadorHelper)
        Dim wh As New Dictionary(Of String, Object)
        Try
            Select Case d.Nombre
                Case "Cliente"
                    bh = Sis.GetBusHelperCuentas(2, Nothing, False, False)
                Case "Moneda"
                    bh = Sis.GetBuscadorHelperXTabla("MONEDA", "", wh, "", 500, "", "")
                Case "Proveedor"
                    If FP.Items("Moneda").Marcado Then
                        wh.Add("Moneda", FP.Items("Moneda").ValString)
                    End If
                    bh = Sis.GetBuscadorHelperXTabla("PROVEEDOR", "", wh, "", 500, "", "")
                Case "Rubro"
                    bh = Sis.GetBuscadorHelperXTabla("Rubro", "Descripcio", Nothing, "", 500, "", "")
                Case "SubRubro"
                    If FP.Items("Rubro").Marcado Then
                        wh.Add("Rubro", FP.Items("Rubro").ValString)
                    End If
                    bh = Sis.GetBuscadorHelperXTabla("SubRubro", "Descripcio", wh, "", 500, "", "")
                Case "LineadeProducto"
                    bh = Sis.GetBuscadorHelperXTabla("LINEADEPRODUCTO", "Descripcio", Nothing, "", 500, "", "")
                Case "ListaPrecios", "ListaPre"
                    bh = Sis.GetBuscadorHelperXTabla("LISTAPRECIOS", "", Nothing, "", 500, "", "")
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Confirming Moneda or Rubro rebuilds the dependent Proveedor or SubRubro helper, so the next
    ''' search uses the new parent value. Confirming either list filter loads that list into
    ''' StockHelper.ListaPre, which is later passed to ModificarPrecios.
    ''' </summary>
    Protected Friend Overrides Sub FP_BuscadorPresionaEnter(ByVal d As DataItem)
        Select Case d.Nombre
            Case "Moneda"
                With FP
                    Me.FP_NecesitoBuscadorHelper(.Items("Proveedor"), CType(.Items("Proveedor").Control, BuscadorTextBox).BH)
                End With
            Case "Rubro"
                With FP
                    Me.FP_NecesitoBuscadorHelper(.Items("SubRubro"), CType(.Items("SubRubro").Control, BuscadorTextBox).BH)
                End With
            Case "ListaPre"
                With StockHelper.ListaPre
                    .NUMERO_ = d.ValInt16
                    .Validar()
                End With
            Case "ListaPrecios"
                With StockHelper.ListaPre
                    .NUMERO_ = d.ValInt16
                    .Validar()
                End With
        End Select
    End Sub

    ''' <summary>
    ''' Fills the product-type and profile combos from their tables, with Numero as the value and
    ''' Descripcio as the text. When bloqPerf is set, the Perfil query excludes BLOQPERFIL.
    ''' </summary>
    Protected Friend Overrides Sub FP_NecesitoComboBox(ByVal d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox)
        Dim DT As New DataTable
        Select Case d.Nombre
            Case "CodigoTipo"
                tipArt.Consultar(DT)
                cbo.DataSource = DT
                cbo.ValueMember = "Numero"
                cbo.DisplayMember = "Descripcio"
            Case "Perfil"
                If bloqPerf Then
                    perfil.Consultar(DT, "PERFIL <> '" & BLOQPERFIL & "'")
                Else
                    perfil.Consultar(DT)
                End If
                cbo.DataSource = DT
                cbo.ValueMember = "Numero"
                cbo.DisplayMember = "Descripcio"
        End Select
    End Sub

    Protected Friend Overrides Sub FP_Consultar(ByVal cp As Dictionary(Of String, Object))
        Consultar()
    End Sub


    ''' <summary>
    ''' A new product type can change whether the CodAlfa and Partida filters apply, so their
    ''' visibility is re-evaluated here.
    ''' </summary>
    Protected Friend Overrides Sub FP_ComboChange(ByVal d As DataItem)
        MyBase.FP_ComboChange(d)
        If d.Nombre = "CodigoTipo" Then
            AplicarBloqueoFiltros()
        End If
    End Sub

    ''' <summary>
    ''' Perfil defaults to all profiles. The list filters default to NroLista only when ConLista is
    ''' set, and the list is loaded into StockHelper.ListaPre at the same time.
    ''' </summary>
    Protected Friend Overrides Sub FP_NecesitoValorPorDefecto(ByVal d As DataItem)
        Select Case d.Nombre
            Case "Perfil"
                d.Valor(True) = FuncionesComunes.EPerfiles.TODOS
            Case "ListaPre", "ListaPrecios"
                If ConLista Then
                    d.Valor(True) = NroLista
                    StockHelper.ListaPre.NUMERO_ = NroLista
                    StockHelper.ListaPre.Validar()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Records the starting value and the column name for DG_CeldaValidada and CalcularTotales.
    ''' </summary>
    Protected Friend Overrides Sub DG_CeldaEntro(ByVal row As DataGridViewRow, ByVal Campo As String, ByRef e As DataGridViewCellEventArgs)
        MyBase.DG_CeldaEntro(row, Campo, e)
        valAntCelda = row.Cells(Campo).Value
        celdaEditada = Campo
    End Sub

    ''' <summary>
    ''' Applies the edit logic to the row of every selected cell, not only the edited one. Blocked
    ''' rows are reverted from dtArtOriginal. A row is recomputed when its value in the edited
    ''' column differs from the value captured on entry. Outside ListaPrecios mode, each row is
    ''' colored orange and flagged Modif = 1 when it differs from the snapshot, or reset to white
    ''' and 0 otherwise.
    ''' </summary>
    Protected Friend Overrides Sub DG_CeldaValidada(ByVal row As DataGridViewRow, ByVal Campo As String, ByRef e As DataGridViewCellEventArgs)
        MyBase.DG_CeldaValidada(row, Campo, e)
        For Each c As DataGridViewCell In DG.DG.SelectedCells
            Dim selRow As DataGridViewRow = DG.DG.Rows(c.RowIndex)
            If EsFilaBloqueada(selRow) Then
                RestaurarFilaBloqueada(selRow)
                Continue For
            End If
            ' The comparison uses the value captured from the entered cell. With several rows
            ' selected, each one whose value in this column differs from that start value is
            ' recomputed.
            If selRow.Cells(Campo).Value IsNot Nothing AndAlso Not selRow.Cells(Campo).Value.Equals(valAntCelda) Then
                CalcularTotales(selRow)
            End If

            ' In ListaPrecios mode, EndAsyncProcess already marked every non-blocked row as
            ' modified, so that marking is left untouched here.
            If Not diccionarioFP.ContainsKey("ListaPrecios") Then
                If FilaModificada(selRow) Then
                    selRow.DefaultCellStyle.BackColor = Color.Orange
                    selRow.Cells("Modif").Value = 1
                Else
                    selRow.DefaultCellStyle.BackColor = Color.White
                    selRow.Cells("Modif").Value = 0
                End If
            End If
        Next
        ' Refreshes the footer counts, then clears the edit context so a later recomputation does
        ' not reuse this column.
        SetPieGrilla()
        valAntCelda = Nothing
        celdaEditada = String.Empty
    End Sub

    Protected Friend Overrides Sub DG_SelectionChanged()
        SetPieGrilla()
    End Sub

    ''' <summary>
    ''' Cotizar opens a second instance of this form, limited to the row's code. It inherits the
    ''' list and editability flags. When the row's Cot cell is false, only an information message is
    ''' shown.
    ''' </summary>
    Private Sub DGArt_BotonClick(ByVal row As DataGridViewRow, ByVal campo As String) Handles DG.BotonClick
        Select Case campo
            Case "Cotizar"
                If FuncionesComunes.NNBoolean(row.Cells("Cot").Value) Then
                    ' Procesar dependencia
                    Cursor.Current = Cursors.WaitCursor
                    Dim f As New FrmActualizarRapido
                    Dim sCod As String = FuncionesComunes.NNString(row.Cells("Codigo").Value)
                    ' Passes 0 when the ListaPre filter is not marked. The child form then skips
                    ' forcing a list in Consultar.
                    Dim i As Int16 = FuncionesComunes.NNInt16(If(Not FP.Items("ListaPre").Marcado, 0, FuncionesComunes.NNInt16(FP.Items("ListaPre").ValString)))
                    f.ConLista = ConLista
                    f.CambiarPrecioLista = CambiarPrecioLista
                    f.CambiarTotal = CambiarTotal
                    f.AbrirConsultando(sCod, i)
                    Cursor.Current = Cursors.Default
                Else
                    FrmBase.MsgBox(My.Resources.Mensaje3600, MsgBoxStyle.Information, My.Resources.TituloAdvertencia)
                End If
        End Select
    End Sub


    ''' <summary>
    ''' The data panel's validity date defaults to the server's date when ConFechaVigencia is 1, and
    ''' is empty otherwise.
    ''' </summary>
    Private Sub DP_NecesitoValorPorDefecto(ByVal d As DataItem) Handles DP.NecesitoValorPorDefecto
        Try
            Select Case d.Nombre
                Case "FechaVigencia"
                    If ConFechaVigencia = 1 Then
                        d.Valor(False) = Ent.FechaServer()
                    Else
                        d.Valor(False) = Nothing
                    End If
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Procesar saves, Editar returns to filter editing and discards the loaded data, and
    ''' OcultarIzquierdo closes the form.
    ''' </summary>
    Protected Friend Overrides Sub BTGeneral_HizoClick(ByVal d As DataItem)
        Select Case d.Nombre
            Case "Procesar"
                Grabar()
            Case "Editar"
                AlternarEdicion(My.Resources.ESTADO_EDICION)
            Case "OcultarIzquierdo"
                Me.Close()
        End Select
    End Sub


    Protected Friend Overrides Sub BTOpciones_HizoClick(ByVal d As DataItem)
        Select Case d.Nombre
            Case "Imprimir"
                Imprimir()
            Case "ActualizarProducto"
                ' A checked CKBActPrecio means "not by cost". ActualizarMasivo then recomputes
                ' from the margin column instead of the list price.
                Dim PorCosto As Boolean = Not DP.items("CKBActPrecio").ValBoolean
                ActualizarMasivo(PorCosto)
            Case "ActualizarProductoPorUti"
                ActualizarMasivoPorUti()
            Case Else
                ' Destination buttons carry their destination number in Control.Tag, which
                ' ConfigurarControles sets.
                If d.Nombre.StartsWith("Enviar_") Then
                    mensajeRemoto = ""
                    Dim numDest As Int16 = FuncionesComunes.NNInt16(d.Control.Tag)
                    EnviarADestinos(numDest)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Raises or lowers the price of every grid row that is not yet flagged Modif and not blocked,
    ''' by TXTActPorcentaje percent. Rows already flagged are skipped, so manual edits are not
    ''' changed again. In ListaPrecios mode every non-blocked row starts flagged, so none are
    ''' touched. Each touched row is flagged and recomputed through CalcularTotales.
    ''' </summary>
    Public Sub ActualizarMasivo(Optional ByVal PorCosto As Boolean = True)
        Try
            Dim celdaInfOrigen As String = If(diccionarioFP.ContainsKey("ListaPre"), "PreList", "PreVta")
            Dim celdaSupDestinoBase As String = If(diccionarioFP.ContainsKey("ListaPre"), "PreVtaProvL", "PreVtaProv")
            Dim ActualizarListaPrecios As Boolean = diccionarioFP.ContainsKey("ListaPre")
            Dim precio As Decimal = 0
            Dim preConIva As Decimal = 0
            Dim iva As Decimal = 0
            Dim montoiva As Decimal = 0
            Dim actPrecio As Decimal = DP.items("TXTActPorcentaje").ValDecimal()

            For Each row As DataGridViewRow In DG.DG.Rows
                If Not FuncionesComunes.NNInt16(row.Cells("Modif").Value) = 1 AndAlso Not EsFilaBloqueada(row) Then
                    ' For blocked types the IVA is applied directly. Example: price 100, +10%
                    ' gives 110; with IVARI 21, MontoIVA becomes 23.1 and PreVtaF becomes 133.1.
                    If bloqArt Then
                        precio = FuncionesComunes.NNDecimal(row.Cells(celdaInfOrigen).Value)
                        iva = FuncionesComunes.NNDecimal(row.Cells("IVARI").Value)
                        precio = precio * (1 + (actPrecio / 100))
                        montoiva = (precio / 100) * iva
                        ' A negative result, from a percentage below -100, is floored at 0 before
                        ' the IVA-inclusive price is computed.
                        If precio < 0 Then precio = 0
                        preConIva = precio * (1 + iva / 100)
                        row.Cells(celdaInfOrigen).Value = Math.Round(precio, 4)
                        row.Cells("MontoIVA").Value = Math.Round(montoiva, 4)
                        row.Cells("PreVtaF").Value = Math.Round(preConIva, 4)
                    Else
                        precio = FuncionesComunes.NNDecimal(row.Cells(celdaInfOrigen).Value)
                        ' Example: PreVta 250 with TXTActPorcentaje 8 becomes 270, rounded to 4
                        ' decimals.
                        precio = precio * (1 + (actPrecio / 100))
                        row.Cells(celdaInfOrigen).Value = Math.Round(precio, 4)

                        ' The column named here decides which CalcularTotales branch runs. Naming
                        ' the list-price column recomputes from the new price; naming the margin
                        ' column runs the margin-driven branch.
                        celdaEditada = If(PorCosto, celdaInfOrigen, celdaSupDestinoBase)
                    End If
                    ' Flagging the row keeps it from being adjusted twice and includes it in later
                    ' sends, which select rows with Modif = 1.
                    row.Cells("Modif").Value = 1
                    CalcularTotales(row)
                End If
            Next
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the TXTActPorcUti value into both the margin column and the sale-bonus column of each
    ''' unflagged, non-blocked row. It clears celdaEditada so CalcularTotales takes its default
    ''' CalcularPrecios branch. Blocked rows are excluded by EsFilaBloqueada.
    ''' </summary>
    Public Sub ActualizarMasivoPorUti()
        Try
            Dim celdaInfOrigen As String
            Dim celdaSupDestino As String
            Dim ActualizarListaPrecios As Boolean = diccionarioFP.ContainsKey("ListaPre")
            celdaInfOrigen = If(diccionarioFP.ContainsKey("ListaPre"), "PreVtaProvL", "PreVtaProv")
            celdaSupDestino = If(diccionarioFP.ContainsKey("ListaPre"), "BonifVtaL", "BonifVta")
            Dim actPor As Decimal = DP.items("TXTActPorcUti").ValDecimal()

            For Each row As DataGridViewRow In DG.DG.Rows
                If Not FuncionesComunes.NNInt16(row.Cells("Modif").Value) = 1 AndAlso Not EsFilaBloqueada(row) Then
                    If Not bloqArt Then
                        ' Example: TXTActPorcUti 35 puts 35 into PreVtaProv and BonifVta, or into
                        ' PreVtaProvL and BonifVtaL in list mode.
                        row.Cells(celdaInfOrigen).Value = Math.Round(actPor, 4)
                        row.Cells(celdaSupDestino).Value = Math.Round(actPor, 4)
                        celdaEditada = ""
                    End If
                    row.Cells("Modif").Value = 1
                    CalcularTotales(row)
                End If
            Next
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. The argument selects Consultar, Grabar or Enviar, and Imprimir
    ''' has no work here. Ent.Worker and Ent.WEvent are set first so the data layer can report
    ''' progress through this worker.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Ent.Worker = Worker
        Ent.WEvent = e

        Worker.ReportProgress(0, My.Resources.MsgConsultandoDatos)

        ' Determino el detalle del filtro aplicado para incluirlo en la auditoria de la actualizacion
        Dim DetKey As String = String.Empty
        ' Builds the audit text from the applied filters. Example: filters Rubro=3 and Moneda=USD
        ' with a 5% update give "Rubro: 3|Moneda: USD| Actualizo Precio de 5%.". It is built for
        ' every argument but only used by Grabar and Enviar.
        For Each k As String In filtrosAplicados.Keys
            DetKey &= k & ": " & filtrosAplicados(k) & "|"
        Next

        ' Tomar en cuenta solo si no es 0
        If DP.items("TXTActPorcentaje").ValDecimal <> 0 Then
            DetKey &= " Actualizo Precio de " & DP.items("TXTActPorcentaje").ValString & "%."
        End If

        Select Case e.Argument.ToString()
            Case "Consultar"
                ' A ListaPre filter switches to the price-list query, whose columns carry the
                ' L-suffixed names used elsewhere in list mode.
                If diccionarioFP.ContainsKey("ListaPre") Then
                    dtArt = StockHelper.ConsultarArticulosListaPrecios(diccionarioFP)
                Else
                    dtArt = StockHelper.ConsultarArticulos(diccionarioFP, 0, False, False)
                End If
            Case "Grabar"
                ' Blocked rows are removed before saving. Every other row of dtArt goes to
                ' ModificarPrecios together with its Modif flag.
                Dim dtModif As DataTable = SinBloqueados(dtArt)
                ' Without a list, no list, no validity date and 0 for ArtCosto are passed. With a
                ' list, the loaded StockHelper.ListaPre, the captured date and ArtCosto are used.
                If Not diccionarioFP.ContainsKey("ListaPre") Then
                    resulGrab = StockHelper.ModificarPrecios(dtModif, Nothing, UseCase, DetKey, Nothing, 0)
                Else
                    If Not diccionarioFP.ContainsKey("ListaPrecios") Then
                        resulGrab = StockHelper.ModificarPrecios(dtModif, StockHelper.ListaPre, UseCase, DetKey, NuevaFechaVigencia, ArtCosto)
                    Else
                        resulGrab = StockHelper.ModificarPrecios(dtModif, StockHelper.ListaPre, UseCase, DetKey, NuevaFechaVigencia, ArtCosto)
                    End If
                End If
            ' Each destination gets its own BEStock, connects, and resolves the local user's login
            ' to that database's user number before saving dtArtRemoto. An exception is recorded
            ' against that server and the loop goes on to the next destination.
            Case "Enviar"
                Worker.ReportProgress(0, "Enviando datos...")
                If lsEntornosDest IsNot Nothing AndAlso lsEntornosDest.Count > 0 Then
                    For Each eDest As Entorno In lsEntornosDest
                        Try
                            StockHelperRemoto = New BEStock(eDest)
                            StockHelperRemoto.EN.Conectar()
                            StockHelperRemoto.EN.Usuario.NUMERO_ = StockHelperRemoto.EN.GetUsusarioXLogin(StockHelperRemoto.EN.Usuario.LOGIN_)
                            If Not diccionarioFP.ContainsKey("ListaPre") Then
                                resulGrab = StockHelperRemoto.ModificarPrecios(dtArtRemoto, Nothing, UseCase, DetKey, Nothing, 0)
                            Else
                                If Not diccionarioFP.ContainsKey("ListaPrecios") Then
                                    resulGrab = StockHelperRemoto.ModificarPrecios(dtArtRemoto, StockHelper.ListaPre, UseCase, DetKey, NuevaFechaVigencia, 0)
                                Else
                                    resulGrab = StockHelperRemoto.ModificarPrecios(dtArtRemoto, StockHelper.ListaPre, UseCase, DetKey, NuevaFechaVigencia, 0)
                                End If
                            End If

                            If resulGrab Then
                                resultExito &= StockHelperRemoto.EN.Server & vbNewLine
                                If eDest.Seccion <> "" Then
                                    ' The report and mail work touch form components, so they are
                                    ' marshalled to the UI thread with Invoke. Seccion supplies
                                    ' the recipients.
                                    Me.Invoke(New Action(Of String)(AddressOf EnviarListaPorMail), eDest.Seccion)
                                End If
                            Else
                                resultFallo &= StockHelperRemoto.EN.Server & vbNewLine
                            End If
                        Catch ex As Exception
                            resultFallo &= StockHelperRemoto.EN.Server & ": " & ex.Message & vbNewLine
                            resulGrab = False
                        End Try
                    Next
                    ' Headers are added only to lists that have entries, because EndAsyncProcess
                    ' tests these strings for emptiness.
                    If resultExito <> "" Then
                        resultExito = "Se Modificaron con Exito: " & vbNewLine & resultExito
                    End If
                    If resultFallo <> "" Then
                        resultFallo = "ERROR, no se Impactaron: " & vbNewLine & resultFallo
                    End If
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Runs on the UI thread after the worker finishes and branches on the same operation name. Any
    ''' exception goes to the shared handler.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        Try
            Select Case CurrentAsyncProcess
                Case "Consultar"
                    ' Totals are reset before summing, so a new query never adds to the previous
                    ' one.
                    canArt = 0
                    valAct = Nothing
                    valRes = Nothing
                    valPor = Nothing

                    ' Valores
                    If dtArt.Rows.Count > 0 Then
                        ' Columns computed or split on the client are added to the freshly queried
                        ' table. Bloq and Modif are hidden grid columns used for blocking and
                        ' change tracking.
                        dtArt.Columns.Add("PNeto", Type.GetType("System.String"))
                        dtArt.Columns.Add("BonifVtaAdic", Type.GetType("System.String"))
                        dtArt.Columns.Add("MontoIVA", Type.GetType("System.Decimal"))
                        dtArt.Columns.Add("PreVtaF", Type.GetType("System.Decimal"))
                        dtArt.Columns.Add("Modif", Type.GetType("System.Int16"))
                        dtArt.Columns.Add("Bloq", Type.GetType("System.Boolean"))

                        For Each row As DataRow In dtArt.Rows
                            ' List mode reads PreList, BonifL and BonifVtaL, and plain mode reads
                            ' PreVta, Bonif and BonifVta.
                            Dim celdaInfOrigen As String = If(diccionarioFP.ContainsKey("ListaPre"), "PreList", "PreVta")
                            Dim celdaInfDestino As String = If(diccionarioFP.ContainsKey("ListaPre"), "BonifL", "Bonif")
                            Dim celdaSupDestino As String = If(diccionarioFP.ContainsKey("ListaPre"), "BonifVtaL", "BonifVta")
                            ' Despite its name, preMargen is the IVA amount. Example: PreList 200
                            ' with IVARI 21 gives 42, so PreVtaF is 242.
                            Dim preMargen As Decimal = FuncionesComunes.NNDecimal(row("IVARI")) * FuncionesComunes.NNDecimal(row(celdaInfOrigen)) / 100
                            totArt = FuncionesComunes.NNDecimal(row(celdaInfOrigen)) + preMargen
                            ' A bonus chain is split at its last "+". Example: "10+5+3" leaves
                            ' "10+5" in the bonus column and moves "3" to PNeto. A value without
                            ' "+" is kept whole and PNeto stays empty.
                            Dim strPrecio As String = FuncionesComunes.NNString(row(celdaInfDestino))
                            If strPrecio <> "" Then
                                Dim srtprec() As String = strPrecio.Split("+"c)
                                If srtprec.Count > 1 Then
                                    row(celdaInfDestino) = strPrecio.Substring(0, strPrecio.LastIndexOf("+"))
                                    row("PNeto") = srtprec(srtprec.Count - 1)
                                End If
                            End If

                            ' The sale-bonus chain is split the same way. Example: "20+2" keeps
                            ' "20" and moves "2" to BonifVtaAdic.
                            Dim strBonifVta As String = FuncionesComunes.NNString(row(celdaSupDestino))
                            If strBonifVta <> "" Then
                                Dim arrBonif() As String = strBonifVta.Split("+"c)
                                If arrBonif.Count > 1 Then
                                    row(celdaSupDestino) = strBonifVta.Substring(0, strBonifVta.LastIndexOf("+"))
                                    row("BonifVtaAdic") = arrBonif(arrBonif.Count - 1)
                                End If
                            End If

                            row("MontoIVA") = Math.Round(preMargen, 4)
                            row("PreVtaF") = Math.Round(totArt, 4)
                            valAct += FuncionesComunes.NNDecimal(row("PreVtaF"))

                            ' Blocking is decided per row from its code range and product type,
                            ' both read from the queried data.
                            row("Bloq") = ArticuloBloqueado(FuncionesComunes.NNString(row("Codigo")), FuncionesComunes.NNInt32(row("Tipo")))

                            row("Modif") = 0
                            ' In ListaPrecios mode every non-blocked row starts flagged as
                            ' modified, so saving and sending include them without edits.
                            If diccionarioFP.ContainsKey("ListaPrecios") AndAlso Not FuncionesComunes.NNBoolean(row("Bloq")) Then
                                row("Modif") = 1
                            End If

                        Next
                        ' The snapshot is taken after splitting and totals, so FilaModificada
                        ' compares like with like.
                        dtArtOriginal = dtArt.Copy()
                        AlternarEdicion(My.Resources.ESTADO_EDICION_COMPLETA)
                    Else
                        ' With no rows only a message is shown. The panel totals and buttons below
                        ' are still updated, with zero values.
                        FrmBase.MsgBox(My.Resources.MsgNoHayArticulos, MsgBoxStyle.Information, My.Resources.TituloAdvertencia)
                    End If

                    ' Grilla
                    canArt = dtArt.Rows.Count

                    ' Panel de Datos
                    With DP
                        .items("TXTCantArticulos").Valor(False) = Math.Round(CDec(canArt), 4)
                        .items("TXTVtaNoEfec").Valor(False) = Math.Round(valAct, 4)
                        ' Actual and resulting totals start equal and the difference starts at
                        ' zero. CalcularTotales updates the last two as rows change.
                        .items("TXTVtaEfec").Valor(False) = Math.Round(valAct, 4)
                        .items("TXTTotalDif").Valor(False) = 0
                    End With

                    ' Botonera General
                    With BTGeneral
                        ' These buttons are revealed even when the query returned no rows.
                        .Items("Procesar").Control.Visible = True
                        .Items("Editar").Control.Visible = True
                    End With

                    ' Botonera de Opciones
                    With BTOpciones
                        .Items("Imprimir").Control.Enabled = True
                        .Items("ActualizarProducto").Control.Enabled = True
                        .Items("ActualizarProductoPorUti").Control.Enabled = True

                        ' Destinos
                        For Each row As DataRow In dtDestinos.Rows
                            ' Destination buttons start disabled in ConfigurarControles and become
                            ' usable only after a query.
                            .Items("Enviar_" & FuncionesComunes.NNString(row("NUMERO"))).Control.Enabled = True
                        Next
                    End With

                ' After a successful save, if any destination buttons exist, a Yes/No prompt is
                ' shown. A Yes sends to every destination with Envio = True, and the requery then
                ' happens when the send finishes. Without destinations, an information message is
                ' shown and the data is queried again.
                Case "Grabar"
                    If resulGrab Then
                        Dim haydest As Boolean = False
                        For Each dat As DataItem In BTOpciones.Items
                            If dat.Nombre.StartsWith("Enviar_") Then
                                haydest = True
                                Exit For
                            End If
                        Next
                        If haydest Then
                            If FrmBase.MsgBox(My.Resources.MsgS59, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.TituloAdvertencia) = MsgBoxResult.Yes Then
                                EnviarADestinos()
                            End If
                        Else
                            FrmBase.MsgBox(My.Resources.MsgS60, MsgBoxStyle.Information, My.Resources.TituloAdvertencia, , , 1)
                            Consultar()
                        End If
                    End If
                ' The message depends on which result lists are empty, and none is shown when both
                ' are. The data is always queried again afterwards.
                Case "Enviar"
                    If resultFallo = "" AndAlso resultExito <> "" Then
                        FrmBase.MsgBox(My.Resources.MsgS63, MsgBoxStyle.Information, My.Resources.TituloInformacion, , , 1)
                    ElseIf resultFallo <> "" AndAlso resultExito <> "" Then
                        FrmBase.MsgBox(resultExito & vbNewLine & resultFallo, MsgBoxStyle.Information, My.Resources.TituloAdvertencia, , , 1)
                    ElseIf resultFallo <> "" AndAlso resultExito = "" Then
                        FrmBase.MsgBox(My.Resources.MsgS62, MsgBoxStyle.Information, My.Resources.Titulo3467, , , 1)
                    End If
                    Consultar()
                ' The report uses the grid's current table view, so it shows unsaved edits. It
                ' lists the L-suffixed list columns together with PreVtaProv.
                Case "Imprimir"
                    ' Fast Reportes
                    With FastReportes1
                        .PH = Ent.PH
                        .Items.Clear()
                        .Items.Add("Codigo", My.Resources.STRCODIGO, 8, "")
                        .Items.Add("Detalle", My.Resources.STRDETALLE, 20, "")
                        .Items.Add("PorUti", My.Resources.R_PORUTI, 8, "#,##0.00")
                        .Items.Add("BonifL", "Bonif.", 8, "")
                        .Items.Add("PrecioFL", "P. Neto", 8, "")
                        .Items.Add("BonifVtaL", "Bonif. Vta.", 8, "")
                        .Items.Add("PreVtaProv", "Margen", 8, "")
                        .Items.Add("PreList", My.Resources.R_PREFINAL, 9, "#,##0.00")
                        .Items.Add("IVARI", "IVARI", 6, "")
                        .Items.Add("MontoIVA", "Monto IVA", 8, "#,##0.00")
                        .Items.Add("PreVtaF", My.Resources.R_PRECIOFINAL, 9, "#,##0.00")
                        .dv = DG.GetDataTable.DefaultView
                        .Imagen = FuncionesFront.ByteToImage(Ent.Logo)
                        .Titulo = My.Resources.ACTUALIZAR_PRECIOS
                        .Filtros = FP.FiltrosAplicados
                        .Fecha = My.Resources.R_FECHA & DateTime.Now.ToShortDateString
                        .Total = My.Resources.R_CANTARTICULOS & FuncionesComunes.NNString(canArt)
                        .PieDePagina = Ent.Empresa.NOMBRE_ & My.Resources.R_PAGINADE & Ent.Usuario.NOMBRE_
                        .FontSize = 8
                        .PreView()
                    End With
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Creates the list, product-type and profile objects, then reads the block parameter. When it
    ''' exists, NUMER1 and NUMER2 become the blocked code range, TEXTO1 is stored in BLOQCLAVE and
    ''' TEXTO2 is the list of exempt types. Without it, every blocking rule is off.
    ''' </summary>
    Private Sub InicializarForm()
        StockHelper.ListaPre = New LISTAPRECIOS(Ent)
        tipArt = New TIPO_PRODUCTO(Ent2)
        perfil = New PERFILES(Ent3)

        bloqArt = False
        bloqParametro = False
        bloqPerf = False

        If Ent.PH.Setear("TSTOCK.ART.BLOQBAJAS") Then
            BLOQDESDE = Convert.ToInt64(Ent.PH.NUMER1_)
            BLOQHASTA = Convert.ToInt64(Ent.PH.NUMER2_)
            BLOQCLAVE = Ent.PH.TEXTO1_
            BLOQTIPPRO = Ent.PH.TEXTO2_
            bloqParametro = True
        Else
            BLOQDESDE = 0
            BLOQHASTA = 0
            BLOQCLAVE = String.Empty
            BLOQTIPPRO = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Builds the filter panel, grid, data panel and both button bars. The grid holds both the
    ''' plain and the L-suffixed list versions of the price columns, and AlternarEdicion later hides
    ''' one set according to the query mode.
    ''' </summary>
    Private Sub ConfigurarControles()
        ' Filtros
        With Me.FP
            .Columnas = 4
            .PH = Ent.PH
            .Height = 180
            .Items.Add("Codigo", "Código", TiposDeControl.TextoLibre, , True, , Type.GetType("System.String"))
            .Items.Add("CODIGOHASTA", "Codigo Hasta", TiposDeControl.TextoLibre, , True, , Type.GetType("System.String"))
            .Items.Add("Detalle", "Detalle", TiposDeControl.Check, , False, , Type.GetType("System.Boolean"))
            .Items.Add("Perfil", "Perfil", TiposDeControl.Combo, , Not bloqParametro, , Type.GetType("System.Int32"))
            .Items.Add("CodigoTipo", "Tipo de Producto", TiposDeControl.Combo, , Not bloqParametro, , Type.GetType("System.Int32"))
            .Items.Add("Cliente", "Cliente", TiposDeControl.TextoBusqueda, , True, , Type.GetType("System.String"))
            .Items.Add("Moneda", My.Resources.STRMONEDA, TiposDeControl.TextoBusqueda, , True, , Type.GetType("System.String"))
            .Items.Add("Proveedor", My.Resources.STRPROVEEDOR, TiposDeControl.TextoBusqueda, , True, , Type.GetType("System.String"))
            .Items.Add("ListaPre", "Lista", TiposDeControl.TextoBusqueda, , Not ConLista, , Type.GetType("System.String"))
            .Items.Add("ListaPrecios", "Lista de precios", TiposDeControl.TextoBusqueda, , True, , Type.GetType("System.String"))
            .Items.Add("Rubro", My.Resources.STRRUBRO, TiposDeControl.TextoBusqueda, , True, , Type.GetType("System.String"))
            .Items.Add("SubRubro", My.Resources.STRSUBRUBRO, TiposDeControl.TextoBusqueda, , True, , Type.GetType("System.String"))
            .Items.Add("Linea", My.Resources.STRCODIGOLINEA, TiposDeControl.Check, , True, , Type.GetType("System.Boolean"))
            .Items.Add("FechaVig", "Fecha Vigencia", TiposDeControl.Check, , True, , Type.GetType("System.Boolean"))
            .Items.Add("CodAlfa", "Cod. Alfanumerico", TiposDeControl.Numerico, , True, , Type.GetType("System.Int32"))
            .Items.Add("Partida", "Partida", TiposDeControl.Numerico, , True, , Type.GetType("System.Int32"))
            .Items.Add("Fabricante", My.Resources.STRFABRICANTE, TiposDeControl.Check, , True, , Type.GetType("System.Boolean"))
            .ReCrearControles()
            ' Runs after the controls are recreated because it needs the product-type combo's
            ' current value.
            AplicarBloqueoFiltros()
        End With

        ' Grilla
        With Me.DG
            .PH = Ent.PH
            .Items.Add("Codigo", My.Resources.STRCODIGO, 7, String.Empty).SoloLectura = True
            .Items.Add("Detalle", My.Resources.STRDETALLE, 15, String.Empty).SoloLectura = True
            .Items.Add("Moneda", My.Resources.STRMONEDA, 3, String.Empty).SoloLectura = True
            ' The Cotizar column exists only when ConComposicion is set. DGArt_BotonClick reads
            ' the hidden Cot cell to decide whether to open it.
            If ConComposicion Then
                With .Items.Add("Cotizar", "Comp?", 3, String.Empty)
                    .TipoControl = TiposDeControl.Visual_SinTexto
                    .SoloLectura = True
                End With
            End If
            .Items.Add("PorUti", "% Utilidad", 7, "##0.00")
            .Items.Add("Bonif", "Bonificación", 8, String.Empty).TipoControl = TiposDeControl.TextoLibre
            .Items.Add("BonifL", "Bonificación", 8, String.Empty).TipoControl = TiposDeControl.TextoLibre
            .Items.Add("PNeto", "Precio + Iva", 7, String.Empty).TipoControl = TiposDeControl.TextoLibre
            .Items.Add("PrecioF", "Precio Neto", 7, String.Empty).SoloLectura = True
            .Items.Add("PrecioFL", "Precio Neto", 7, String.Empty).SoloLectura = True
            .Items.Add("BonifVta", "Bonif. Venta", 8, String.Empty).TipoControl = TiposDeControl.TextoLibre
            .Items.Add("BonifVtaL", "Bonif. Venta", 8, String.Empty).TipoControl = TiposDeControl.TextoLibre
            .Items.Add("BonifVtaAdic", "Bonif. Adic.", 7, String.Empty).TipoControl = TiposDeControl.TextoLibre
            .Items.Add("PreVtaProv", "Margen de Ganancia", 7, String.Empty).SoloLectura = True
            .Items.Add("PreVtaProvL", "Margen de Ganancia", 7, String.Empty).SoloLectura = True
            .Items.Add("PreVta", "Precio de Lista", 7, "##0.00").SoloLectura = Not CambiarPrecioLista
            .Items.Add("PreList", "Precio de Lista", 7, "##0.00").SoloLectura = Not CambiarPrecioLista
            .Items.Add("IVARI", "IVARI", 6, String.Empty).SoloLectura = True
            .Items.Add("MontoIVA", "Monto IVA", 7, "##0.00").SoloLectura = True
            .Items.Add("PreVtaF", My.Resources.R_PRECIOFINAL, 7, "##0.00").SoloLectura = Not CambiarTotal

            ' FechaVigencia is added at most once. It is always present with ConFechaVigencia = 1,
            ' and otherwise only when blocking is configured, in which case AlternarEdicion shows
            ' it only for blocked types.
            If ConFechaVigencia = 1 Then
                .Items.Add("FechaVigencia", "Fecha Vigencia", 7, String.Empty).SoloLectura = True
            End If
            ' These hidden columns must exist in the grid because the code reads and writes their
            ' cells by name.
            .Items.Add("Modif", String.Empty, TiposDeControl.TextoLibre, , True).Oculto = True
            .Items.Add("Cot", String.Empty, TiposDeControl.TextoLibre, , True).Oculto = True
            .Items.Add("Bloq", String.Empty, TiposDeControl.TextoLibre, , True).Oculto = True

            If bloqParametro Then
                .Items.Add("SelectBloq", My.Resources.STRSELECCIONAR, 6, String.Empty).TipoControl = TiposDeControl.TextoLibre

                If ConFechaVigencia <> 1 Then
                    .Items.Add("FechaVigencia", My.Resources.STRVIGENCIA, 8, String.Empty, Type.GetType("System.DateTime")).SoloLectura = True
                End If
            End If

            .Tipo = TiposDeGrillas.Baja
        End With

        ' Only when blocking is configured, these handlers cancel edits on blocked rows and draw
        ' them grey.
        If bloqParametro Then
            AddHandler DG.DG.CellBeginEdit, AddressOf DG_CellBeginEditBloqueo
            AddHandler DG.DG.CellFormatting, AddressOf DG_CellFormattingBloqueo
        End If

        ' Panel de Datos
        With Me.DP
            .columnas = 4
            .PH = Ent.PH
            .alturaAutomatica = False
            .Height = 95
            .items.Add("TXTCantArticulos", My.Resources.STRCANTMUEST, TiposDeControl.TextoLibre, , True, , Type.GetType("System.Int32"), , , True).Formato = "Numero"
            .items.Add("TXTVtaNoEfec", My.Resources.STRVALACTUAL, TiposDeControl.TextoLibre, , True, , Type.GetType("System.Decimal"), , , True).Formato = "0.00"
            .items.Add("TXTVtaEfec", My.Resources.STRVALRESULT, TiposDeControl.TextoLibre, , True, , Type.GetType("System.Decimal"), , , True).Formato = "0.00"
            .items.Add("TXTTotalDif", My.Resources.STRDIFERENCIAL, TiposDeControl.TextoLibre, , True, , Type.GetType("System.Decimal"), , , True).Formato = "Numero"
            .items.Add("TXTActPorcentaje", My.Resources.STRACTPOR, TiposDeControl.Numerico, , True)
            .items.Add("CKBActPrecio", My.Resources.STRACTUALIZARCOSTO, TiposDeControl.Check, , True)
            .items.Add("TXTActPorcUti", My.Resources.STRACTUTI, TiposDeControl.Numerico, , True)
            .items.Add("FechaVigencia", My.Resources.STRVIGENCIA, TiposDeControl.Calendario, , True, , Type.GetType("System.DateTime"))
            .ReCrearControles()
            ' The data panel is set up as a new entry, and its defaults are applied through
            ' DP_NecesitoValorPorDefecto.
            .Estado = EstadosPanel.Nuevo
            .SetearValoresPorDefecto()
        End With

        ' Botonera de Opciones
        With Me.BTOpciones
            .Items.Clear()
            .Items.Add("Imprimir", My.Resources.STRIMPRIMIR, TiposDeControl.Visual_SinTexto, , True)
            .Items.Add("ActualizarProducto", My.Resources.STR75ACTUALIZAR, TiposDeControl.Visual_SinTexto, , True).Grupo = "Actualizar"
            .Items.Add("ActualizarProductoPorUti", My.Resources.STR76ACTUALIZARPORUTI, TiposDeControl.Visual_SinTexto, , True, , , , "Actualizar")
            ' Traer destinos publicados
            dtDestinos = StockHelper.ConsultarDestinosDeNovedadPublicada()
            ' One Enviar_ button per published destination. The buttons are grouped under "Enviar"
            ' and named with the trimmed destination number.
            For Each r As DataRow In dtDestinos.Rows
                .Items.Add("Enviar_" & FuncionesComunes.NNString(r("Numero")).Trim, My.Resources.STR74ENVIAR & FuncionesComunes.NNString(r("Descripcio")), TiposDeControl.Visual_SinTexto, , True).Grupo = "Enviar"
            Next
            .ReCrearControles()

            .Items("Imprimir").Control.Enabled = False
            .Items("ActualizarProducto").Control.Enabled = False
            .Items("ActualizarProductoPorUti").Control.Enabled = False

            ' Destinos
            For Each r As DataRow In dtDestinos.Rows
                .Items("Enviar_" & FuncionesComunes.NNString(r("Numero"))).Control.Enabled = False
                ' The destination number is kept in Tag and read back in BTOpciones_HizoClick.
                .Items("Enviar_" & FuncionesComunes.NNString(r("Numero"))).Control.Tag = FuncionesComunes.NNInt16(r("Numero"))
            Next
        End With
        ' Options are hidden to match the product type selected by default.
        bloqArt = TipoProductoBloqueado(FP.Items("CodigoTipo").ValInt32)
        AplicarBloqueoOpciones()

        ' Botonera General
        With BTGeneral
            .Items.Clear()
            .Items.Add("Procesar", My.Resources.STR82PROCESAR, TiposDeControl.Visual_SinTexto, , True)
            .Items.Add("Editar", My.Resources.EDITAR, TiposDeControl.Visual_SinTexto, , True)
            .Items.Add("OcultarIzquierdo", My.Resources.STR89VOLVER, TiposDeControl.Visual_SinTexto, , True)
            .ReCrearControles()
            ' Save and Edit remain hidden until a query result is shown.
            .Items("Procesar").Control.Visible = False
            .Items("Editar").Control.Visible = False
        End With
    End Sub

    ''' <summary>
    ''' If the form was opened with a list, that list is pushed into the ListaPre filter first. The
    ''' filters are then snapshotted. For a blocked product type, CodAlfa and Partida are dropped
    ''' and a non-zero list is required, or a message is shown and nothing runs. If the worker is
    ''' busy, the request is silently ignored.
    ''' </summary>
    Private Sub Consultar()
        If listaPrecios <> 0 Then
            Dim itemLista As DataItem = FP.Items("ListaPre")
            itemLista.Valor(False) = listaPrecios
            FP_BuscadorPresionaEnter(itemLista)

            With StockHelper.ListaPre
                .NUMERO_ = listaPrecios
                .Validar()
            End With
        End If

        DG.Reset()
        filtrosAplicados = FP.FiltrosAplicados
        diccionarioFP = FP.Filtros
        ' Blocking is re-evaluated from the current combo value, because the user may have changed
        ' it since the form loaded.
        bloqArt = TipoProductoBloqueado(FP.Items("CodigoTipo").ValInt32)
        If bloqArt Then
            diccionarioFP.Remove("CodAlfa")
            diccionarioFP.Remove("Partida")
            ' Exigir Lista de Precios
            If Not diccionarioFP.ContainsKey("ListaPre") AndAlso listaPrecios <> 0 Then
                diccionarioFP.Add("ListaPre", listaPrecios)
            End If
            ' Example: a blocked type with no ListaPre filter and listaPrecios 0 stops here. With
            ' listaPrecios 4, that list is added and the query proceeds.
            If Not diccionarioFP.ContainsKey("ListaPre") OrElse FuncionesComunes.NNInt32(diccionarioFP.Item("ListaPre")) = 0 Then
                FrmBase.MsgBox(My.Resources.S1961, MsgBoxStyle.Information, My.Resources.TituloAdvertencia)
                Exit Sub
            End If
        End If
        AplicarBloqueoOpciones()
        If Not String.IsNullOrEmpty(codArtCompuesto) Then
            ' Restricts the query to the code given by AbrirConsultando.
            diccionarioFP.Add("CodArtComp", codArtCompuesto)
        End If
        If Not BW1.IsBusy Then BW1.RunWorkerAsync("Consultar")
    End Sub

    ''' <summary>
    ''' Toggles between two modes. ESTADO_EDICION re-enables the filters and discards the loaded
    ''' data and totals. ESTADO_EDICION_COMPLETA binds dtArt to the grid and shows the column set
    ''' that matches the query mode.
    ''' </summary>
    Private Sub AlternarEdicion(ByVal estado As String)
        Try
            ' Alternar entre la edicion de los filtros y la edicion de la grilla con los datos.
            If estado = My.Resources.ESTADO_EDICION Then
                FP.Enabled = True
                Me.DG.Enabled = False
                DG.Reset()
                dtArt = Nothing
                dtArtOriginal = Nothing

                With DP
                    .items("TXTCantArticulos").Valor(False) = 0
                    .items("TXTVtaNoEfec").Valor(False) = 0
                    .items("TXTVtaEfec").Valor(False) = 0
                    .items("TXTTotalDif").Valor(False) = 0
                End With

                With BTOpciones
                    .Items("Imprimir").Control.Enabled = False
                    .Items("ActualizarProducto").Control.Enabled = False
                    .Items("ActualizarProductoPorUti").Control.Enabled = False
                End With

                With BTGeneral
                    .Items("Procesar").Control.Visible = False
                    .Items("Editar").Control.Visible = False
                    .Items("OcultarIzquierdo").Control.Visible = True
                End With
            ElseIf estado = My.Resources.ESTADO_EDICION_COMPLETA Then
                With DG
                    .DSource = dtArt
                    .Tipo = TiposDeGrillas.Alta
                    .PuedeAgregar = False
                    .PuedeEliminar = False
                    .EnterComoTABEdicion = False
                    .EnterComoTABConsulta = False
                    ' List mode shows the L-suffixed columns and hides the plain ones, and plain
                    ' mode does the reverse, so only one price column set is visible.
                    If diccionarioFP.ContainsKey("ListaPre") Then
                        .Items("Bonif").Oculto = True
                        .Items("PrecioF").Oculto = True
                        .Items("BonifVta").Oculto = True
                        .Items("PreVtaProv").Oculto = True
                        .Items("PreVta").Oculto = True
                        .Items("BonifL").Oculto = False
                        .Items("PrecioFL").Oculto = False
                        .Items("BonifVtaL").Oculto = False
                        .Items("PreVtaProvL").Oculto = False
                        .Items("PreList").Oculto = False
                    Else
                        .Items("Bonif").Oculto = False
                        .Items("PrecioF").Oculto = False
                        .Items("BonifVta").Oculto = False
                        .Items("PreVtaProv").Oculto = False
                        .Items("PreVta").Oculto = False
                        .Items("BonifL").Oculto = True
                        .Items("PrecioFL").Oculto = True
                        .Items("BonifVtaL").Oculto = True
                        .Items("PreVtaProvL").Oculto = True
                        .Items("PreList").Oculto = True
                    End If
                    ' Blocked types hide the utility and bonus columns. PreList and PreVtaF become
                    ' editable whatever CambiarPrecioLista and CambiarTotal say. Example: with
                    ' CambiarTotal False, PreVtaF is read-only for normal types but editable when
                    ' bloqArt is True.
                    .Items("PorUti").Oculto = bloqArt
                    .Items("PNeto").Oculto = bloqArt
                    .Items("BonifVtaAdic").Oculto = bloqArt
                    .Items("PreList").SoloLectura = Not bloqArt AndAlso Not CambiarPrecioLista
                    .Items("PreVtaF").SoloLectura = Not bloqArt AndAlso Not CambiarTotal
                    If bloqArt Then
                        .Items("BonifL").Oculto = True
                        .Items("PrecioFL").Oculto = True
                        .Items("BonifVtaL").Oculto = True
                        .Items("PreVtaProvL").Oculto = True
                    End If
                    ' SelectBloq is shown only for blocked types. FechaVigencia is also toggled,
                    ' unless ConFechaVigencia = 1 already keeps it permanently visible.
                    If bloqParametro Then
                        .Items("SelectBloq").Oculto = Not bloqArt
                        If ConFechaVigencia <> 1 Then
                            .Items("FechaVigencia").Oculto = Not bloqArt
                        End If
                    End If
                    .SetearGrilla()
                    .MuestraCabeceraDeFila = True
                End With

                DG.Enabled = True
                FP.Enabled = False
                With BTGeneral
                    .Items("Procesar").Control.Visible = True
                    .Items("Editar").Control.Visible = True
                    .Items("OcultarIzquierdo").Control.Visible = False
                End With
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The date is read on the UI thread before the worker starts.
    ''' </summary>
    Private Sub Grabar()
        Try
            NuevaFechaVigencia = DP.items("FechaVigencia").ValDateTime
            If Not BW1.IsBusy Then BW1.RunWorkerAsync("Grabar")
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    Private Sub Imprimir()
        Try
            ' Printing requires loaded rows. Otherwise a message is shown.
            If Not (Me.dtArt Is Nothing OrElse Me.dtArt.Rows.Count <= 0) Then
                ' Ejecutar estado
                If Not BW1.IsBusy Then
                    ' Mostrar el estado del proceso
                    BW1.RunWorkerAsync("Imprimir")
                End If
            Else
                FrmBase.MsgBox("No hay datos para imprimir.", MsgBoxStyle.Information, My.Resources.TituloAdvertencia)
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Without the parameter nothing is blocked. With it, no selected type (0 or less) counts as
    ''' blocked, and so does every type not listed as exempt. Example: BLOQTIPPRO "3;7" leaves types
    ''' 3 and 7 open, and type 5 and type 0 are blocked.
    ''' </summary>
    Private Function TipoProductoBloqueado(ByVal tipo As Integer) As Boolean
        If Not bloqParametro Then Return False
        If tipo <= 0 Then Return True
        Return Not TipoProductoExceptuado(tipo)
    End Function

    ''' <summary>
    ''' Splits on commas and semicolons and skips blank entries. Example: "3, 7;" yields 3 and 7. An
    ''' empty or whitespace list exempts nothing.
    ''' </summary>
    Private Function TipoProductoExceptuado(ByVal tipo As Integer) As Boolean
        If String.IsNullOrWhiteSpace(BLOQTIPPRO) Then Return False

        Dim tipos() As String = BLOQTIPPRO.Split(New Char() {","c, ";"c})
        For Each t As String In tipos
            If t.Trim = String.Empty Then Continue For
            If FuncionesComunes.NNInt32(t.Trim) = tipo Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' A row is blocked only when the range is valid, its code falls inside it inclusively, and its
    ''' type is not exempt. Example: range 1000–1999 with exemption "3": code "1500" of type 5 is
    ''' blocked, the same code of type 3 is not, and "2500" is never blocked.
    ''' </summary>
    Private Function ArticuloBloqueado(ByVal codigo As String, ByVal tipo As Integer) As Boolean
        If Not bloqParametro OrElse BLOQDESDE <= 0 OrElse BLOQHASTA <= BLOQDESDE Then Return False
        Dim cod As Double = FuncionesComunes.Val(codigo)
        If cod < BLOQDESDE OrElse cod > BLOQHASTA Then Return False

        ' El codigo esta en el rango bloqueado, salvo excepciones por tipo de producto
        Return Not TipoProductoExceptuado(tipo)
    End Function

    ''' <summary>
    ''' Guards against missing rows, the header index and a grid without a Bloq column before
    ''' reading the flag.
    ''' </summary>
    Private Function EsFilaBloqueada(ByVal row As DataGridViewRow) As Boolean
        Return row IsNot Nothing _
            AndAlso row.Index >= 0 _
            AndAlso DG.DG.Columns.Contains("Bloq") _
            AndAlso FuncionesComunes.NNBoolean(row.Cells("Bloq").Value)
    End Function

    ''' <summary>
    ''' Returns a new table with the same schema and only the unblocked rows. A null table, or one
    ''' without a Bloq column, is returned unchanged as the same instance.
    ''' </summary>
    Private Function SinBloqueados(ByVal dt As DataTable) As DataTable
        If dt Is Nothing OrElse Not dt.Columns.Contains("Bloq") Then Return dt
        Dim res As DataTable = dt.Clone
        For Each r As DataRow In dt.Rows
            If Not FuncionesComunes.NNBoolean(r("Bloq")) Then
                res.ImportRow(r)
            End If
        Next
        Return res
    End Function

    ''' <summary>
    ''' Copies every grid column of the first snapshot row with the same code back into the grid
    ''' row. Modif is reset to 0 even if no snapshot row matches.
    ''' </summary>
    Private Sub RestaurarFilaBloqueada(ByVal row As DataGridViewRow)
        Dim codFila As String = FuncionesComunes.NNString(row.Cells("Codigo").Value)
        For Each odr As DataRow In dtArtOriginal.Rows
            If FuncionesComunes.NNString(odr("Codigo")) = codFila Then
                For Each col As DataColumn In dtArtOriginal.Columns
                    If DG.DG.Columns.Contains(col.ColumnName) Then
                        row.Cells(col.ColumnName).Value = odr(col.ColumnName)
                    End If
                Next
                Exit For
            End If
        Next
        row.Cells("Modif").Value = 0
    End Sub

    ''' <summary>
    ''' Cancelling at edit start keeps blocked rows from ever entering edit mode.
    ''' </summary>
    Private Sub DG_CellBeginEditBloqueo(sender As Object, e As DataGridViewCellCancelEventArgs)
        If e.RowIndex < 0 Then Exit Sub
        If EsFilaBloqueada(DG.DG.Rows(e.RowIndex)) Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' Only the display style changes; the cell values are untouched.
    ''' </summary>
    Private Sub DG_CellFormattingBloqueo(sender As Object, e As DataGridViewCellFormattingEventArgs)
        If e.RowIndex < 0 Then Exit Sub
        If EsFilaBloqueada(DG.DG.Rows(e.RowIndex)) Then
            e.CellStyle.BackColor = Color.Gainsboro
            e.CellStyle.ForeColor = Color.DimGray
        End If
    End Sub

    ''' <summary>
    ''' CodAlfa and Partida filters are hidden for blocked types, which Consultar also removes from
    ''' the filter snapshot.
    ''' </summary>
    Private Sub AplicarBloqueoFiltros()
        Dim ocult As Boolean = TipoProductoBloqueado(FP.Items("CodigoTipo").ValInt32)
        FP.Ocultar(FP.Items("CodAlfa"), ocult)
        FP.Ocultar(FP.Items("Partida"), ocult)
    End Sub

    ''' <summary>
    ''' Blocked types hide the cost checkbox, the utility percentage and the utility update button.
    ''' Only the plain percentage update remains.
    ''' </summary>
    Private Sub AplicarBloqueoOpciones()
        DP.Ocultar(DP.items("CKBActPrecio"), bloqArt)
        DP.Ocultar(DP.items("TXTActPorcUti"), bloqArt)
        BTOpciones.Items("ActualizarProductoPorUti").Control.Visible = Not bloqArt
    End Sub

    ''' <summary>
    ''' Example footer: "Registros Seleccionados: 3 de 12, bloq: 2" means 3 selected grid rows, 12
    ''' rows flagged Modif = 1 and 2 blocked rows in dtArt.
    ''' </summary>
    Private Sub SetPieGrilla()
        DG.Pie = "Registros Seleccionados: " & DG.FilasSeleccionadas.Count.ToString & " de " & dtArt.Select("Modif = 1").Count.ToString

        Dim nBloq As Integer = If(dtArt.Columns.Contains("Bloq"), dtArt.Select("Bloq = True").Length, 0)
        If nBloq > 0 Then DG.Pie &= ", bloq: " & nBloq.ToString
    End Sub

    ''' <summary>
    ''' Recomputes one grid row and then the grand totals. For blocked types it applies IVA
    ''' directly. Otherwise it calls StockHelper.CalcularPrecios, with a variant chosen by
    ''' celdaEditada, and writes the results back with rounding. The whole table is then re-summed
    ''' to refresh the resulting total and the percentage difference.
    ''' </summary>
    Private Sub CalcularTotales(ByVal r As DataGridViewRow)
        Try
            Dim porUti As Decimal = FuncionesComunes.NNDecimal(r.Cells("PorUti").Value)
            Dim iva As Decimal = FuncionesComunes.NNDecimal(r.Cells("IVARI").Value)
            Dim montoiva As Decimal = 0

            Dim celdaInfOrigen As String = If(diccionarioFP.ContainsKey("ListaPre"), "PreList", "PreVta")
            Dim celdaInfDestino As String = If(diccionarioFP.ContainsKey("ListaPre"), "BonifL", "Bonif")
            Dim celdaSupDestino As String = If(diccionarioFP.ContainsKey("ListaPre"), "BonifVtaL", "BonifVta")
            Dim celdaInfDestinoBase As String = If(diccionarioFP.ContainsKey("ListaPre"), "PrecioFL", "PrecioF")
            Dim celdaSupDestinoBase As String = If(diccionarioFP.ContainsKey("ListaPre"), "PreVtaProvL", "PreVtaProv")

            ' Bonus strings are normalized to decimal commas before use. Example: "10.5" becomes
            ' "10,5".
            r.Cells(celdaInfDestino).Value = FuncionesComunes.NNString(r.Cells(celdaInfDestino).Value).Replace(".", ",")
            r.Cells("PNeto").Value = FuncionesComunes.NNString(r.Cells("PNeto").Value).Replace(".", ",")
            r.Cells(celdaSupDestino).Value = FuncionesComunes.NNString(r.Cells(celdaSupDestino).Value).Replace(".", ",")
            r.Cells("BonifVtaAdic").Value = FuncionesComunes.NNString(r.Cells("BonifVtaAdic").Value).Replace(".", ",")

            ' The split bonus parts are rejoined for the calculation. Example: BonifL "10+5" and
            ' PNeto "3" give "10+5+3"; an empty PNeto adds nothing.
            Dim fPNFinal As String = FuncionesComunes.NNString(r.Cells(celdaInfDestino).Value) &
                            FuncionesComunes.NNString(FuncionesComunes.IIf(FuncionesComunes.NNString(r.Cells("PNeto").Value) <> "",
                            "+" & FuncionesComunes.NNString(r.Cells("PNeto").Value),
                            ""))
            Dim fPrecBonif As Decimal = 0
            Dim fMontoIva As Decimal = 0
            Dim fPVtaFinal As String = FuncionesComunes.NNString(r.Cells(celdaSupDestino).Value) &
                            FuncionesComunes.NNString(FuncionesComunes.IIf(FuncionesComunes.NNString(r.Cells("BonifVtaAdic").Value) <> "",
                            "+" & FuncionesComunes.NNString(r.Cells("BonifVtaAdic").Value),
                            ""))
            Dim fPVtaBonif As Decimal = 0
            Dim fMontoIvaVta As Decimal = 0
            Dim fPrecNeto As Decimal = 0
            Dim fTotalPrecio As Decimal = 0, impInt As Decimal = 0, totIIn As Decimal = 0, cosRea As Decimal = 0
            ' Blocked types use plain IVA math. Example: editing the list price to 100 with IVARI
            ' 21 gives MontoIVA 21 and PreVtaF 121. Editing PreVtaF to 121 gives a net of 100 and
            ' MontoIVA 21.
            If bloqArt Then
                fPrecNeto = FuncionesComunes.NNDecimal(r.Cells(celdaInfOrigen).Value)
                fTotalPrecio = FuncionesComunes.NNDecimal(r.Cells("PreVtaF").Value)

                If celdaEditada = celdaInfOrigen Then
                    montoiva = (iva * fPrecNeto) / 100
                    fTotalPrecio = fPrecNeto + montoiva
                ElseIf celdaEditada = "PreVtaF" Then
                    fPrecNeto = fTotalPrecio / ((iva / 100) + 1)
                    montoiva = (iva * fPrecNeto) / 100
                Else
                    ' Selecting a blocked row, or a run with no edited cell, keeps its existing
                    ' IVA amount.
                    montoiva = FuncionesComunes.NNDecimal(r.Cells("MontoIVA").Value)
                End If
            Else
                ' When a price or the total was edited and the row has no utility percentage, the
                ' bonus strings are cleared both in the row and for the calculation. The two
                ' CalcularPrecios calls differ only in their trailing flags and in which value
                ' they start from.
                If celdaEditada = celdaInfOrigen OrElse celdaEditada = "PreVtaF" Then
                    If porUti = 0 Then
                        fPNFinal = String.Empty
                        fPVtaFinal = String.Empty
                        r.Cells(celdaInfDestino).Value = fPNFinal
                        r.Cells("PNeto").Value = String.Empty
                        r.Cells(celdaSupDestino).Value = fPVtaFinal
                        r.Cells("BonifVtaAdic").Value = String.Empty
                    End If

                    If celdaEditada = celdaInfOrigen Then
                        fPrecNeto = FuncionesComunes.NNDecimal(r.Cells(celdaInfOrigen).Value)
                        StockHelper.CalcularPrecios(porUti, fPNFinal, fPVtaFinal, iva, fPrecBonif, fMontoIva, fPVtaBonif, fMontoIvaVta, fPrecNeto, montoiva, impInt, totIIn, fTotalPrecio, cosRea, False, True)
                    Else
                        fTotalPrecio = FuncionesComunes.NNDecimal(r.Cells("PreVtaF").Value)
                        StockHelper.CalcularPrecios(porUti, fPNFinal, fPVtaFinal, iva, fPrecBonif, fMontoIva, fPVtaBonif, fMontoIvaVta, fPrecNeto, montoiva, impInt, totIIn, fTotalPrecio, cosRea, False, False, True)
                    End If
                ElseIf celdaEditada = celdaSupDestinoBase Then
                    fPrecNeto = FuncionesComunes.NNDecimal(r.Cells(celdaInfOrigen).Value)
                    StockHelper.CalcularPrecios(porUti, fPNFinal, fPVtaFinal, iva, fPrecBonif, fMontoIva, fPVtaBonif, fMontoIvaVta, fPrecNeto, montoiva, impInt, totIIn, fTotalPrecio, cosRea, True, True)
                    r.Cells(celdaSupDestino).Value = FuncionesComunes.NNString(fPVtaBonif).Replace(".", ",")
                    r.Cells("BonifVtaAdic").Value = String.Empty
                Else
                    ' The default call is used for mass utility updates and for edits to other
                    ' columns. It runs with fPrecNeto and fTotalPrecio still at 0.
                    StockHelper.CalcularPrecios(porUti, fPNFinal, fPVtaFinal, iva, fPrecBonif, fMontoIva, fPVtaBonif, fMontoIvaVta, fPrecNeto, montoiva, impInt, totIIn, fTotalPrecio, cosRea)
                End If
            End If
            ' The net-after-bonus and margin values are rounded to 2 decimals, and the prices and
            ' IVA to 4.
            r.Cells("PorUti").Value = Math.Round(porUti, 4)
            r.Cells(celdaInfDestinoBase).Value = Math.Round(fPrecBonif, 2)
            r.Cells(celdaSupDestinoBase).Value = Math.Round(fPVtaBonif, 2)
            r.Cells(celdaInfOrigen).Value = Math.Round(fPrecNeto, 4)
            r.Cells("MontoIVA").Value = Math.Round(montoiva, 4)
            r.Cells("PreVtaF").Value = Math.Round(fTotalPrecio, 4)

            'Calculo total
            valRes = Nothing
            valDif = Nothing
            valPor = Nothing
            ' The resulting total is re-summed from every row of the bound table on each call.
            ' Example: valAct 1000 and valRes 1100 give a difference of 100 and valPor 10. With
            ' valAct 0, valPor takes the raw 100.
            For Each row As DataRow In dtArt.Rows
                valRes += FuncionesComunes.NNDecimal(row("PreVtaF"))
            Next
            valRes = Math.Round(valRes, 4)
            valDif = valRes - valAct
            If valAct > 0 Then
                valPor = (valDif * 100) / valAct
            Else
                valPor = valDif
            End If

            ' Panel de Datos
            With DP
                .items("TXTVtaEfec").Valor(False) = Math.Round(valRes, 4)
                ' The difference box shows the percentage valPor, not the absolute difference.
                .items("TXTTotalDif").Valor(False) = Math.Round(valPor, 4)
            End With
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A non-zero numDest sends the grid's selected unblocked rows, each flagged Modif = 1, to that
    ''' one destination after confirmation. With 0, the rows flagged Modif = 1 that are not blocked
    ''' go, without a prompt, to every destination whose Envio is True. Sending stops with a message
    ''' when there are no rows or no destinations.
    ''' </summary>
    Private Sub EnviarADestinos(Optional ByVal numDest As Int32 = 0)
        Dim resulAccept As Boolean = False
        Dim en As New Entorno
        lsEntornosDest = New List(Of Entorno)
        resultExito = String.Empty
        resultFallo = String.Empty

        Dim destinos() As DataRow
        Dim r As DataRow
        If numDest <> 0 Then
            destinos = dtDestinos.Select("Numero=" & numDest.ToString)
            dtArtRemoto = SinBloqueados(DG.TablaFilasSeleccionadas)
            For Each itr As DataRow In dtArtRemoto.Rows
                itr("Modif") = 1
            Next
        Else
            destinos = dtDestinos.Select("Envio = True")
            dtArtRemoto = dtArt.Clone
            'Obtengo solo los seleccionados del set original excepto los bloqueados
            For Each itr As DataRow In dtArt.Select("Modif = 1")
                If Not dtArt.Columns.Contains("Bloq") OrElse Not FuncionesComunes.NNBoolean(itr("Bloq")) Then
                    dtArtRemoto.ImportRow(itr)
                End If
            Next
        End If

        ' Sending stops when no rows qualify, so remote saves never receive an empty table.
        If dtArtRemoto.Rows.Count = 0 Then
            FrmBase.MsgBox(My.Resources.S3098, MsgBoxStyle.Information, My.Resources.TituloAdvertencia)
            Exit Sub
        End If
        If destinos.Length = 0 Then
            FrmBase.MsgBox(My.Resources.S3099, MsgBoxStyle.Exclamation, My.Resources.TituloAdvertencia)
            Exit Sub
        Else
            ' One Entorno per destination, using its server, database, port and credentials. An
            ' empty stored password falls back to the current environment's password, and any
            ' other value is decrypted through ServiciosBW.
            For Each r In destinos
                en = New Entorno
                With en
                    .EntornoUnico = True
                    .SinNotify = True
                    .User = FuncionesComunes.NNString(r("User"))
                    .Pass = FuncionesComunes.NNString(r("Password"))
                    If .Pass = "" Then
                        .Pass = Ent.Pass
                    Else
                        .Pass = Service.DesEncriptarCadena(FuncionesComunes.NNString(r("Password")))
                    End If
                    .Server = FuncionesComunes.NNString(r("Servidor"))
                    .Base = FuncionesComunes.NNString(r("DB"))
                    .Port = FuncionesComunes.NNInt32(r("Puerto"))
                    ' The local login is reused, and the Enviar worker resolves it to the
                    ' destination's own user number.
                    .Usuario.LOGIN_ = Ent.Usuario.LOGIN_
                    .Seccion = FuncionesComunes.NNString(r("EmailSecc"))
                End With
                lsEntornosDest.Add(en)
            Next

        End If
        ' The confirmation shows the row count, the destination's Razon and the server and
        ' database of en, which is the one environment built for a single destination.
        If numDest = 0 Then
            resulAccept = True
        Else
            resulAccept = (FrmBase.MsgBox(My.Resources.S3100 & dtArtRemoto.Rows.Count.ToString &
                              My.Resources.S3101 & FuncionesComunes.NNString(destinos(0)("Razon")) &
                              My.Resources.S3102 & en.Server &
                              My.Resources.S3103 & en.Base, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.TituloAdvertencia) = MsgBoxResult.Yes)
        End If
        ' The date is read on the UI thread for the worker, as in Grabar.
        NuevaFechaVigencia = DP.items("FechaVigencia").ValDateTime
        If resulAccept AndAlso Not BW1.IsBusy Then BW1.RunWorkerAsync("Enviar")
    End Sub

    ''' <summary>
    ''' Builds the same report as Imprimir, except that it uses the PreVtaProvL margin column and
    ''' the filters snapshotted at query time. It renders the classic report and mails it as a PDF
    ''' to the section's recipients through FrmPreview. It is called on the UI thread through Invoke
    ''' from the Enviar worker.
    ''' </summary>
    Private Sub EnviarListaPorMail(ByVal destinos As String)
        ' Fast Reportes
        With FastReportes1
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add("Codigo", My.Resources.STRCODIGO, 8, "")
            .Items.Add("Detalle", My.Resources.STRDETALLE, 20, "")
            .Items.Add("PorUti", My.Resources.R_PORUTI, 8, "#,##0.00")
            .Items.Add("BonifL", "Bonif.", 8, "")
            .Items.Add("PrecioFL", "P. Neto", 8, "")
            .Items.Add("BonifVtaL", "Bonif. Vta.", 8, "")
            .Items.Add("PreVtaProvL", "Margen", 8, "")
            .Items.Add("PreList", My.Resources.R_PREFINAL, 9, "#,##0.00")
            .Items.Add("IVARI", "IVARI", 6, "")
            .Items.Add("MontoIVA", "Monto IVA", 8, "#,##0.00")
            .Items.Add("PreVtaF", My.Resources.R_PRECIOFINAL, 9, "#,##0.00")
            .dv = DG.GetDataTable.DefaultView
            .Imagen = FuncionesFront.ByteToImage(Ent.Logo)
            .Titulo = My.Resources.ACTUALIZAR_PRECIOS
            .Filtros = Me.filtrosAplicados
            .Fecha = My.Resources.R_FECHA & DateTime.Now.ToShortDateString
            .Total = My.Resources.R_CANTARTICULOS & FuncionesComunes.NNString(canArt)
            .PieDePagina = Ent.Empresa.NOMBRE_ & My.Resources.R_PAGINADE & Ent.Usuario.NOMBRE_
            .FontSize = 8
        End With
        ' Llamo al metodo que me retorna el mensaje html armado
        Dim fPreview As New FrmPreview
        fPreview.SendMailPdfReport(FastReportes1.ObtenerReporteClasico(False), destinos, My.Resources.R_PRECIOS, "<HTML><B>ACTUALIZACION DE PRECIOS</B></HTML>")
    End Sub

    ''' <summary>
    ''' Finds the snapshot row with the same code, the last one if several match. It reports a
    ''' change when any grid-visible column other than Modif, MontoIVA or PrecioFL differs. Decimals
    ''' are compared numerically, so 10 and 10.0000 are equal, and other values by their text. With
    ''' no snapshot row, or on an exception, it returns False.
    ''' </summary>
    Private Function FilaModificada(ByVal row As DataGridViewRow) As Boolean
        Try
            Dim rOrig As DataRow = Nothing
            For Each drO As DataRow In dtArtOriginal.Rows
                If FuncionesComunes.NNString(drO("Codigo")) = FuncionesComunes.NNString(row.Cells("Codigo").Value) Then
                    rOrig = drO
                End If
            Next
            If rOrig IsNot Nothing Then
                For Each c As DataColumn In dtArt.Columns
                    If DG.DG.Columns.Contains(c.ColumnName) AndAlso
                       Not c.ColumnName = "Modif" AndAlso
                       Not c.ColumnName = "MontoIVA" AndAlso
                       Not c.ColumnName = "PrecioFL" Then
                        If rOrig(c.ColumnName).GetType.Name = "Decimal" Then
                            If FuncionesComunes.NNDecimal(rOrig(c.ColumnName)) <> FuncionesComunes.NNDecimal(row.Cells(c.ColumnName).Value) Then Return True
                        Else
                            If Not rOrig(c.ColumnName).ToString = row.Cells(c.ColumnName).Value.ToString Then Return True
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Stores the code and list before Show, so the Load handler sees them and queries immediately.
    ''' </summary>
    Public Sub AbrirConsultando(ByVal codArtCompuesto As String, ByVal listaPrecios As Int16)
        Me.codArtCompuesto = codArtCompuesto
        Me.listaPrecios = listaPrecios
        Me.Show()
    End Sub

End Class
