Imports BaseForms
Imports BE_Comprobantes
Imports BE_Tesoreria
Imports SylaVel
Imports Comunes.FuncionesComunes

Partial Public Class FrmCobPag

#Region " Configuración "

    ''' <summary>
    ''' The voucher code of the form: the use case holds it after the voucher forms' prefix
    ''' (kUSECASE_IMPORTAR, as ImportarCon writes it); a use case without that prefix is the code.
    ''' </summary>
    Private Function CodigoDelUseCase() As String
        ' For example, the prefix followed by RC gives RC; a use case without the prefix is
        ' returned unchanged.
        If UseCase IsNot Nothing AndAlso UseCase.StartsWith(kUSECASE_IMPORTAR) Then Return UseCase.Substring(kUSECASE_IMPORTAR.Length)
        Return NNString(UseCase)
    End Function

    ''' <summary>
    ''' Creates the helpers and builds the panels, grids and buttons for the voucher of the use
    ''' case, or for the entry AsiConsulta when one is being viewed.
    ''' </summary>
    Private Sub ConfigurarControles()

        Sis = New Sistema(Ent2)
        TesoreriaHelper = New BETesoreria(Ent)
        ' A helper already built by ImportarCon is kept with its imported data; only a missing one
        ' is created, loaded from the viewed entry or given the use case's code.
        If ComproConHelper Is Nothing Then
            ComproConHelper = New BE_Comprobantes.BEComproCon(Ent)
            If AsiConsulta <> 0 Then
                ComproConHelper.SetearDatos(AsiConsulta)
            Else
                ComproConHelper.Codigo = CodigoDelUseCase()
            End If
        End If
        ' The CAE helper and the voucher helper reference each other, so both links are set before
        ' the panels read the voucher's settings.
        CAEHelper = New BE_Comprobantes.Cae(Ent) With {.CCon = ComproConHelper}
        ComproConHelper.CAEHelper = CAEHelper
        Me.Text = ComproConHelper.DescriLarga

        ' Each panel follows the same order: clear, add items, ReCrearControles, then set Estado;
        ' items added after ReCrearControles would not get controls.
        With DPCta
            .PH = Ent.PH
            .columnas = 2
            .items.Clear()
            .items.Add(CTitular, "Titular", TiposDeControl.BuscadorDescripcion, 0, False, Nothing, GetType(Integer))
            .items.Add(CDomiCta, "Domicilio", TiposDeControl.TextBox, 0, True, Nothing, GetType(String), Nothing, Nothing, True)
            .items.Add(CCondVen, "Cond. IVA", TiposDeControl.TextBox, 0, True, Nothing, GetType(String), Nothing, Nothing, True)
            .items.Add(CFechaStock, "Saldo", TiposDeControl.TextBox, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
            .items.Add(CDestino, "Destinatario", TiposDeControl.BuscadorDescripcion, 0, True, Nothing, GetType(Integer))
            .items.Add(CDomiDen, "Domicilio", TiposDeControl.TextBox, 0, True, Nothing, GetType(String), Nothing, Nothing, True)
            .items.Add(CCondIva, "Cond. IVA", TiposDeControl.TextBox, 0, True, Nothing, GetType(String), Nothing, Nothing, True)
            .items.Add(CLimiteCred, "Límite", TiposDeControl.TextBox, 0, True, Nothing, GetType(String), Nothing, Nothing, True)
            If ModoLiqTar Then .items.Add(CTarjeta, "Tarjeta", TiposDeControl.ComboBox, 0, True, Nothing, GetType(Integer))
            .ReCrearControles()
            .Estado = If(SoloLectura, EstadosPanel.SoloLectura, EstadosPanel.Edicion)
        End With

        With DPCom
            .PH = Ent.PH
            .columnas = 2
            .items.Clear()
            .items.Add(CFecha_, "Fecha", TiposDeControl.Fecha, 0, False, Nothing, GetType(DateTime))
            ' The optional items follow the voucher's settings, so any code that reads them must
            ' handle their absence.
            If ComproConHelper.MuestraFecVen Then .items.Add(nFECVTO, "Vencimiento", TiposDeControl.Fecha, 0, True, Nothing, GetType(DateTime))
            If ComproConHelper.EsGenerado Then .items.Add(CCbteLetra, "Talonario", TiposDeControl.ComboBox, 0, False, Nothing, GetType(Short))
            .items.Add(CLetCom, "Número", TiposDeControl.NumeroCompro, 0, False, Nothing, GetType(String))
            .items.Add(CCaja, "Caja", TiposDeControl.ComboBox, 0, True, Nothing, GetType(Integer))
            .items.Add(CDetalle, "Detalle", TiposDeControl.TextBox, 0, True, Nothing, GetType(String), Nothing, Nothing, True)
            If ComproConHelper.GrabaVendedor Then .items.Add(CVendedor, "Vendedor", TiposDeControl.TextBox, 0, True, Nothing, GetType(String), Nothing, Nothing, True)
            If ComproConHelper.AceptaDtosConIVA Then
                .items.Add(CPorcentaje, "Porcentaje", TiposDeControl.ComboBox, 0, True, Nothing, GetType(Decimal))
                .items.Add(CDedTotal, "A cancelar", TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal))
            End If
            .ReCrearControles()
            .Estado = If(SoloLectura, EstadosPanel.SoloLectura, EstadosPanel.Edicion)
            ' Read after ReCrearControles, because the control exists only from that point.
            NroCom = .items(CLetCom).Control
        End With

        With DPDatos
            .PH = Ent.PH
            .columnas = 4
            .items.Clear()
            ' Both conditions are needed; the tax items take AceptaDtosConIVADescri as their
            ' caption.
            If ComproConHelper.AceptaDtosConIVA AndAlso ComproConHelper.AceptaDtosConIVADescri <> gENTERPRISE Then
                .items.Add(CIBBCreto, "Neto", TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal))
                .items.Add(CTCreaAnt1, "Alícuota", TiposDeControl.ComboBox, 0, True, Nothing, GetType(Decimal))
                .items.Add(CIBBNeto, ComproConHelper.AceptaDtosConIVADescri, TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
                .items.Add(CIBBNTot, "Total", TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
                .items.Add(CIBBCreto2, "Neto 2", TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal))
                .items.Add(CTCreaAnt2, "Alícuota 2", TiposDeControl.ComboBox, 0, True, Nothing, GetType(Decimal))
                .items.Add(CIBBNeto2, ComproConHelper.AceptaDtosConIVADescri, TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
                .items.Add(CIBBNTot2, "Total 2", TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
                .items.Add(CTCreAntImp1, "No gravado", TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal))
                .items.Add(CTCreAntImp2, "Ret. IVA", TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal))
            End If
            If ComproConHelper.ComproDescuento <> gENTERPRISE Then .items.Add(nDESCUE, "Descuento", TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal))
            If ComproConHelper.ComproRecargo <> gENTERPRISE Then .items.Add(nRECARG, "Recargo", TiposDeControl.Numerico, 0, True, Nothing, GetType(Decimal))
            .items.Add(CObser, "Observaciones", TiposDeControl.MEMO, 0, True, Nothing, GetType(String), Nothing, Nothing, False, 4)
            .ReCrearControles()
            .Estado = If(SoloLectura, EstadosPanel.SoloLectura, EstadosPanel.Edicion)
        End With

        ' Always read-only whatever SoloLectura is; only CalcTot and MostrarDatos write these
        ' totals.
        With DPTot
            .PH = Ent.PH
            .columnas = 2
            .items.Clear()
            .items.Add(nDED_BONI, "A cancelar", TiposDeControl.Importe, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
            .items.Add(nEFECTI, "Efectivo", TiposDeControl.Importe, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
            .items.Add(nTARJET, "Tarjetas", TiposDeControl.Importe, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
            .items.Add(nCHEQUE, "Cheques", TiposDeControl.Importe, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
            .items.Add(nTRANFE, "Transferencias", TiposDeControl.Importe, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
            .items.Add(nTOTRET, "Retenciones", TiposDeControl.Importe, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
            .items.Add(nTOTAL, "Descuentos", TiposDeControl.Importe, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
            .items.Add(nTOTAL_, "Total", TiposDeControl.Importe, 0, True, Nothing, GetType(Decimal), Nothing, Nothing, True)
            .ReCrearControles()
            .Estado = EstadosPanel.SoloLectura
        End With

        ' Each value grid is bound to the helper's table for AsiConsulta; the withholdings page is
        ' visible only on payments.
        ConfigurarGrilla(DGEfe, ComproConHelper.DtEfe(AsiConsulta), True)
        ConfigurarGrilla(DGTar, ComproConHelper.DtCup(AsiConsulta), True)
        ConfigurarGrilla(DGCheTer, ComproConHelper.DtChe3(AsiConsulta), True)
        ConfigurarGrilla(DGTranfe, ComproConHelper.DtTran(AsiConsulta), True)
        ConfigurarGrilla(DGReten, ComproConHelper.DtRetDin(AsiConsulta), ComproConHelper.EsPagos)
        ConfigurarGrilla(DGDto, ComproConHelper.DtDtos(AsiConsulta), True)
        ' Own cheques are written only on payments.
        pagChePro.Visible = ComproConHelper.EsPagos
        ' When not on payments DGChePro is never bound, and CalcTot sets its footer only while the
        ' page is visible.
        If ComproConHelper.EsPagos Then ConfigurarGrilla(DGChePro, ComproConHelper.DtCheP(AsiConsulta), True)

        ' The applications grid can neither add nor remove rows; it loads its data here only when
        ' an entry is being viewed.
        With DGApli
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add(nCHECK, "Aplicar", TiposDeControl.CheckBox, 5)
            If ComproConHelper.MuestraFecVen Then
                .Items.Add(CFecVen, "Vence", 10)
                .Items.Add(CDiasT, "Días", 6)
            End If
            If ComproConHelper.AplicaDtosORecargosAuto Then
                .Items.Add(CDto, "Descuento", 10, FORMATO_MONEDA)
                .Items.Add(CRec, "Recargo", 10, FORMATO_MONEDA)
            End If
            .Tipo = If(SoloLectura, TiposDeGrillas.Consulta, TiposDeGrillas.Edicion)
            .PuedeAgregar = False
            .PuedeEliminar = False
            If AsiConsulta <> 0 Then
                .DSource = ComproConHelper.DtApli(0, AsiConsulta)
                .SetearGrilla()
            End If
        End With

        With bt
            .PH = Ent.PH
            .Items.Clear()
            ' With no save button in read-only mode, the save case of Bt_HizoClick cannot run.
            If Not SoloLectura Then .Items.Add(Neg.c_BotonGrabar, "&Grabar", TiposDeControl.Boton)
            .Items.Add(kBotonSalir, "&Salir", TiposDeControl.Boton)
            .ReCrearControles()
        End With

        ' Enter in the cash grid goes through its editing control.
        AddHandler DGEfe.DG.EditingControlShowing, AddressOf DGEfe_EditingControlShowing
        ' Coupon buttons and the terminal are set up only for editable forms.
        If ModoLiqTar AndAlso Not SoloLectura Then AgregarBotonesCupones()
        If Not SoloLectura Then ConfigurarPosNet()

    End Sub

    ''' <summary>
    ''' In card-settlement mode the account panel carries the two coupon buttons: reload the
    ''' coupons of the chosen card, and mark them all.
    ''' </summary>
    Private Sub AgregarBotonesCupones()
        Dim btnActualizar As New Krypton.Navigator.ButtonSpecNavigator With {.UniqueName = "ActualizarCupones", .Text = "Cupones"}
        AddHandler btnActualizar.Click, AddressOf Actualiza_CuponesClick
        DPCta.Nav.Button.ButtonSpecs.Add(btnActualizar)
        Dim btnMarcar As New Krypton.Navigator.ButtonSpecNavigator With {.UniqueName = "MarcarCupones", .Text = "Marcar todos"}
        AddHandler btnMarcar.Click, AddressOf MarcaTodo_CuponesClick
        DPCta.Nav.Button.ButtonSpecs.Add(btnMarcar)
    End Sub

    ''' <summary>
    ''' Visibility is set on the parent page, not on the grid; CType throws if the parent is not a
    ''' KryptonPage.
    ''' </summary>
    Private Sub ConfigurarGrilla(g As Grilla, dt As DataTable, visible As Boolean)
        With g
            .PH = Ent.PH
            .Tipo = If(SoloLectura, TiposDeGrillas.Consulta, TiposDeGrillas.Edicion)
            .DSource = dt
            .SetearGrilla()
        End With
        CType(g.Parent, Krypton.Navigator.KryptonPage).Visible = visible
    End Sub

#End Region

#Region " Botones y grabación "

    Private Const kBotonSalir As String = "Salir"

    ''' <summary>
    ''' Save order: panel values go into the header, totals are recalculated, and only then is the
    ''' header validated. An IsBusy check stops a second save while one is running.
    ''' </summary>
    Private Sub Bt_HizoClick(d As DataItem) Handles bt.HizoClick
        Select Case d.Nombre
            Case Neg.c_BotonGrabar
                If BW1.IsBusy Then Exit Sub
                PasoDatos()
                CalcTot()
                strErr = gENTERPRISE
                If Not ComproConHelper.ValidarGrabacion(strErr) Then
                    MsgBox(Neg.c_Error & strErr, MsgBoxStyle.Exclamation, Neg.c_InformacionTitle, Neg.c_DescripcionCorta, Neg.c_GO)
                    Exit Sub
                End If
                ' Card coupons go through the terminal before the entry is written.
                If HayTarjetasPosnet AndAlso ComproConHelper.DtCup.Rows.Count > 0 AndAlso Not CobrarLAPOS() Then Exit Sub
                d.Control.Enabled = False
                BW1.RunWorkerAsync(If(ComproConHelper.EsCancelatorio, Neg.c_Grabar, Neg.c_Eliminar))
            Case kBotonSalir
                Close()
        End Select
    End Sub

    ''' <summary>
    ''' Writes the entry on the worker; the result and the error text are read by EndAsyncProcess.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs)
        ' The worker and its event args are stored in Ent before the helper saves, and plog is
        ' renewed for each save.
        Ent.Worker = Worker
        Ent.WEvent = e
        Worker.ReportProgress(0, Neg.c_DescripcionCorta)
        plog = New Dictionary(Of String, String)
        Select Case e.Argument.ToString
            Case Neg.c_Eliminar
                AsiGrabacion = ComproConHelper.Grabar(strErr)
            Case Neg.c_Grabar
                AsiGrabacion = ComproConHelper.GrabarCancelatorio(strErr)
        End Select
        ' An entry number of zero or less means failure, and strErr is logged under code "E".
        If AsiGrabacion <= 0 Then AddLog("E", strErr)
    End Sub

    ''' <summary>
    ''' The print of the discount or surcharge voucher that the entry generated with code sCom, as a
    ''' task the form waits for before it closes; Nothing when there is no such voucher.
    ''' </summary>
    Private Function GetTaskImpresion(sCom As String) As Task
        ' Returns Nothing when sCom equals gENTERPRISE or when the save failed.
        If sCom = gENTERPRISE OrElse AsiGrabacion <= 0 Then Return Nothing
        Dim CCon As New BE_Comprobantes.BEComproCon(Ent3) With {.Codigo = sCom}
        If Not CCon.SeImprime OrElse CCon.Reporte = gENTERPRISE Then Return Nothing
        Dim asi As Integer = AsiGrabacion
        Dim IR As New BaseForms.IntelliReport With {.PH = Ent.PH}
        IR.Rep.LoadFromString(CCon.Reporte)
        ' The report data is loaded on the calling thread; only the printing runs inside Task.Run.
        IR.Ds = Sis.GetReportData(asi, CCon.Estilo, Neg.c_TipoComproCon, CCon.Tipo, Neg.c_GO)
        Return Task.Run(Sub() IR.Print(CCon.Tal.PUERTO_, CCon.Tal.COPIAS_, CCon.Tal.ELIIMP_))
    End Function

    ''' <summary>The name of an enum value, for the title of the terminal's answer.</summary>
    Private Shared Function NNGetEnumPart(valor As [Enum]) As String
        ' A Nothing value gives gENTERPRISE instead of throwing.
        Return If(valor Is Nothing, gENTERPRISE, valor.ToString)
    End Function

#End Region

#Region " Grillas "

    Private Sub DPDatos_ValidarCampo(d As DataItem) Handles DPDatos.ValidarCampo
        If SoloLectura Then Exit Sub
        Select Case d.Nombre
            Case nDESCUE
                ComproConHelper.Descuento = d.ValDecimal
            Case nRECARG
                ComproConHelper.Recargo = d.ValDecimal
            ' Editing a net amount calls the combo handler for its matching rate item (1 or 2) and
            ' returns before the CalcTot below.
            Case CIBBCreto, CIBBCreto2
                DPDatos_ComboChange(DPDatos.items(If(d.Nombre = CIBBCreto, CTCreaAnt1, CTCreaAnt2)))
                Exit Sub
        End Select
        CalcTot()
    End Sub

    ''' <summary>Marks a voucher to apply with its whole balance, or clears it.</summary>
    Private Sub DGApli_CheckClick(row As DataGridViewRow, Campo As String, Checked As Boolean) Handles DGApli.CheckClick
        ' Only the check column reacts; the cell gets 1 or 0.
        If SoloLectura OrElse Campo <> nCHECK Then Exit Sub
        row.Cells(nCHECK).Value = If(Checked, 1, 0)
        CalcTot()
    End Sub

    Private Sub DGApli_CambioCelda(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGApli.CambioCelda
        ' cambiando_ blocks re-entry while the handler runs, for example when writes into the
        ' bound row would fire this event again; Finally clears it even after an exception.
        If SoloLectura OrElse cambiando_ Then Exit Sub
        cambiando_ = True
        Try
            ' Automatic discounts and surcharges follow the applied amount of the line.
            If ComproConHelper.AplicaDtosORecargosAuto Then
                Dim dr As DataRow = CType(row.DataBoundItem, DataRowView).Row
                ' The arguments are the account, the voucher date, the server date and the due
                ' date of the line.
                ComproConHelper.CalcularDtosYRecargos(dr, ComproConHelper.NroCtaCte, DPCom.items(CFecha_).ValDateTime, Ent.FechaServer, NNDate(dr(CFecVen)))
            End If
            CalcTot()
        Finally
            cambiando_ = False
        End Try
    End Sub

    ''' <summary>
    ''' Non-numeric text and the check column pass this check.
    ''' </summary>
    Private Sub DGApli_ValidaCelda(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellValidatingEventArgs) Handles DGApli.ValidaCelda
        ' Amounts to apply are never negative.
        If Campo <> nCHECK AndAlso IsNumeric(e.FormattedValue) AndAlso NNDecimal(e.FormattedValue) < 0 Then e.Cancel = True
    End Sub

    Private Sub DGApli_FilaValidada(row As DataGridViewRow, ByRef e As DataGridViewCellEventArgs) Handles DGApli.FilaValidada
        If Not SoloLectura Then CalcTot()
    End Sub

    Private Sub DGApli_PresionoEnter(row As DataGridViewRow, Campo As String) Handles DGApli.PresionoEnter
        If Not SoloLectura Then CalcTot()
    End Sub

    ''' <summary>A click on a group marks or clears all its vouchers.</summary>
    Private Sub DGApli_GroupClick(Row As Krypton.Toolkit.Suite.Extended.Outlook.Grid.OutlookGridRow) Handles DGApli.GroupClick
        If SoloLectura OrElse Row Is Nothing Then Exit Sub
        Dim dt As DataTable = DGApli.GetDataTableFromOutlook
        If dt Is Nothing OrElse Not dt.Columns.Contains(nCHECK) Then Exit Sub
        ' If the first row of the table is unchecked, every row gets 1; otherwise every row gets
        ' 0. This covers all rows of the table, not only the clicked group.
        Dim marca As Integer = If(dt.Rows.Count > 0 AndAlso NNInt32(dt.Rows(0)(nCHECK)) = 0, 1, 0)
        For Each r As DataRow In dt.Rows
            r(nCHECK) = marca
        Next
        ' The table is rebound and the grid reset so the new marks show.
        DGApli.DSource = dt
        DGApli.SetearGrilla()
        CalcTot()
    End Sub

    Private Sub DGApli_DobleClick(sender As Object, e As EventArgs) Handles DGApli.DobleClick
        If DGApli.FilaSeleccionada Is Nothing Then Exit Sub
        ' Opens the entry in the ASIENT_ column of the selected row.
        ConsultarDetalle(NNInt32(DGApli.FilaSeleccionada(nASIENT)))
    End Sub

    Private Sub DGApli_NecesitoBuscadorHelper(d As DataItem, ByRef bh As IBuscadorHelper) Handles DGApli.NecesitoBuscadorHelper
        bh = Nothing
    End Sub

    Private Sub Valores_CambioCelda(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGEfe.CambioCelda, DGTar.CambioCelda, DGChePro.CambioCelda, DGCheTer.CambioCelda, DGTranfe.CambioCelda
        ' Shares cambiando_ with DGApli, so a change in one grid cannot re-enter through another
        ' grid.
        If SoloLectura OrElse cambiando_ Then Exit Sub
        cambiando_ = True
        Try
            ' Rows not bound to a DataRowView give Nothing here, and only the totals are
            ' recalculated.
            Dim dr As DataRow = TryCast(row.DataBoundItem, DataRowView)?.Row
            If dr IsNot Nothing Then
                ' A card, transfer or cheque book chosen in a line fills the rest of the line.
                If row.DataGridView Is DGTar.DG Then ComproConHelper.SetTarjeta(dr)
                ' Transfers are filled using the voucher date.
                If row.DataGridView Is DGTranfe.DG Then ComproConHelper.SetTranfer(dr, DPCom.items(CFecha_).ValDateTime)
            End If
            CalcTot()
        Finally
            cambiando_ = False
        End Try
    End Sub

    ''' <summary>
    ''' Withholding and discount grids recalculate on row validation but have no cell-change handler
    ''' here.
    ''' </summary>
    Private Sub Valores_FilaValidada(row As DataGridViewRow, ByRef e As DataGridViewCellEventArgs) Handles DGEfe.FilaValidada, DGTar.FilaValidada, DGChePro.FilaValidada, DGCheTer.FilaValidada, DGTranfe.FilaValidada, DGReten.FilaValidada, DGDto.FilaValidada
        If Not SoloLectura Then CalcTot()
    End Sub

    ''' <summary>
    ''' Deleting rows in the cash, withholding or discount grids triggers no recalculation here.
    ''' </summary>
    Private Sub Valores_FilaBorrada(ByRef e As DataGridViewRowEventArgs) Handles DGTar.FilaBorrada, DGChePro.FilaBorrada, DGCheTer.FilaBorrada, DGTranfe.FilaBorrada
        If Not SoloLectura Then CalcTot()
    End Sub

    Private Sub Valores_CheckClick(row As DataGridViewRow, Campo As String, Checked As Boolean) Handles DGCheTer.CheckClick, DGTar.CheckClick
        If Not SoloLectura Then CalcTot()
    End Sub

    Private Sub DGChePro_ValidaCelda(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellValidatingEventArgs) Handles DGChePro.ValidaCelda
        ' A cheque number already written in the chosen book is refused.
        If Campo = nNUMCHE AndAlso IsNumeric(e.FormattedValue) Then
            ' The cheque book comes from the same row's CHEQUERA cell.
            If ComproConHelper.ExisteChequePro(NNInt32(row.Cells(nCHEQUERA).Value), NNInt32(e.FormattedValue)) Then e.Cancel = True
        End If
    End Sub

    Private Sub Valores_NecesitoBuscadorHelper(d As DataItem, ByRef bh As IBuscadorHelper) Handles DGChePro.NecesitoBuscadorHelper, DGCheTer.NecesitoBuscadorHelper, DGTar.NecesitoBuscadorHelper, DGTranfe.NecesitoBuscadorHelper
        ' Columns other than these three leave bh unchanged.
        Select Case d.Nombre
            Case nCHEQUERA
                bh = Sis.GetBuscadorHelperXTabla(kTablaChequeras, gENTERPRISE, Nothing, gENTERPRISE, 500)
            Case nBANCO
                bh = Sis.GetBuscadorHelperXTabla(kTablaBancos, gENTERPRISE, Nothing, gENTERPRISE, 500)
            Case nTARJETA
                bh = Sis.GetBuscadorHelperXTabla(kTablaTarjetas, gENTERPRISE, Nothing, gENTERPRISE, 500)
        End Select
    End Sub

    ''' <summary>The button of a withholding line recalculates the withholdings of the payment.</summary>
    Private Sub DGReten_BotonClick(row As DataGridViewRow, Campo As String) Handles DGReten.BotonClick
        If SoloLectura Then Exit Sub
        ComproConHelper.CalcRetenciones()
        ' The helper's recalculated table is bound again, so the grid shows the new withholdings.
        DGReten.DSource = ComproConHelper.DtRetDin()
        DGReten.SetearGrilla()
        CalcTot()
    End Sub

#End Region

End Class
