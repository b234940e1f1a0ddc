' Keeps totals and grid footers in step with ComproConHelper, resets the form, copies form values
' into the helper's header, loads an entry for viewing or editing, and charges card coupons
' through a POSNet device. CalcTot asks the helper to recalculate and then writes the header
' amounts into DPTot and the grid footers, and most other methods end by calling it. Card charging
' needs ConfigurarPosNet to have set HayTarjetasPosnet first. CobrarLAPOS then waits on a modal
' progress dialog that the PosNetHelper event handlers close, and the handlers pass back the
' device's reply through respuestaVtaTarjeta.
Imports Comunes.FuncionesComunes

Partial Public Class FrmCobPag
    Inherits BaseForms.FrmBase

#Region " Detalle "

    Private Sub DGEfe_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs)

        ' EditingControlShowing fires each time a cell enters edit mode, and the grid may reuse
        ' the same editing control, so removing the handler before adding it keeps one KeyDown
        ' subscription per control instead of piling them up.
        RemoveHandler e.Control.KeyDown, AddressOf DGEfe_Ctrl_KeyDown
        AddHandler e.Control.KeyDown, AddressOf DGEfe_Ctrl_KeyDown

    End Sub

    Private Sub DGEfe_Ctrl_KeyDown(sender As Object, e As KeyEventArgs)

        If e.KeyCode = Keys.Enter Then
            Try
                ' Enter sends an Escape keystroke only while the grid has exactly one row and the
                ' current cell is in the nCHEQUE column. Any exception, such as having no current
                ' cell, is swallowed so key handling never interrupts typing.
                If DGEfe.DG.Rows.Count = 1 AndAlso DGEfe.DG.CurrentCell.OwningColumn.Name = nCHEQUE Then
                    SendKeys.Send("{ESC}")
                End If
            Catch ex As Exception

            End Try
        End If

    End Sub

#End Region

#Region " POS NET "

    Private Sub ConfigurarPosNet()

        ' State is cleared before the checks, so any early Exit Sub leaves HayTarjetasPosnet False
        ' and CobrarLAPOS does nothing; the Finally block still restores the cursor on those
        ' exits.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Me.HayTarjetasPosnet = False
        Me.respuestaVtaTarjeta = Nothing
        If PosNetHelper IsNot Nothing Then PosNetHelper.Dispose()
        PosNetHelper = Nothing

        Try

            If Not ConPosNet Then Exit Sub

            ' Settings are looked up by a key made from gENTERPRISE and the formatted
            ' point-of-sale number. The message below shows that TEXTO1_, NUMER1_, NUMER2_ and
            ' TEXTO2_ are used as port, speed, wait time and timeout.
            If Ent.PH.Setear(gENTERPRISE & ComproConHelper.PtoVta.ToString(FORMATO_NUMERICO_SIN_DIGITOS)) Then
                PosNetHelper = New BaseForms.BEPosNet(Ent.PH.TEXTO1_, Ent.PH.NUMER1_, Ent.PH.NUMER2_, NNInt32(Ent.PH.TEXTO2_))

                ' MEMO1_ names the default card and is matched against the DESCRI_ column below.
                ' If no row matches, IDTarjetaPosnetPorDefecto keeps whatever value it already
                ' had.
                If Ent.PH.MEMO1_.Trim <> gENTERPRISE Then Me.TarjetaPosnetPorDefecto = Ent.PH.MEMO1_.Trim
            Else
                Exit Sub
            End If

            ' When the connection test fails, the helper stays assigned but HayTarjetasPosnet
            ' stays False, so no charge is attempted.
            If Not PosNetHelper.ProbarConexion() Then
                MsgBox("No hay comunicación con POSNET, verifique la configuración de Punto de Venta" & ComproConHelper.PtoVta.ToString(FORMATO_NUMERICO_SIN_DIGITOS) & " y la conexión de red." & vbCrLf &
                       "Puerto: " & Ent.PH.TEXTO1_ & vbCrLf &
                       "Velocidad: " & Ent.PH.NUMER1_.ToString & vbCrLf &
                       "Tiempo de espera: " & Ent.PH.NUMER2_.ToString & vbCrLf &
                       "Timeout: " & NNInt32(Ent.PH.TEXTO2_).ToString, MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            PosNetHelper.DtTarjetas = TesoreriaHelper.ConsultarTarjetasPosNet
            ' Having no cards is thrown as an exception, so it is reported through the same error
            ' box as any other setup failure.
            If PosNetHelper.DtTarjetas Is Nothing OrElse PosNetHelper.DtTarjetas.Rows.Count = 0 Then Throw New Exception("No se encontraron tarjetas de crédito o débito posnet para utilizar.")

            For Each dr As DataRow In PosNetHelper.DtTarjetas.Rows
                If NNString(dr(nDESCRI_)) = Me.TarjetaPosnetPorDefecto Then
                    Me.IDTarjetaPosnetPorDefecto = NNInt16(dr(nNUMERO_))
                    Exit For
                End If
            Next
            ' The nCO column of DGTar is shown only after cards have loaded.
            DGTar.DG.Columns(nCO).Visible = True
            Me.HayTarjetasPosnet = True
        Catch ex As Exception
            BaseForms.Excepciones.MostrarError("Error al configurar POSNet", ex)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub

    Private Sub AddLog(code As String, descri As String)

        If plog Is Nothing Then plog = New Dictionary(Of String, String)
        ' Dictionary.Add throws on a repeated key, so each key gets the running counter c as a
        ' prefix. For example, with c = 3 and code "X" the key is "3_X" and c becomes 4, so the
        ' same code can be logged many times.
        plog.Add(c.ToString() & "_" & code, descri)
        c += 1

    End Sub

#End Region

#Region " Metodos Privados "

    Private Sub SincronizarCuponesSeleccionadosAlHelper()

        Try

            Dim dt As DataTable = DGApli.GetDataTableFromOutlook
            If dt Is Nothing OrElse Not dt.Columns.Contains(nCHECK) Then Exit Sub

            ' The nCHECK column is compared as a Boolean here. Only checked rows become the
            ' helper's liquidation coupons.
            Dim rows As DataRow() = dt.Select(nCHECK & " = True")
            If rows.Length > 0 Then
                ComproConHelper.SetDtCupLiq(rows.CopyToDataTable)
            Else
                ' CopyToDataTable throws on an empty row array, so when nothing is checked an
                ' empty clone with the same columns is passed. The helper then holds zero coupons
                ' instead of the previous selection.
                ComproConHelper.SetDtCupLiq(dt.Clone)
            End If

        Catch ex As Exception
            BaseForms.Excepciones.ProcesarExcepciones(ex, gENTERPRISE, gENTERPRISE)
        End Try

    End Sub

    Private Sub CalcTot(Optional sincronizarCuponesDesdeGrilla As Boolean = True)

        If ModoLiqTar Then
            ' Callers pass False when the helper's coupons are already current, which skips
            ' re-reading the DGApli grid.
            If sincronizarCuponesDesdeGrilla Then SincronizarCuponesSeleccionadosAlHelper()
        End If

        ComproConHelper.CalcTot()

        ' DGApli's footer shows one of three things, in this order: the total in the original
        ' currency when it is nonzero, the discount summary when automatic discounts apply, and
        ' otherwise gENTERPRISE.
        If ComproConHelper.HayMonedas And ComproConHelper.TotalAplicadoEnMonedaOriginal <> 0 Then
            DGApli.Pie = gSIMBOLO_MONEDA_ORIGEN & ComproConHelper.TotalAplicadoEnMonedaOriginal.ToString(FORMATO_MONEDA)
        ElseIf ComproConHelper.AplicaDtosORecargosAuto Then
            ' The check column is read as a Decimal, and any nonzero value counts as checked.
            Dim Cantidad As Integer = ComproConHelper.DtApli.AsEnumerable.Where(Function(x) x.Field(Of Decimal)(nCHECK) <> 0).Count
            ' For example, with 3 checked rows, DEDTOT_ 100, Descuento 10 and Recargo 4, the
            ' footer reads "3 / 106", formatted with FORMATO_PRECIO.
            DGApli.Pie = Cantidad.ToString.Trim & " / " & ((ComproConHelper.Cab.DEDTOT_ + ComproConHelper.Descuento) - ComproConHelper.Recargo).ToString(FORMATO_PRECIO)
        Else
            DGApli.Pie = gENTERPRISE
        End If

        If ComproConHelper.AplicaDtosORecargosAuto Then
            ' Automatic discount and surcharge amounts reach DPDatos only for cobros with no
            ' specific account. In every other case they are zeroed so they add nothing to nTOTAL
            ' below.
            If ComproConHelper.AplicaACuentaEspecifica = gENTERPRISE AndAlso ComproConHelper.EsCobros Then
                If ComproConHelper.ComproDescuento <> gENTERPRISE Then Me.DPDatos.items(nDESCUE).Valor(False) = ComproConHelper.Descuento
                If ComproConHelper.ComproRecargo <> gENTERPRISE Then Me.DPDatos.items(nRECARG).Valor(False) = ComproConHelper.Recargo
            Else
                ComproConHelper.Descuento = 0
                ComproConHelper.Recargo = 0
            End If
        End If

        With DPTot
            .items(nDED_BONI).Valor(False) = ComproConHelper.Cab.DEDTOT_
            .items(nEFECTI).Valor(False) = ComproConHelper.Cab.EFECTI_
            .items(nTARJET).Valor(False) = ComproConHelper.Cab.TARCRE_ + ComproConHelper.Cab.TARDEB_
            .items(nCHEQUE).Valor(False) = ComproConHelper.Cab.CHEQUE_
            .items(nTRANFE).Valor(False) = ComproConHelper.Cab.TRANFE_
            .items(nTOTRET).Valor(False) = ComproConHelper.Cab.TOTRET_
            ' Example: DESCUE_ 50, Descuento 10 and Recargo 5 display as 55.
            .items(nTOTAL).Valor(False) = (ComproConHelper.Cab.DESCUE_ + ComproConHelper.Descuento) - ComproConHelper.Recargo
            .items(nTOTAL_).Valor(False) = ComproConHelper.Cab.TOTAL_
        End With
        ' The balance is DEDTOT_ minus TOTAL_. For example, 500 − 320 gives kSALDO followed by 180
        ' in FORMATO_MONEDA, and every payment grid shows the same text.
        Dim Sel As Decimal = ComproConHelper.Cab.DEDTOT_ - ComproConHelper.Cab.TOTAL_
        Dim Ret As String = kSALDO & Sel.ToString(FORMATO_MONEDA)

        DGEfe.Pie = Ret
        DGTar.Pie = Ret
        ' DGChePro's footer is updated only while its page is visible.
        If pagChePro.Visible Then DGChePro.Pie = Ret
        DGCheTer.Pie = Ret
        DGTranfe.Pie = Ret
        DGReten.Pie = Ret
        DGDto.Pie = Ret

    End Sub

    Private Sub TomarFoco()
        Me.DPCta.TomarFoco()
    End Sub

    Private Sub ResetearTodo()

        AsiGrabacion = 0 '#A20240609
        ' The helper keeps its lines in one of two tables depending on EsDeCargaComprobantes, so
        ' only the table in use is emptied.
        If ComproConHelper.EsDeCargaComprobantes Then
            ComproConHelper.DtCuentasCon.Rows.Clear()
        Else
            ComproConHelper.DtApli.Rows.Clear()
        End If
        ComproConHelper.RecargarValores()
        ComproConHelper.Cta = Nothing
        ComproConHelper.Tit = Nothing
        ComproConHelper.Cab.NUMTIT_ = 0

        Me.DPCta.SetearValoresPorDefecto()
        Me.DPCom.SetearValoresPorDefecto()

        Me.DPDatos.SetearValoresPorDefecto()

        Me.DPTot.Limpiar()

        If ModoLiqTar Then
            ' In ModoLiqTar the coupon list is reloaded through the click handler with no sender
            ' or arguments, and the net, VAT, VAT withholding and non-taxed header amounts are
            ' zeroed.
            Me.Actualiza_CuponesClick(Nothing, Nothing)
            ComproConHelper.Cab.NETO1_ = 0
            ComproConHelper.Cab.IVA1_ = 0
            ComproConHelper.Cab.NETO2_ = 0
            ComproConHelper.Cab.IVA2_ = 0
            ComproConHelper.Cab.RETIVA_ = 0
            ComproConHelper.Cab.NOGRAB_ = 0
        End If
        If ComproConHelper.EsPagos Then
            DGChePro.RecargarBuscadorHelper(DGChePro.Items(nCHEQUERA))
        End If
        ' These amounts are zeroed before CalcTot so the totals and footers it writes show an
        ' empty entry.
        ComproConHelper.Recargo = 0
        ComproConHelper.Descuento = 0
        ComproConHelper.Cab.ALICU1_ = 0
        ComproConHelper.Cab.DEDTOT_ = 0
        CalcTot()

        TomarFoco()

    End Sub

#End Region

#Region " Metodos Publicos "

    Public Sub PasoDatos()

        ComproConHelper.UseCase = UseCase

        ' Dates, shift and observations are copied from the panels into the helper's header.
        ' LISPRE_, MONEDA_ and TASA_ are always set to 1.
        ComproConHelper.Cab.FECHA_ = Me.DPCom.items(nFECHA).ValDateTime

        ' The nFECVTO item may not exist, so it is read only when present, and FECVEN_ otherwise
        ' keeps its value.
        If Not Me.DPCom.items(nFECVTO) Is Nothing Then ComproConHelper.Cab.FECVEN_ = Me.DPCom.items(nFECVTO).ValDateTime

        ComproConHelper.TurnoCaja = DPCom.items(nTURNO).ValInt32

        If ComproConHelper.EsDeCargaComprobantes Then
            ' FORPAG_ is 1 when EsDeCargaComprobantes and 2 otherwise.
            ComproConHelper.Cab.FORPAG_ = 1
        Else
            ComproConHelper.Cab.FORPAG_ = 2
        End If

        ComproConHelper.Cab.LISPRE_ = 1
        ComproConHelper.Cab.MONEDA_ = 1
        ComproConHelper.Cab.TASA_ = 1
        ComproConHelper.Cab.OBSERV_ = Me.DPDatos.items(nOBSERV).ValString
        ' Recargo and Descuento are taken from DPDatos only when the matching voucher code differs
        ' from gENTERPRISE; otherwise the helper keeps its own values.
        If ComproConHelper.ComproRecargo <> gENTERPRISE Then ComproConHelper.Recargo = Me.DPDatos.items(nRECARG).ValDecimal
        If ComproConHelper.ComproDescuento <> gENTERPRISE Then ComproConHelper.Descuento = Me.DPDatos.items(nDESCUE).ValDecimal

    End Sub

    Public Sub ImportarCon(id As Integer, cod As String, CtaCte As Integer)

        ' A new helper replaces the current one, so state held by the previous helper is dropped.
        ' UseCase is then formed from kUSECASE_IMPORTAR followed by the code.
        ComproConHelper = New BE_Comprobantes.BEComproCon(Ent) With {.Codigo = cod}

        ComproConHelper.ImportFromNoCon(id)
        UseCase = kUSECASE_IMPORTAR & ComproConHelper.Codigo
        CargarDatos(id, CtaCte)

    End Sub

    Public Sub MostrarDatos(Optional Asi As Integer = Nothing, Optional CtaCte As Integer = Nothing)

        AsiConsulta = Asi
        ConfigurarControles()

        ' Nothing for an Integer is 0. A CtaCte of 0 leaves Cuenta untouched, and the else branch
        ' below then relies on a Cuenta set earlier.
        If Not CtaCte = 0 Then

            Cuenta = New CUENTAS(Ent) With {.NUMINT_ = CtaCte}
            Cuenta.Validar()

        End If

        Show()

        ' A nonzero Asi shows an existing entry, filling every field from the helper's header,
        ' account and holder. A zero Asi loads the account as if the user had entered it.
        If Not AsiConsulta = Nothing Then

            DPCta.items(nCTACTE).Valor(True) = ComproConHelper.Cab.CTACTE_
            DPCta.items(nDOMICI).Valor(False) = ComproConHelper.Cta.DOMICI_
            DPCta.items(nRIVA).Valor(False) = ComproConHelper.GetRIVA()
            DPCta.items(nNUMTIT).Valor(True) = ComproConHelper.Cab.NUMTIT_
            DPCta.items(nDOMTIT).Valor(False) = ComproConHelper.Tit.DOMICI_
            DPCta.items(nRIVATIT).Valor(False) = ComproConHelper.GetRIVA(True)

            ' In read-only mode the stored date and number are shown. Otherwise the letter is
            ' recomputed, and the letter combo is reloaded for generated entries.
            If SoloLectura Then
                DPCom.items(nFECHA).Valor(False) = ComproConHelper.Cab.FECHA_
                NroCom.TextoAGrabar = ComproConHelper.Cab.NROCOM_
            Else
                ComproConHelper.Letra = ComproConHelper.GetLetra
                NroCom.Letra = ComproConHelper.Letra
                If ComproConHelper.EsGenerado Then
                    DPCom.RecargarComboBox(DPCom.items(nLETRA))
                End If
            End If

            DPCom.items(nTURNO).Valor(True) = ComproConHelper.TurnoCaja
            ' VENDED_ is used as a Boolean, so the vendor name is looked up only when it is
            ' nonzero.
            If ComproConHelper.GrabaVendedor AndAlso ComproConHelper.MV.VENDED_ Then
                Dim Vendedor As New VENDEDORES(Ent) With {.NUMERO_ = ComproConHelper.MV.VENDED_}
                Vendedor.Validar()
                DPCom.items(nVENDED).Valor(False) = Vendedor.NOMBRE_
            End If

            With DPDatos
                Dim ALICU1_ As String = ComproConHelper.AceptaDtosConIVADescri
                ' The VAT block is filled only when AceptaDtosConIVA is set and its description
                ' differs from gENTERPRISE. Each total is net plus VAT, for example 100 + 21 =
                ' 121.
                If ComproConHelper.AceptaDtosConIVA And ALICU1_ <> gENTERPRISE Then
                    .items(nNETO1).Valor(False) = ComproConHelper.Cab.NETO1_
                    .items(nALICU1).Valor(False) = ComproConHelper.Cab.ALICU1_
                    .items(nIVA1).Valor(False) = ComproConHelper.Cab.IVA1_
                    .items(nTOTAL1).Valor(False) = ComproConHelper.Cab.NETO1_ + ComproConHelper.Cab.IVA1_
                    .items(nNETO2).Valor(False) = ComproConHelper.Cab.NETO2_
                    .items(nALICU2).Valor(False) = ComproConHelper.Cab.ALICU2_
                    .items(nIVA2).Valor(False) = ComproConHelper.Cab.IVA2_
                    .items(nTOTAL2).Valor(False) = ComproConHelper.Cab.NETO2_ + ComproConHelper.Cab.IVA2_
                    .items(nNOGRAB).Valor(False) = ComproConHelper.Cab.NOGRAB_
                    .items(nRETIVA).Valor(False) = ComproConHelper.Cab.RETIVA_
                End If
                .items(nOBSERV).Valor(False) = ComproConHelper.Cab.OBSERV_
            End With

            ' The same values CalcTot writes are shown here, but straight from the stored header
            ' without recalculating.
            With DPTot
                .items(nDED_BONI).Valor(False) = ComproConHelper.Cab.DEDTOT_
                .items(nEFECTI).Valor(False) = ComproConHelper.Cab.EFECTI_
                .items(nTARJET).Valor(False) = ComproConHelper.Cab.TARCRE_ + ComproConHelper.Cab.TARDEB_
                .items(nCHEQUE).Valor(False) = ComproConHelper.Cab.CHEQUE_
                .items(nTRANFE).Valor(False) = ComproConHelper.Cab.TRANFE_
                .items(nTOTRET).Valor(False) = ComproConHelper.Cab.TOTRET_
                .items(nTOTAL).Valor(False) = (ComproConHelper.Cab.DESCUE_ + ComproConHelper.Descuento) - ComproConHelper.Recargo
                .items(nTOTAL_).Valor(False) = ComproConHelper.Cab.TOTAL_
            End With

        Else
            DPCta.items(nCTACTE).Valor(True) = Cuenta.NUMINT_
            ' Calling the Enter handler directly loads the account as if the user had typed it.
            DPCta_BuscadorPresionaEnter(DPCta.items(nCTACTE))
        End If
    End Sub

    Private Sub ConsultarDetalle(NumAsi As Integer)

        Cursor.Current = Cursors.WaitCursor

        ' Permission 38 is checked before the entry is read.
        If Not Ent.UH.TienePermiso(38) Then SinPermiso("AUX" & Ent.UH.LastUCPermisos & "GES")

        Dim Compro As New BE_Comprobantes.BEComproCon(Ent3)
        Compro.SetearDatos(NumAsi)

        ' Select Case True with a single case works as an If. Both inner checks run, so an entry
        ' matching both pairs of flags would open both forms.
        Select Case True
            Case Compro.EsContable
                If Compro.EsVentas Or Compro.EsCompras Then
                    Dim F As New FrmVenCom
                    F.MostrarDatos(NumAsi)
                End If
                If Compro.EsCobros Or Compro.EsPagos Then
                    Dim F As New FrmCobPag
                    F.MostrarDatos(NumAsi)
                End If
        End Select

        Cursor.Current = Cursors.Default

    End Sub

    Private Sub CargarDatos(Optional Asi As Integer = Nothing, Optional CtaCte As Integer = Nothing)

        ConfigurarControles()

        If Not CtaCte = 0 Then

            Cuenta = New CUENTAS(Ent) With {.NUMINT_ = CtaCte}
            Cuenta.Validar()

        End If

        Show()

        ' Unlike MostrarDatos, this always loads the account from Cuenta, which must be set here
        ' or earlier.
        DPCta.items(nCTACTE).Valor(True) = Cuenta.NUMINT_
        DPCta_BuscadorPresionaEnter(DPCta.items(nCTACTE))

    End Sub

    ''' <summary>
    ''' Returns True only when every row of DtCup was either charged with an accepted
    ''' authorisation or skipped. With no coupons, no POSNet cards, or any exception, it returns
    ''' False.
    ''' </summary>
    Private Function CobrarLAPOS() As Boolean

        Try
            ' Exit Function returns the Boolean default, False.
            If Not Me.HayTarjetasPosnet OrElse (PosNetHelper.DtTarjetas Is Nothing OrElse PosNetHelper.DtTarjetas.Rows.Count = 0) Then Exit Function

            Dim T As New TARJETAS(Ent)

            ' Starting from the row count makes an empty coupon table return False even though the
            ' loop does nothing.
            Dim todosLosCupones As Boolean = Me.ComproConHelper.DtCup.Rows.Count > 0
            For Each f As DataRow In Me.ComproConHelper.DtCup.Rows

                Dim cuponCobrado As Boolean = False
                Dim impor As Decimal = NNDecimal(f(nIMCOTI))
                ' Only the first 12 characters of NroComGraba are sent as the voucher number, and
                ' the row id is sent as the coupon number.
                Dim nroCpbte As String = ComproConHelper.NroComGraba.Substring(0, 12)
                Dim nroCupon As Integer = NNInt32(f(iROWID))
                T.NUMERO_ = NNInt16(f(nNUMERO))
                T.Validar()
                Dim nombre As String = T.CODIGO_
                Dim codComer As String = T.CODCOM_
                Dim nomComer As String = T.NOMCOM_
                Dim cuit As String = Ent.Empresa.CUIT_

                ' A row with no card code, merchant code, merchant name or row id is counted as
                ' charged without contacting the device.
                If nombre = gENTERPRISE Or codComer = gENTERPRISE Or nomComer = gENTERPRISE Or nroCupon = 0 Then
                    cuponCobrado = True
                ElseIf PosNetHelper.ProcesarVenta(impor, nroCpbte, nroCupon, nombre, "V", 0, codComer, nomComer, cuit, True) Then
                    ' If ProcesarVenta starts the sale, this modal dialog blocks until a
                    ' PosNetHelper event handler closes it or the user cancels.
                    Me.frmProgresPosNet = ProgressBox("Cobrando venta en LAPOS con " & T.DESCRI_ & ". Aguarde por favor...", kCANCELAR, gESTENTERPRISE)
                    frmProgresPosNet.ShowDialog()
                    ' A coupon counts as charged only when the dialog ended with OK and the stored
                    ' reply has an accepted authorisation.
                    If frmProgresPosNet.DialogResult = DialogResult.OK Then
                        If Me.respuestaVtaTarjeta IsNot Nothing Then
                            If respuestaVtaTarjeta.codigoRespuesta = Comunes.FuncionesComunes.CodigosRespuestaPosNet.AutorizacionAceptada Then
                                cuponCobrado = True

                                respuestaVtaTarjeta.idTarjeta = T.NUMERO_
                                respuestaVtaTarjeta.montoCupon = impor

                                'guardar estos datos dentro de la grilla de cupones f
                                f(nNROTIC) = respuestaVtaTarjeta.nroLote & "_" & respuestaVtaTarjeta.nroCupon
                                f(nNROTIQ) = respuestaVtaTarjeta.codAutorizacion
                                f(nOBSERV) = ComproConHelper.Tit.NOMBRE_ & "_" & respuestaVtaTarjeta.ultDigitosTarjeta
                                f(nTIPOPA) = 2
                            End If
                        End If
                    End If
                    ' The dialog is disposed and the field cleared so later events do not touch a
                    ' closed form.
                    frmProgresPosNet.Dispose()
                    Me.frmProgresPosNet = Nothing
                End If
                ' One failed coupon makes the result False, but the loop still tries the remaining
                ' coupons.
                If Not cuponCobrado Then todosLosCupones = False
            Next

            Return todosLosCupones

        Catch ex As Exception
            BaseForms.Excepciones.MostrarError("Error al cobrar con LAPOS", ex)
            Return False
        End Try

    End Function

    Private Sub PosNetHelper_DatosRecibidos(comando As Comunes.FuncionesComunes.ComandosPosNet, datos As Object) Handles PosNetHelper.DatosRecibidos

        Select Case comando
            Case FuncionesComunes.ComandosPosNet.IniciarCompra
                ' The reply is stored before the dialog is closed, so CobrarLAPOS can read it once
                ' ShowDialog returns.
                Me.respuestaVtaTarjeta = datos

                If Me.frmProgresPosNet IsNot Nothing Then
                    ' Invoke runs the block on the dialog's UI thread. OK requires both the
                    ' authorisation code and the host code to be accepted; any other reply cancels
                    ' and shows the device message.
                    Me.frmProgresPosNet.Invoke(Sub()
                                                   If respuestaVtaTarjeta.codigoRespuesta = Comunes.FuncionesComunes.CodigosRespuestaPosNet.AutorizacionAceptada AndAlso respuestaVtaTarjeta.codigoHost = Comunes.FuncionesComunes.CodigoRespuestaHostPosNet.CodigoAceptado Then
                                                       Me.frmProgresPosNet.DialogResult = DialogResult.OK
                                                   Else
                                                       Me.frmProgresPosNet.DialogResult = DialogResult.Cancel
                                                       FrmBase.MsgBox(respuestaVtaTarjeta.Mensaje, MsgBoxStyle.Critical, NNGetEnumPart(respuestaVtaTarjeta.codigoRespuesta))
                                                   End If
                                                   Me.frmProgresPosNet.Close()
                                               End Sub)
                End If
        End Select

    End Sub

    Private Sub PosNetHelper_ErroresRecibidos(errores As String) Handles PosNetHelper.ErroresRecibidos

        ' Closing a modal dialog without setting OK ends ShowDialog with Cancel, so the coupon in
        ' progress is counted as not charged.
        FrmBase.MsgBox("Error de comunicación entre com y posnet: " & errores, MsgBoxStyle.Information)
        If Me.frmProgresPosNet IsNot Nothing Then
            Me.frmProgresPosNet.Invoke(Sub()
                                           Me.frmProgresPosNet.Close()
                                       End Sub)
        End If
    End Sub

#End Region

End Class
