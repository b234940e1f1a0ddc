Imports BaseForms
Imports BE_Comprobantes
Imports SylaVel
Imports Comunes.FuncionesComunes
Imports Krypton.Toolkit

Partial Public Class FrmNoCon

    ''' <summary>
    ''' These keys name the buttons of the button bar. kGrabar is also the argument handed to the
    ''' background worker, and both RunAsyncProcess and EndAsyncProcess compare against it, so the
    ''' save button and the async save must keep the same key.
    ''' </summary>
    Private Const kGrabar As String = "Grabar"
    Private Const kSalir As String = "Salir"
    Private Const kImprimir As String = "Imprimir"

    ''' <summary>
    ''' The lists and dictionaries are created here so later code can use them without null checks.
    ''' pendientesCanHis is emptied after a successful save, and plog is read into the log list when
    ''' a save fails. KeyPreview lets the form see keystrokes before its controls do.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Sis is built on Ent2 and is used only for printing, to fetch the report data set.
        Sis = New SylaVel.Sistema(Me.Ent2)
        pendientesCanHis = New List(Of CanHisPendiente)
        mnuUtilidades = New KryptonContextMenu
        plog = New Dictionary(Of String, String)
        lsDetEliminados = New List(Of DataRow)
        Me.KeyPreview = True
    End Sub

#Region " Propiedades "

    ''' <summary>A voucher being viewed and not redone is read-only.</summary>
    Private ReadOnly Property SoloLectura As Boolean
        Get
            ' NroConsulta 0 means a new voucher, which is neither read-only nor modifying. With
            ' NroConsulta 150 and RehacerCOM empty the voucher is read-only. With RehacerCOM set,
            ' Modificando is True instead. The two are never both True.
            Return NroConsulta <> 0 AndAlso String.IsNullOrEmpty(RehacerCOM)
        End Get
    End Property

    ''' <summary>A saved voucher opened to be changed.</summary>
    Private Function Modificando() As Boolean
        Return NroConsulta <> 0 AndAlso Not String.IsNullOrEmpty(RehacerCOM)
    End Function

    ''' <summary>The voucher's work fixes the price list when the voucher asks for a work and one is chosen.</summary>
    Private ReadOnly Property ObraDefineLista As Boolean
        Get
            ' AndAlso short-circuits, so MovObra is checked for Nothing before NUMOBR_ is read.
            ' GenerarContraComprobante relies on this before it reads MovObra.NUMOBR_.
            Return ComproNoConHelper.PideObra AndAlso ComproNoConHelper.MovObra IsNot Nothing AndAlso ComproNoConHelper.MovObra.NUMOBR_ > 0
        End Get
    End Property

    ''' <summary>The text that tells whether the user may still read the account's overdue vouchers.</summary>
    Private ReadOnly Property TienePermisoLeer As String
        Get
            ' The permission key is the constant declared just below.
            Return If(Ent.UH.TienePermiso(kPermisoVencidos), "Tiene permiso para continuar.", "No tiene permiso para continuar.")
        End Get
    End Property
    Private Const kPermisoVencidos As String = "VencidosNoCon"

    Private Function TienePermisoCambiarEstado() As Boolean
        ' The permission is per voucher code: for code "X" the key checked is "EstadoNoCon:X".
        Return Ent.UH.TienePermiso(kPermisoEstado & ComproNoConHelper.Codigo)
    End Function
    Private Const kPermisoEstado As String = "EstadoNoCon:"

    ''' <summary>The state combo is locked when the user may not change the state of a saved voucher.</summary>
    Private Sub AplicarPermisoComboEstados()
        ' Some voucher types have no state field in the panel, and for them nothing is changed.
        If DPCom.items(c.Estado) Is Nothing Then Exit Sub
        ' Read-only always disables the combo. A new voucher always enables it. A voucher being
        ' modified enables it only with the per-code state permission.
        DPCom.items(c.Estado).Control.Enabled = Not SoloLectura AndAlso (Not Modificando() OrElse TienePermisoCambiarEstado())
    End Sub

#End Region

#Region " Carga "

    ''' <summary>
    ''' Reverses how a use case is built, Usec.NO_Ingr followed by the voucher code. For NO_Ingr
    ''' &amp; "ABC" it returns "ABC". A use case without that prefix is returned whole.
    ''' </summary>
    Private Function CodigoDelUseCase() As String
        If UseCase IsNot Nothing AndAlso UseCase.StartsWith(Usec.NO_Ingr) Then Return UseCase.Substring(Usec.NO_Ingr.Length)
        Return NNString(UseCase)
    End Function

    ''' <summary>
    ''' Show raises Load, so a helper that MostrarDatos stored before calling Show is still present
    ''' here and is kept instead of being replaced.
    ''' </summary>
    Private Sub FrmNoCon_Load(sender As Object, e As EventArgs) Handles Me.Load
        Cursor.Current = Cursors.WaitCursor
        Try
            TesoreriaHelper = New BE_Tesoreria.BETesoreria(Ent)
            AnmatHelper = New JaldaVan.AnmatService(Ent)
            If ComproNoConHelper Is Nothing Then
                ComproNoConHelper = New BEComproNoCon(Ent)
                ' A saved voucher is loaded by its number and by the RehacerCOM code, and
                ' ComproModif marks it as being modified. A new voucher only takes its code from
                ' the use case.
                If NroConsulta <> 0 Then
                    ComproNoConHelper.SetearDatos(NroConsulta, NNString(RehacerCOM))
                    ComproNoConHelper.ComproModif = Modificando()
                Else
                    ComproNoConHelper.Codigo = CodigoDelUseCase()
                End If
            End If
            ' The CAE helper is tied to the same voucher helper, and the fiscal driver is attached
            ' before anything is shown.
            CAEHelper = New BE_Comprobantes.Cae(Ent) With {.CNoC = ComproNoConHelper}
            ControladorFiscal.SetDriverFiscal(ComproNoConHelper)
            Me.Text = ComproNoConHelper.DescriLarga

            ' The extra-data and lines handlers that no designer joined.
            AddHandler DPDatos.NecesitoValorPorDefecto, AddressOf DPDatos_NecesitoValorPorDefecto
            AddHandler DPDatos.ValidarCampo, AddressOf DPDatos_ValidarCampo
            AddHandler DPDatos.HizoCheck, AddressOf DPDatos_HizoCheck
            AddHandler DGArt.NecesitoBuscadorHelper, AddressOf DGArt_NecesitoBuscadorHelper
            AddHandler DGArt.NecesitoComboBox, AddressOf DGArt_NecesitoComboBox
            AddHandler DGArt.ValidaCelda, AddressOf DGArt_ValidaCelda
            AddHandler DGArt.DG.RowPrePaint, AddressOf DGArt_RowPrePaint

            ConfigurarDataPanels()
            ConfigurarGrillaArticulos()

            With bt
                .PH = Ent.PH
                .Items.Clear()
                ' The save button exists only in editable mode, so in read-only mode kGrabar never
                ' reaches Bt_HizoClick.
                If Not SoloLectura Then .Items.Add(kGrabar, "&Grabar", TiposDeControl.Boton)
                .Items.Add(kImprimir, "&Imprimir", TiposDeControl.Boton)
                .Items.Add(kSalir, "&Salir", TiposDeControl.Boton)
                .ReCrearControles()
            End With

            ' The initial account is applied as if the user had typed it and pressed Enter. It is
            ' then reset to 0 so it is not applied again.
            If CtaCteInicial <> 0 Then
                DPCta.items(c.Cta).Valor(True) = CtaCteInicial
                DPCta_BuscadorPresionaEnter(DPCta.items(c.Cta))
                CtaCteInicial = 0
            End If
            If Not SoloLectura Then AplicarObraAlAbrir()
        Catch ex As Exception
            BaseForms.Excepciones.ProcesarExcepciones(ex)
        End Try
        ' The cursor is restored after the Try, so it also resets when loading throws.
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>The lines grid: article, description, quantity, list, price, discount and amount.</summary>
    Private Sub ConfigurarGrillaArticulos()
        With DGArt
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add(gc.ArtMinusc, "Artículo", 15)
            .Items(gc.ArtMinusc).TipoControl = TiposDeControl.Buscador
            .Items.Add(gc.DES_PRO, "Descripción", 35)
            .Items.Add(gc.CAN_ART, "Cantidad", 10, "###,##0.00")
            .Items.Add(gc.PREUNI, "Precio", 12, "###,##0.00").Oculto = ComproNoConHelper.OcultaPrecios
            .Items.Add(gc.DESCUE, "Desc.", 8, "###,##0.00").Oculto = ComproNoConHelper.OcultaPrecios
            .Items.Add(gc.IMPNET, "Importe", 15, "###,##0.00").Oculto = ComproNoConHelper.OcultaPrecios
            ' The grid is editable only when neither the form nor GrillaSoloLectura asks for
            ' read-only.
            .Tipo = If(SoloLectura OrElse GrillaSoloLectura, TiposDeGrillas.Consulta, TiposDeGrillas.Edicion)
            ' For a new voucher NroConsulta is 0.
            .DSource = ComproNoConHelper.DtDet(NroConsulta)
            .SetearGrilla()
        End With
    End Sub

    ''' <summary>
    ''' Shows the voucher nInt (0 for a new one), or the voucher already held by helper; titulo, when
    ''' given, names the window.
    ''' </summary>
    Public Sub MostrarDatos(Optional nInt As Integer = 0, Optional titulo As String = "", Optional helper As BEComproNoCon = Nothing, Optional soloLecturaForzada As Boolean = True)
        ' NroConsulta, and for a passed helper also RehacerCOM, must be set before Show, because
        ' Load reads both. A helper with nInt 0 gives NroConsulta 0 and a non-empty RehacerCOM, so
        ' the form opens editable.
        NroConsulta = nInt
        If helper IsNot Nothing Then
            ComproNoConHelper = helper
            RehacerCOM = helper.Codigo
        End If
        Show()
        ' The title set here replaces the DescriLarga text that Load put on the window.
        If titulo <> "" Then Me.Text = titulo & " " & ComproNoConHelper.DescriCorta & " " & ComproNoConHelper.NroComMostrar
        If nInt <> 0 OrElse helper IsNot Nothing Then
            ' NORecalcAbriendo stays True while the stored values are pushed into the panels and
            ' grid, and is cleared once the totals are calculated.
            NORecalcAbriendo = True
            DPCta.items(c.Cta).Valor(True) = ComproNoConHelper.NroCuenta
            DPCta_BuscadorPresionaEnter(DPCta.items(c.Cta))
            DPCom.items(c.Fecha_).Valor(False) = ComproNoConHelper.Cab.FECHA_
            ' The stored number is shown only for a saved voucher; a helper passed with nInt 0
            ' keeps the control's own number.
            If NroCom IsNot Nothing AndAlso nInt <> 0 Then NroCom.TextoAGrabar = ComproNoConHelper.NroComGraba
            If DPDatos.items(c.Observaciones) IsNot Nothing Then DPDatos.items(c.Observaciones).Valor(False) = ComproNoConHelper.Cab.OBSERV_
            DGArt.DSource = ComproNoConHelper.DtDet
            DGArt.SetearGrilla()
            CalcularTotales()
            NORecalcAbriendo = False
        End If
    End Sub

    Private Sub FrmNoCon_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If Not SoloLectura Then DPCta.TomarFoco()
    End Sub

#End Region

#Region " Grabación "

    Private Sub Bt_HizoClick(d As DataItem) Handles bt.HizoClick
        Select Case d.Nombre
            Case kGrabar
                ' A second click while the worker still runs is ignored, and any panel error stops
                ' the save before data is copied.
                If BW1.IsBusy Then Exit Sub
                If DPCta.HayErrores OrElse DPCom.HayErrores OrElse DPDatos.HayErrores Then Exit Sub
                If Not PermitirCargaManualSiExigeRegla() Then
                    MsgBox(MensajeNoCargaManualPorRegla, MsgBoxStyle.Exclamation, TIT_ALERTA, ERRLECTURA)
                    Exit Sub
                End If
                If Not ValidarAplicacionPorObra() Then Exit Sub
                PasarDatos()
                ' The button stays disabled until EndAsyncProcess enables it again, whatever the
                ' outcome.
                d.Control.Enabled = False
                BW1.RunWorkerAsync(kGrabar)
            Case kImprimir
                ' Printing needs the voucher type to print, a report layout, and a voucher number
                ' from either the last save or the consulted voucher.
                If ComproNoConHelper.SeImprime AndAlso ComproNoConHelper.Reporte <> "" AndAlso NroAsiImprimir() <> 0 Then
                    Dim IR As New BaseForms.IntelliReport With {.PH = Ent.PH, .Titulo = ComproNoConHelper.DescriCorta & " " & ComproNoConHelper.NroComMostrar}
                    IR.Rep.LoadFromString(ComproNoConHelper.Reporte)
                    IR.Ds = Sis.GetReportData(NroAsiImprimir(), ComproNoConHelper.Estilo, ComproNoConHelper.Com.TABLA_, ComproNoConHelper.Tipo, "")
                    IR.Preview()
                End If
            Case kSalir
                Close()
        End Select
    End Sub

    Private Function NroAsiImprimir() As Integer
        ' After a save NroAsi holds the new number. Before one, the number being consulted is
        ' printed.
        Return If(NroAsi <> 0, NroAsi, NroConsulta)
    End Function

    ''' <summary>Copies the panels into the helper before it saves.</summary>
    Private Sub PasarDatos()
        ComproNoConHelper.UseCase = UseCase
        ComproNoConHelper.Cab.FECHA_ = DPCom.items(c.Fecha_).ValDateTime
        If DPCom.items(c.FechaVto) IsNot Nothing Then ComproNoConHelper.Cab.FECVEN_ = DPCom.items(c.FechaVto).ValDateTime
        ' A non-empty ObservacionForzada takes priority over the typed observation.
        If DPDatos.items(c.Observaciones) IsNot Nothing Then ComproNoConHelper.Cab.OBSERV_ = If(ObservacionForzada <> "", ObservacionForzada, DPDatos.items(c.Observaciones).ValString)
        ' For vouchers whose number is generated, the point of sale and number typed in the
        ' control are not copied.
        If NroCom IsNot Nothing AndAlso Not ComproNoConHelper.EsGenerado Then
            ComproNoConHelper.PtoVta = NroCom.PtoVta
            ComproNoConHelper.Numero = NroCom.Numero
        End If
    End Sub

    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs)
        ' Ent receives the worker and its event arguments before Grabar runs on this background
        ' thread.
        Ent.Worker = Worker
        Ent.WEvent = e
        If e.Argument.ToString = kGrabar Then
            Worker.ReportProgress(0, "Grabando...")
            ' strErr is cleared first, so a failed save never shows an earlier error.
            strErr = ""
            ' A positive NroAsi means success. EndAsyncProcess treats zero or less as failure.
            NroAsi = ComproNoConHelper.Grabar(strErr)
        End If
    End Sub

    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)
        ' Only the save process is handled, and the save button is enabled again whether or not it
        ' succeeded.
        If CurrentAsyncProcess <> kGrabar Then Exit Sub
        bt.Items(kGrabar).Control.Enabled = True
        If NroAsi > 0 Then
            pendientesCanHis.Clear()
            FrmBase.MsgBox("Comprobante Nº: " & NroAsi.ToString & " grabado Ok.", MsgBoxStyle.Information, Titulo, Version, "", 5)
            ' The counter-voucher is generated before any close, because it reads NroAsi and the
            ' panel values of this form.
            If ComproNoConHelper.AbreContraCompro Then GenerarContraComprobante()
            If ComproNoConHelper.CerrarAlGrabar Then Close()
        Else
            ' On failure, every collected log message is added to the visible log before the error
            ' is shown.
            For Each p In plog.Keys
                lisLog.Items.Add(plog(p))
            Next
            FrmBase.MsgBox("No se grabó el comprobante: " & strErr, MsgBoxStyle.Critical, Titulo, Version, "", 0)
        End If
    End Sub

#End Region

#Region " Reglas y controles "

    ''' <summary>Offers the pending vouchers of the rules and imports the chosen lines.</summary>
    Private Sub ComprobarReglas()
        Cursor.Current = Cursors.WaitCursor
        ' IDComproRegla only chooses which rules to check, and it is reset to 0 at the end whether
        ' or not the dialog was accepted.
        HayReglas = ComproNoConHelper.HayReglasParaAplicar(IDComproRegla)
        If HayReglas Then
            Dim f As New FrmReglas
            f.MostrarReglas(ComproNoConHelper.GetReglas(False, IDComproRegla), IDComproRegla, ComproNoConHelper.MuestraStkEnReglas, ComproNoConHelper.ValidaStkEnReglas, ComproNoConHelper.Etapas_Fac, ComproNoConHelper.SoloPreparadosPorRegla, False, False)
            If f.DialogResult = DialogResult.OK Then
                ' The chosen rule lines are imported, the grid is rebound, and the quantities just
                ' imported become the ceilings that PermitirCantidadPorRegla enforces.
                ComproNoConHelper.PasarReglas(f.dtReg)
                DGArt.DSource = ComproNoConHelper.DtDet
                DGArt.SetearGrilla()
                CalcularTotales()
                RegistrarCantidadesPasadasPorRegla()
            Else
                ' Cancelling clears HayReglas and the ceilings, so later edits are not limited.
                HayReglas = False
                LimpiarRestriccionesPorRegla()
            End If
        End If
        IDComproRegla = 0
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub RegistrarCantidadesPasadasPorRegla()
        ' New dictionaries are keyed by DataRow instance, so each ceiling follows its own grid
        ' row. Deleted rows are skipped because their fields cannot be read, and so are rows with
        ' no article.
        cantidadesPorRegla = New Dictionary(Of DataRow, Decimal)
        articulosPorRegla = New Dictionary(Of DataRow, String)
        For Each row As DataRow In ComproNoConHelper.DtDet.Rows
            If row.RowState <> DataRowState.Deleted AndAlso NNString(row(gc.ArtMinusc)) <> "" Then
                cantidadesPorRegla(row) = NNDecimal(row(gc.CAN_ART))
                articulosPorRegla(row) = NNString(row(gc.ArtMinusc))
            End If
        Next
    End Sub

    Private Sub LimpiarRestriccionesPorRegla()
        ' The dictionaries exist only after rules were applied once, so each is checked for
        ' Nothing.
        If cantidadesPorRegla IsNot Nothing Then cantidadesPorRegla.Clear()
        If articulosPorRegla IsNot Nothing Then articulosPorRegla.Clear()
    End Sub

    Private Function PermitirCargaManualSiExigeRegla() As Boolean
        If SoloLectura Then Return True
        ' Manual entry is blocked only when both helper flags hold. In that case saving is allowed
        ' only if rule lines were accepted; otherwise, or in read-only mode, it is always allowed.
        If Not (ComproNoConHelper.NoCargarAManoSiTieneReglaDeOtro AndAlso ComproNoConHelper.HayReglasAVerificar) Then Return True
        Return HayReglas
    End Function

    Private Function FilaDeLaGrilla(row As DataGridViewRow) As DataRow
        ' A grid row with no bound item gives Nothing.
        If row Is Nothing OrElse row.DataBoundItem Is Nothing Then Return Nothing
        Return DirectCast(row.DataBoundItem, DataRowView).Row
    End Function

    ''' <summary>A line brought by a rule may not ask for more than the rule gave.</summary>
    Private Function PermitirCantidadPorRegla(r As DataRow, nuevaCantidad As Decimal) As Boolean
        ' With a ceiling of 10 from the rule, 8 is accepted and 12 is rejected with a message.
        ' Rows that did not come from a rule are never limited.
        If Not HayReglas OrElse cantidadesPorRegla Is Nothing OrElse r Is Nothing Then Return True
        If Not cantidadesPorRegla.ContainsKey(r) Then Return True
        Dim cantPerm As Decimal = cantidadesPorRegla(r)
        If nuevaCantidad > cantPerm Then
            MsgBox("No se puede superar la cantidad " & cantPerm.ToString(gc.DosDecimales) & " permitida.", MsgBoxStyle.Exclamation, TIT_ALERTA, ERRLECTURA)
            Return False
        End If
        Return True
    End Function

    ''' <summary>The quantity must be a multiple of the article's selling unit.</summary>
    Private Function PermitirCantidadPorUnidadVenta(codArt As String, cantidad As Decimal) As Boolean
        ' An empty article or a zero quantity is not checked.
        If String.IsNullOrWhiteSpace(codArt) OrElse cantidad = 0D Then Return True
        If cacheUniVta Is Nothing Then cacheUniVta = New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        Dim key As String = codArt.Trim
        Dim uni As Integer
        ' Selling units are cached per code, ignoring case. An unknown article or a unit of zero
        ' or less counts as 1, which accepts any quantity.
        If Not cacheUniVta.TryGetValue(key, uni) Then
            Dim articulo As New ARTICULOS(Ent) With {.CODIGO_ = key}
            uni = If(articulo.Validar, articulo.UNIVTA_, 1)
            If uni <= 0 Then uni = 1
            cacheUniVta(key) = uni
        End If
        ' With a unit of 6, 12 and -12 pass, because Abs is used. 10 fails, since 10 Mod 6 = 4.
        If uni <= 1 OrElse Math.Abs(cantidad) Mod uni = 0D Then Return True
        MsgBox("La cantidad del artículo " & key & " debe ser múltiplo de " & uni.ToString & ".", MsgBoxStyle.Exclamation, TIT_ALERTA, ERRLECTURA)
        Return False
    End Function

    Private Sub ControlarLimiteCredito()
        ' The credit limit warning appears at most once per form, through yaSalioLimCred.
        If yaSalioLimCred Then Exit Sub
        If ComproNoConHelper.LimiteCuentaSuperado Then
            FrmBase.MsgBox("Se superó el límite de crédito: " & FormatCurrency(ComproNoConHelper.Cuenta.LIMCTA_), MsgBoxStyle.Exclamation, TIT_ALERTA, ERRLECTURA, "")
            yaSalioLimCred = True
        End If
    End Sub

    ''' <summary>Fills the line from its article.</summary>
    Private Sub SetArticulo(row As DataRow)
        If Not ComproNoConHelper.SetArticulo(row) Then Exit Sub
        ' The composition grid is filled only when the helper shows the children tab and the
        ' article just set is composite.
        If ComproNoConHelper.SolapaHijos AndAlso ComproNoConHelper.StockHelper.Art.ESCOMP_ Then
            CargarDatosComposicion(ComproNoConHelper.StockHelper.ConsultarComposicion(ComproNoConHelper.StockHelper.Art.CODIGO_), ComproNoConHelper.StockHelper.Art.DESCRI_)
        End If
    End Sub

    Private Sub MostrarFiltrosDeArticulos(sender As Object, e As EventArgs)
        ' Read-only mode toggles the plain search filter, and edit mode toggles the editable one.
        If SoloLectura Then
            DGArt.MostrarBuscador = Not DGArt.MostrarBuscador
        Else
            DGArt.MostrarBuscadorEditable = Not DGArt.MostrarBuscadorEditable
        End If
    End Sub

    ''' <summary>The carcass delivery notes of the account still to be received, into the page of them.</summary>
    Private Sub BuscoRemitosCarnicosPendientes()
        Dim tex As String = ""
        ComproNoConHelper.DtRemCar = ComproNoConHelper.GetRemitosCarnicosPendientes(tex)
        DGRemCar.DSource = ComproNoConHelper.DtRemCar
        DGRemCar.SetearGrilla()
        ' The tab is visible only when pending notes exist, and any text returned by the query
        ' goes to the log.
        CType(pagRemCar, Control).Visible = ComproNoConHelper.DtRemCar IsNot Nothing AndAlso ComproNoConHelper.DtRemCar.Rows.Count > 0
        If tex <> "" Then lisLog.Items.Add(tex)
    End Sub

    ''' <summary>The minimum purchase of the account, as the totals tell it; empty without one.</summary>
    Private Function TextoMinimoCompra() As String
        Dim minimo As Decimal = NNDecimal(ComproNoConHelper.Cuenta.NUMER2_)
        ' A minimum of zero or less gives an empty text.
        If minimo <= 0 Then Return ""
        Return "Compra mínima: " & FormatCurrency(minimo)
    End Function

    ''' <summary>
    ''' The general discount as a percentage of the net: the typed percentage, or the amount of the
    ''' general discount over the net.
    ''' </summary>
    Private Function CalcularPorDtoGeneral() As Decimal
        Try
            ' The net is NETO1_ + NETO2_ + NOGRAB_.
            Dim neto As Decimal = ComproNoConHelper.Cab.NETO1_ + ComproNoConHelper.Cab.NETO2_ + ComproNoConHelper.Cab.NOGRAB_
            Dim valor As Decimal = DPDatos.items(c.DescuentoGeneralPorc).ValDecimal
            ' When the sign is "$" the typed value is an amount. With a net of 2000 and an amount
            ' of 150 this gives 7.5. A net of 0 gives 0 and avoids dividing by zero.
            If DPDatos.items(c.DescuentoGeneralSig) IsNot Nothing AndAlso DPDatos.items(c.DescuentoGeneralSig).ValString = "$" Then
                Return If(neto <> 0, Math.Round(valor * 100D / neto, 6), 0D)
            End If
            Return Math.Round(valor, 6)
        Catch ex As Exception
            ' Any failure, such as a missing panel field, gives a 0 discount.
            Return 0D
        End Try
    End Function

    Private Sub CambiarFormatoTotales()
        ' Only the totals fields that exist in the panel get the helper's currency format.
        For Each n In {c.Acum, c.IvaTotal, c.NetoTotal, c.PercepcionesTotal, c.RETIVATot, c.IIBBTot}
            If DPTot.items(n) IsNot Nothing Then DPTot.items(n).Formato = ComproNoConHelper.ObtenerFormatoMoneda
        Next
    End Sub

#End Region

End Class
