Imports BaseForms
Imports BE_Comprobantes
Imports BE_Tesoreria
Imports SylaVel
Imports Comunes.FuncionesComunes

Partial Public Class FrmVenCom

    ''' <summary>
    ''' Builds the sale and purchase voucher screen and keeps its totals in step with the grids.
    ''' ConfigurarControles creates the treasury, voucher and CAE helpers, links them, picks the
    ''' fiscal driver, rebuilds the five panels and the button bar from the voucher's flags, then
    ''' configures the grids. The grid handlers recalculate after a line is deleted, validated or
    ''' changed: CalcTotArt for article and kit lines, CalcTot for cash, card, transfer and
    ''' withholding lines, then CalcularTotales. Most of them return at once when SoloLectura is
    ''' set, and the cambiando flag keeps a line being filled from re-entering the change handlers.
    ''' </summary>
    Private Const kNroCom As String = "NROCOM"
    Private Const kSucursal As String = "SUCURS"

#Region " Configuración "

    ''' <summary>
    ''' The voucher code of the form: the use case holds it after USE_CASE (as ImportarNoCon
    ''' writes it); a use case without that prefix is the code.
    ''' </summary>
    Private Function CodigoDelUseCase() As String
        ' Only the part after the prefix is kept, so a use case of USE_CASE & "FAC" yields "FAC".
        ' A Nothing use case skips this branch and goes to NNString.
        If UseCase IsNot Nothing AndAlso UseCase.StartsWith(USE_CASE) Then Return UseCase.Substring(USE_CASE.Length)
        Return NNString(UseCase)
    End Function

    ''' <summary>
    ''' Creates the voucher helper (for the use case's voucher, the entry being viewed, or the
    ''' voucher being redone) and builds the panels, grids and buttons for it. recreando is set when
    ''' the sale mode switches the use case of an open form.
    ''' </summary>
    Private Sub ConfigurarControles(recreando As Boolean)

        ' The treasury helper is rebuilt on every call, but the voucher helper below is not always
        ' rebuilt.
        TesoreriaHelper = New BETesoreria(Ent)
        ' The voucher helper is rebuilt when switching sale mode, when none exists yet, or when
        ' redoing from a source other than the backup. When redoing from the backup, an existing
        ' helper is kept.
        If recreando OrElse ComproConHelper Is Nothing OrElse (RehacerCOM <> "" AndAlso RehacerCOM <> REHACER_DESDE_BUP) Then
            ComproConHelper = New BEComproCon(Ent)
            ' A nonzero AsiConsulta loads an existing entry, and Math.Abs makes a negative number
            ' load the same entry. A backup redo passes an empty redo code.
            If AsiConsulta <> 0 Then
                ComproConHelper.SetearDatos(Math.Abs(AsiConsulta), If(RehacerCOM = REHACER_DESDE_BUP, "", RehacerCOM))
            Else
                ComproConHelper.Codigo = CodigoDelUseCase()
            End If
        End If
        ' The CAE helper is always rebuilt and linked both ways. This must follow the choice of
        ' ComproConHelper so both point at the helper actually in use.
        CAEHelper = New BE_Comprobantes.Cae(Ent) With {.CCon = ComproConHelper}
        ComproConHelper.CAEHelper = CAEHelper
        ControladorFiscal.SetDriverFiscal(ComproConHelper)
        Me.Text = ComproConHelper.DescriLarga

        ' Every panel clears its items before adding them, so a rebuild with recreando does not
        ' duplicate fields. ReCrearControles runs only after all items are added.
        With DPCta
            .PH = Ent.PH
            .columnas = 2
            .items.Clear()
            .items.Add(CTA, "Cuenta", TiposDeControl.BuscadorDescripcion, 0, False, Nothing, GetType(Integer))
            .items.Add(NRT, "Cta:", TiposDeControl.TextBox, 0, True, Nothing, GetType(String), Nothing, Nothing, True)
            .items.Add(DOM, "Domicilio", TiposDeControl.TextBox, 0, True, Nothing, GetType(String), Nothing, Nothing, True)
            .items.Add(DomT, "Domicilio titular", TiposDeControl.TextBox, 0, True, Nothing, GetType(String), Nothing, Nothing, True)
            .items.Add(RIVA, "Cond. IVA", TiposDeControl.TextBox, 0, True, Nothing, GetType(String), Nothing, Nothing, True)
            .items.Add(RIVATIT, "Cond. IVA titular", TiposDeControl.TextBox, 0, True, Nothing, GetType(String), Nothing, Nothing, True)
            .items.Add(C_SALDO, "Saldo", TiposDeControl.TextBox, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
            .items.Add(C_LIMCHE, "Límite", TiposDeControl.TextBox, 0, True, Nothing, GetType(String), Nothing, Nothing, True)
            .ReCrearControles()
            ' Estado is set after ReCrearControles, once the controls it applies to exist.
            .Estado = If(SoloLectura, EstadosPanel.SoloLectura, EstadosPanel.Edicion)
        End With

        ' Only date, due date, number, till and payment form are always present. The other fields
        ' depend on the voucher helper's flags.
        With DPCom
            .PH = Ent.PH
            .columnas = 2
            .items.Clear()
            .items.Add(C_FECHA, "Fecha", TiposDeControl.Fecha, 0, False, Nothing, GetType(DateTime))
            .items.Add(C_VENCIM, "Vence", TiposDeControl.Fecha, 0, True, Nothing, GetType(DateTime))
            If ComproConHelper.EsGenerado Then .items.Add(C_TALON, "Talonario", TiposDeControl.ComboBox, 0, False, Nothing, GetType(Short))
            .items.Add(kNroCom, "Número", TiposDeControl.NumeroCompro, 0, False, Nothing, GetType(String))
            .items.Add(TURNO, "Caja", TiposDeControl.ComboBox, 0, True, Nothing, GetType(Integer))
            .items.Add(FP, "Forma de pago", TiposDeControl.ComboBox, 0, False, Nothing, GetType(Short))
            If ComproConHelper.MuestraListas Then .items.Add(LP, "Lista", TiposDeControl.ComboBox, 0, True, Nothing, GetType(Short))
            If ComproConHelper.MuestraVendedor Then .items.Add(VEN, "Vendedor", TiposDeControl.BuscadorDescripcion, 0, True, Nothing, GetType(Integer))
            If ComproConHelper.ConLocalidadEntrega Then .items.Add(LOCEN, "Localidad de entrega", TiposDeControl.BuscadorDescripcion, 0, True, Nothing, GetType(Integer))
            If ComproConHelper.ConNroDespacho Then .items.Add(ND, "Despacho", TiposDeControl.TextBox, 0, True, Nothing, GetType(String))
            .ReCrearControles()
            .Estado = If(SoloLectura, EstadosPanel.SoloLectura, EstadosPanel.Edicion)
            ' The number control is read only after ReCrearControles has created it, and kNroCom
            ' is the key it was added under.
            NroCom = .items(kNroCom).Control
        End With

        With DPDatos
            .PH = Ent.PH
            .columnas = 3
            .items.Clear()
            .items.Add(MONEDA, "Moneda", TiposDeControl.ComboBox, 0, False, Nothing, GetType(Short))
            .items.Add(TASA, "Tasa", TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal))
            If ComproConHelper.MuestraDepositos Then .items.Add(DEP, "Depósito", TiposDeControl.BuscadorDescripcion, 0, True, Nothing, GetType(Short))
            If ComproConHelper.CenCosGral Then .items.Add(CC, "Centro de costo", TiposDeControl.BuscadorDescripcion, 0, True, Nothing, GetType(Short))
            If ComproConHelper.LlevaPercepciones Then
                ' Each withholding caption uses the configured text (CapPerIBr, CapPerIva,
                ' CapPerGan) and falls back to the literal only when that is Nothing.
                .items.Add(DGR, If(CapPerIBr, "Perc. IIBB"), TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal))
                .items.Add(IVA, If(CapPerIva, "Perc. IVA"), TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal))
                .items.Add(GAN, If(CapPerGan, "Perc. Ganancias"), TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal))
            End If
            If ComproConHelper.PermiteDtosGenerales Then
                .items.Add(DES, "Descuentos", TiposDeControl.TextBox, 0, True, Nothing, GetType(String))
                .items.Add(FLD_DESGRAL, "Descuento general", TiposDeControl.CheckBox, 0, True, Nothing, GetType(Boolean))
                .items.Add(FLD_PORDES, "% Descuento", TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal))
            End If
            If ComproConHelper.MuestraRentabilidad Then .items.Add(RENTABILIDAD, "Rentabilidad", TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
            .items.Add(OB, "Observaciones", TiposDeControl.MEMO, 0, True, Nothing, GetType(String), Nothing, Nothing, False, 3)
            .ReCrearControles()
            .Estado = If(SoloLectura, EstadosPanel.SoloLectura, EstadosPanel.Edicion)
        End With

        With DPVal
            .PH = Ent.PH
            .columnas = 4
            .items.Clear()
            ' One cash field plus four fields for each of the two cards. The loop adds NROTAR1,
            ' TIPTAR1, IMPTAR1 and AUTORI1, then the same keys ending in 2, making nine items.
            .items.Add("IMPEFEC", "Efectivo", TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal))
            For Each n In {"1", "2"}
                .items.Add("NROTAR" & n, "Tarjeta " & n, TiposDeControl.ComboBox, 0, True, Nothing, GetType(Short))
                .items.Add("TIPTAR" & n, "Cuotas", TiposDeControl.Numerico, 0, True, Nothing, GetType(Short))
                .items.Add("IMPTAR" & n, "Importe", TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal))
                .items.Add("AUTORI" & n, "Autorización", TiposDeControl.TextBox, 0, True, Nothing, GetType(String))
            Next
            .ReCrearControles()
            .Estado = If(SoloLectura, EstadosPanel.SoloLectura, EstadosPanel.Edicion)
        End With

        With DPTot
            .PH = Ent.PH
            .columnas = 2
            .items.Clear()
            .items.Add(TOTAL, "Subtotal", TiposDeControl.Importe, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
            .items.Add(NOGRAV, "No gravado", TiposDeControl.Importe, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
            .items.Add(PD, "% Descuento", TiposDeControl.Importe, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
            .items.Add(VD, "Descuento", TiposDeControl.Importe, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
            .items.Add(ALI, "Alícuota", TiposDeControl.Importe, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
            .items.Add(IVI, "IVA", TiposDeControl.Importe, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
            .items.Add(ALI2, "Alícuota 2", TiposDeControl.Importe, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
            .items.Add(IVI2, "IVA 2", TiposDeControl.Importe, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
            .items.Add(EFE, "Efectivo", TiposDeControl.Importe, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
            .items.Add(TAR, "Tarjetas", TiposDeControl.Importe, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
            .items.Add(CHE, "Transferencias", TiposDeControl.Importe, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
            .items.Add(TOT, "Total", TiposDeControl.Importe, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
            .ReCrearControles()
            ' The totals panel is read-only even on an editable form, because its values come only
            ' from the calculations.
            .Estado = EstadosPanel.SoloLectura
        End With

        ' The grids come after the panels and the voucher helper, because each of them reads the
        ' helper's flags and tables.
        ConfigurarGrillaArticulos()
        ConfigurarOtrasGrillas()
        ConfigurarComposicion()
        ConfigurarPercepciones()
        ' The withholding tab uses the same check that decides whether ConfigurarPercepciones sets
        ' up DGPercep.
        CType(pagPercep, Control).Visible = ComproConHelper.ConGrillaDePercepciones()

        With BTGeneral
            .PH = Ent.PH
            .Items.Clear()
            ' Only an editable form offers Grabar. Print, entry view and exit are always added.
            If Not SoloLectura Then .Items.Add("Grabar", "&Grabar", TiposDeControl.Boton)
            .Items.Add("Imprimir", "&Imprimir", TiposDeControl.Boton)
            .Items.Add("Ver Asiento", "Ver &asiento", TiposDeControl.Boton)
            .Items.Add("Salir", "&Salir", TiposDeControl.Boton)
            .ReCrearControles()
        End With

        ' The cache is loaded only for editable forms.
        If Not SoloLectura Then CargarCache()
    End Sub

#End Region

#Region " Grillas "

    ''' <summary>A line is deleted only while the voucher is editable.</summary>
    Private Sub DGArt_BorrandoFila(ByRef e As DataGridViewRowCancelEventArgs) Handles DGArt.BorrandoFila
        ' Cancelling here stops the deletion, so FilaBorrada never runs for a read-only form.
        If SoloLectura Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' After an article line is removed, the line totals and then the voucher totals are
    ''' recomputed.
    ''' </summary>
    Private Sub DGArt_FilaBorrada(ByRef e As DataGridViewRowEventArgs) Handles DGArt.FilaBorrada
        If SoloLectura Then Exit Sub
        ComproConHelper.CalcTotArt()
        CalcularTotales()
    End Sub

    ''' <summary>The kit parts follow the line the user is on.</summary>
    Private Sub DGArt_CambioFilaSeleccionada(r As DataGridViewRow) Handles DGArt.CambioFilaSeleccionada
        ' Nothing happens without a bound row or when kits are not shown, the same flag that
        ' decides whether ConfigurarComposicion sets up DGComp.
        If r Is Nothing OrElse r.DataBoundItem Is Nothing OrElse Not ComproConHelper.SolapaHijos Then Exit Sub
        Dim dr As DataRow = CType(r.DataBoundItem, DataRowView).Row
        ' DtComp is rebound and the grid reset only when the kit parts have been loaded.
        If ComproConHelper.StockHelper.DtComp IsNot Nothing Then
            ComproConHelper.StockHelper.DtComp.DefaultView.RowFilter = ""
            DGComp.DSource = ComproConHelper.StockHelper.DtComp
            DGComp.SetearGrilla()
        End If
    End Sub

    Private Sub DGArt_Enter(sender As Object, e As EventArgs) Handles DGArt.Enter
        ' On entering the lines, the rule-based grid state is applied again, the same call that
        ' ends ConfigurarGrillaArticulos.
        If Not SoloLectura Then AplicarEstadoGrillaPorRegla()
    End Sub

    ''' <summary>Leaving the lines recalculates the voucher with them.</summary>
    Private Sub DGArt_Leave(sender As Object, e As EventArgs) Handles DGArt.Leave
        ' estoyCalculando stops a recalculation from starting while one is already running.
        If SoloLectura OrElse estoyCalculando Then Exit Sub
        ComproConHelper.CalcTotArt()
        CalcularTotales()
    End Sub

    Private Sub DGComp_CambioCelda(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGComp.CambioCelda
        ' cambiando is set while Valores_CambioCelda fills a card or transfer line, and this
        ' handler returns during that time.
        If SoloLectura OrElse cambiando Then Exit Sub
        ComproConHelper.CalcTotArt()
        CalcularTotales()
    End Sub

    Private Sub DGComp_CeldaEntro(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGComp.CeldaEntro
        ' Parts are edited only when the voucher allows changing them.
        If Not ComproConHelper.ModiHijos OrElse SoloLectura Then row.Cells(e.ColumnIndex).ReadOnly = True
    End Sub

    ''' <summary>
    ''' Cash lines change only voucher-level amounts, so CalcTot is enough here and the article line
    ''' totals are not recomputed.
    ''' </summary>
    Private Sub DGEfe_CeldaValidada(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGEfe.CeldaValidada
        If SoloLectura Then Exit Sub
        ComproConHelper.CalcTot()
        CalcularTotales()
    End Sub

    ''' <summary>
    ''' A validated withholding line recomputes the voucher totals.
    ''' </summary>
    Private Sub DGPercep_FilaValidada(row As DataGridViewRow, ByRef e As DataGridViewCellEventArgs) Handles DGPercep.FilaValidada
        If SoloLectura Then Exit Sub
        ComproConHelper.CalcTot()
        CalcularTotales()
    End Sub

    ''' <summary>A card or a transfer chosen in a line fills the rest of the line.</summary>
    Private Sub Valores_CambioCelda(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGTar.CambioCelda, DGTranfe.CambioCelda
        If SoloLectura OrElse cambiando Then Exit Sub
        ' The flag is raised before SetTarjeta or SetTranfer write into the row, so the cell
        ' changes they raise return early. Finally clears the flag even if one of them throws.
        cambiando = True
        Try
            ' TryCast with ?. gives Nothing for a row not yet bound to data. In that case the fill
            ' is skipped, but totals are still recomputed.
            Dim dr As DataRow = TryCast(row.DataBoundItem, DataRowView)?.Row
            If dr IsNot Nothing Then
                ' The grid the row belongs to picks the filler. Transfer lines also receive the
                ' voucher date from DPCom.
                If row.DataGridView Is DGTar.DG Then ComproConHelper.SetTarjeta(dr)
                If row.DataGridView Is DGTranfe.DG Then ComproConHelper.SetTranfer(dr, DPCom.items(C_FECHA).ValDateTime)
            End If
            ComproConHelper.CalcTot()
            CalcularTotales()
        Finally
            cambiando = False
        End Try
    End Sub

    ''' <summary>
    ''' Removing a card or transfer line changes the amount paid, so totals are recomputed.
    ''' </summary>
    Private Sub Valores_FilaBorrada(ByRef e As DataGridViewRowEventArgs) Handles DGTar.FilaBorrada, DGTranfe.FilaBorrada
        If SoloLectura Then Exit Sub
        ComproConHelper.CalcTot()
        CalcularTotales()
    End Sub

    ''' <summary>
    ''' A validated card or transfer line recomputes the totals as well.
    ''' </summary>
    Private Sub Valores_FilaValidada(row As DataGridViewRow, ByRef e As DataGridViewCellEventArgs) Handles DGTar.FilaValidada, DGTranfe.FilaValidada
        If SoloLectura Then Exit Sub
        ComproConHelper.CalcTot()
        CalcularTotales()
    End Sub

    Private Sub Valores_NecesitoBuscadorHelper(d As DataItem, ByRef bh As Comunes.IBuscadorHelper) Handles DGTar.NecesitoBuscadorHelper, DGTranfe.NecesitoBuscadorHelper
        ' The card number column searches the TARJETAS table and the currency column searches
        ' CUEBANCOS. For other columns, bh is left as the caller passed it.
        If d.Nombre = eo.NumeroTarjeta Then
            bh = Sis.GetBuscadorHelperXTabla(kTablaTarjetas, C_CADENA_NULA, Nothing, C_CADENA_NULA, 500)
        ElseIf d.Nombre = eo.Moneda_Snoop Then
            bh = Sis.GetBuscadorHelperXTabla(kTablaCuentasBanco, C_CADENA_NULA, Nothing, C_CADENA_NULA, 500)
        End If
    End Sub

    Private Const kTablaTarjetas As String = "TARJETAS"
    Private Const kTablaCuentasBanco As String = "CUEBANCOS"

#End Region

End Class
