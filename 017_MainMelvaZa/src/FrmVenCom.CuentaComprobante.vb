' Handles the account, voucher-header and payment-combo events of the sales/purchase voucher form.
' Choosing an account in DPCta loads the holder and account data into ComproConHelper. It then
' refreshes address, VAT, balance, due date, payment form, price list, seller, delivery locality,
' rules and credit-limit state. It finishes by recomputing the letter and reloading talonarios and
' the detail search. DPCom's combo, default-value and change handlers share state with each other
' through ComproConHelper and the dtTalona, dtForPag and dtCajas tables. They call each other
' directly: a default is set first and then applied through DPCom_ComboChange.
Imports System.Windows.Forms
Imports BaseForms.FuncionesBase
Imports BE_Comprobantes
Imports SylaVel
Imports Comunes.FuncionesComunes
Imports Serilog
Imports DocumentFormat.OpenXml.Office2021.DocumentTasks
Imports BE_Contabilidad.BEContabilidad

Partial Public Class FrmVenCom
    Inherits BaseForms.FrmBase

    ''' <summary>
    ''' Runs when Enter is pressed in an account search field; C_CTA handles the full account and
    ''' C_CODIGO only the invoice holder. Nothing changes in read-only mode.
    ''' </summary>
    Private Sub DPCta_BuscadorPresionaEnter(d As BaseForms.DataItem) Handles DPCta.BuscadorPresionaEnter

        If SoloLectura Then Exit Sub
        Dim locH As New LOCALIDADES(Ent)

        Select Case d.Nombre
            Case C_CTA
                ' The holder is taken from the chosen account only when no separate holder code
                ' has been entered, or the current holder is already the account itself. This
                ' keeps an explicitly entered different holder.
                If ((DPCta.items(C_CODIGO).ValInt32 = 0) Or (ComproConHelper.Tit.NUMINT_ = ComproConHelper.Cta.NUMINT_)) Then

                    ' The holder's VAT regime is captured before NroCtaCteTit replaces the holder,
                    ' so EsDiferenteRegIVA can compare old and new. Prices are recalculated only
                    ' on a regime change and not while the voucher is being opened.
                    Dim regival As Int16 = ComproConHelper.Tit.REGIVA_

                    ComproConHelper.NroCtaCteTit = d.ValInt32
                    If ComproConHelper.EsDiferenteRegIVA(d.ValInt32, regival) AndAlso Not NORecalcAbriendo Then

                        ActualizarPrecios()

                    End If


                    DPCta.items(C_CODIGO).Valor(False) = d.ValInt32

                    locH.NUMERO_ = ComproConHelper.Tit.LOCALI_
                    locH.Validar()

                    DPCta.items(C_DOMICI).Valor(False) = ComproConHelper.Tit.DOMICI_ & BaseForms.FrmBase.CHR_BARRA & locH.NOMBRE_

                    DPCta.items(C_RIVA).Valor(False) = ComproConHelper.GetRIVA(True)
                End If

                ' The account number is set before the cost-centre reload, so account-filtered
                ' centres are based on the new account.
                ComproConHelper.NroCtaCte = d.ValInt32
                If ComproConHelper.FiltraCentrosPorCuenta Then
                    If ComproConHelper.CenCosGral Then
                        DPDatos.RecargarBuscadorHelper(DPDatos.items(C_CENCOS))
                        If Not NORecalcAbriendo Then DPDatos.items(C_CENCOS).Valor(False) = ComproConHelper.CCostoGral
                    End If
                    DGArt.RecargarBuscadorHelper(DGArt.Items(DETA_CENCOS))
                End If

                ' For a final consumer the code field becomes an editable DNI entry, seeded with
                ' the account value. Otherwise it is labelled as the account and locked.
                If ComproConHelper.EsConsumidorFinal Then
                    Me.DPCta.CambiarLabel(Me.DPCta.items(C_CODIGO), "DNI:")
                    DPCta.items(C_CODIGO).Valor(False) = d.Valor(False).ToString
                    CType(Me.DPCta.items(C_CODIGO).Control, Krypton.Toolkit.KryptonTextBox).ReadOnly = False
                Else
                    Me.DPCta.CambiarLabel(Me.DPCta.items(C_CODIGO), "Cta:")

                    TryCast(Me.DPCta.items(C_CODIGO).Control, Krypton.Toolkit.KryptonTextBox).ReadOnly = True
                    locH.NUMERO_ = ComproConHelper.Cta.LOCALI_
                    locH.Validar()

                    DPCta.items(C_CODIGO).Valor(False) = ComproConHelper.Cta.DOMICI_ & BaseForms.FrmBase.CHR_BARRA & locH.NOMBRE_
                End If
                ' The VAT caption is written again with GetRIVA(False), replacing the holder-based
                ' value written above.
                DPCta.items(C_RIVA).Valor(False) = ComproConHelper.GetRIVA(False)

                DPCta.items(C_SALDO).Valor(False) = ComproConHelper.Saldo(Today, -2)
                ' An account credit limit of zero is shown as the CON_DECI constant instead of 0.
                DPCta.items(C_LIMCHE).Valor(False) = IIf(ComproConHelper.Cta.LIMCTA_ = 0, CON_DECI, ComproConHelper.Cta.LIMCTA_).ToString
                ' DiasVenceCampo picks which numeric account field holds the payment term. For
                ' example, with value 1, a voucher date of March 1 and NUMER1_ = 30, the due date
                ' becomes March 31.
                If ComproConHelper.DiasVenceCampo = 1 Then DPCom.items(C_VENCIM).Valor(False) = DPCom.items(C_FECHA).ValDateTime.AddDays(ComproConHelper.Cta.NUMER1_)
                If ComproConHelper.DiasVenceCampo = 2 Then DPCom.items(C_VENCIM).Valor(False) = DPCom.items(C_FECHA).ValDateTime.AddDays(ComproConHelper.Cta.NUMER2_)

                ' ForPagXCta likewise picks the account field that decides the payment form: a
                ' value of 1 there gives cash, and anything else gives current account.
                If ComproConHelper.ForPagXCta = 1 Then
                    If ComproConHelper.Cta.NUMER1_ = 1 Then
                        DPCom.items(C_FORPAG).Valor(True) = EForPag.Efectivo
                    Else
                        DPCom.items(C_FORPAG).Valor(True) = EForPag.Cta_Cte
                    End If

                End If

                If ComproConHelper.ForPagXCta = 2 Then
                    If ComproConHelper.Cta.NUMER2_ = 1 Then
                        DPCom.items(C_FORPAG).Valor(True) = EForPag.Efectivo
                    Else
                        DPCom.items(C_FORPAG).Valor(True) = EForPag.Cta_Cte
                    End If
                End If

                If ComproConHelper.AvisaDeFacturasVencidas Then

                    ' Defaults are 60 days, no password and bcodig False. They apply unless the
                    ' C_CANT_DIAS_VENCIDOS parameter exists, in which case NUMER1_, TEXTO1_ and
                    ' BOOLE2_ override them.
                    Dim bcant As Integer = 60
                    Dim blimit As String = C_CADENA_NULA
                    Dim bcodig As Boolean = False
                    If Ent.PH.Setear(C_CANT_DIAS_VENCIDOS) Then

                        bcant = NNInt32(Ent.PH.NUMER1_)
                        blimit = Ent.PH.TEXTO1_.Trim
                        bcodig = Ent.PH.BOOLE2_

                    End If

                    Dim maxDiasVencidos As Integer = ComproConHelper.GetMaxDiasVencidos(ComproConHelper.NroCtaCte, bcodig)
                    ' The warning appears only when the oldest overdue invoice exceeds the limit.
                    ' For example, 75 overdue days against the default 60 triggers it, while
                    ' exactly 60 does not.
                    If maxDiasVencidos > bcant Then
                        FrmBase.MsgBox($"{C_DIAS_VENCIDOS}{maxDiasVencidos}{C_COMILLAS_SIMPLES}", MsgBoxStyle.Critical, TITULO_MSG, C_RC & C_RC, C_CADENA_NULA, 0, False)
                        ' A configured password turns the warning into a gate. If the dialog is
                        ' not confirmed, the account value is cleared and the handler exits before
                        ' the letter, talonario and detail refresh at the end.
                        If blimit <> C_CADENA_NULA Then
                            Dim flimit As New BaseForms.FrmPideClave With {.Password = blimit}
                            Call flimit.Mostrar(C_CADENA_NULA)
                            If flimit.DialogResult <> DialogResult.OK Then
                                FrmBase.MsgBox(C_ACCESO_NO_AUTORIZADO_CERRAR_COM, MsgBoxStyle.Exclamation, TITULO_MSG, C_RC & C_RC, C_CADENA_NULA, 0, False)
                                d.Valor(False) = C_CADENA_NULA
                                Exit Sub
                            End If

                        End If


                    End If

                End If

                ' The list combo is reloaded and its default reapplied because the available lists
                ' may depend on the account. Prices follow unless the voucher is being opened.
                If ComproConHelper.MuestraListas Then

                    DPCom.RecargarComboBox(DPCom.items(C_LISPRE))
                    DPCom_NecesitoValorPorDefecto(DPCom.items(C_LISPRE))

                    If ComproConHelper.ListasXLinea Then

                        DGArt.RecargarBuscadorHelper(DGArt.Items(DETA_LIS))

                    End If
                    If Not NORecalcAbriendo Then ActualizarPrecios()

                End If

                If ComproConHelper.MuestraVendedor And ComproConHelper.ConVendedorPorDefecto Then DPCom.items(C_VENDED).Valor(True) = ComproConHelper.Cta.VENDED_

                If ComproConHelper.ConLocalidadEntrega AndAlso Not SoloLectura Then
                    ' The delivery locality comes from the account unless the voucher is built
                    ' from another one that already carries a positive delivery locality.
                    If Not EsApartirDeOtro OrElse ComproConHelper.Cab.LOCENT_ <= 0 Then
                        SetLocalidadEntrega(ComproConHelper.Cta.LOCENT_)
                    End If
                End If

                ' For new vouchers with rules, existing detail rows are removed only when a rule
                ' was already applied (IDComproRegla > 0). Rule restrictions are then reset and
                ' re-evaluated for the new account.
                If Not EsApartirDeOtro AndAlso ComproConHelper.HayReglasAVerificar Then
                    If IDComproRegla > 0 Then
                        ComproConHelper.DtDet().Rows.Clear()
                    End If
                    HayReglas = False
                    LimpiarRestriccionesPorRegla()
                    ComprobarReglas()
                End If

                ' Resetting this flag before ControlarLimiteCredito lets the credit-limit check
                ' run again for the newly chosen account.
                yaSalioLimCred = False
                ControlarLimiteCredito()

            Case C_CODIGO

                Dim regival As Int16 = ComproConHelper.Tit.REGIVA_
                ComproConHelper.NroCtaCteTit = d.ValInt32
                If ComproConHelper.EsDiferenteRegIVA(d.ValInt32, regival) AndAlso Not NORecalcAbriendo Then
                    ' Price recalculation on a holder regime change is skipped only when articles
                    ' are summarised and hidden and final prices are shown at the same time.
                    If Not ComproConHelper.ResumirYOcultarArticulos OrElse Not ComproConHelper.MuestraPrecioFinal Then
                        ActualizarPrecios()

                    End If

                End If
                locH.NUMERO_ = ComproConHelper.Tit.LOCALI_
                locH.Validar()

                DPCta.items(C_DOMICI).Valor(False) = ComproConHelper.Tit.DOMICI_ & FrmBase.CHR_BARRA & locH.NOMBRE_
                DPCta.items(C_RIVA).Valor(False) = ComproConHelper.GetRIVA(True)

        End Select
        ' The letter is recomputed after either field changes and pushed to the number control.
        ' With generated numbering the talonario combo is reloaded, since GetTalonarios is
        ' filtered by that letter.
        ComproConHelper.Letra = ComproConHelper.GetLetra
        NroCom.Letra = ComproConHelper.Letra

        If ComproConHelper.EsGenerado Then
            DPCom.RecargarComboBox(DPCom.items(C_TALON))
            DPCom_NecesitoValorPorDefecto(DPCom.items(C_TALON))
        End If


        DGArt.RecargarBuscadorHelper(DGArt.Items(COL_DETALLE))

    End Sub

    Private Sub DPCta_BuscadorPresionaBoton(d As BaseForms.DataItem, ByRef param As String) Handles DPCta.BuscadorPresionaBoton

        Select Case d.Nombre
            Case C_CTA
                ' Passes the current account value, prefixed with C_C_CODIGO, as the filter for
                ' the lookup screen.
                param = C_C_CODIGO & NNString(d.Valor(True))

        End Select

    End Sub

    Private Sub DPCta_BuscadorVuelvedeBoton(d As BaseForms.DataItem, pk As String) Handles DPCta.BuscadorVuelveDelABM

        Select Case d.Nombre
            Case C_CTA
                ' An empty key means the lookup was closed without a choice, so the field is left
                ' alone. Otherwise the key is set and a Tab keystroke moves focus on as if the
                ' user had confirmed.
                If pk <> C_CADENA_NULA Then
                    d.Valor(True) = pk
                    SendKeys.Send(C_TB)
                End If

        End Select

    End Sub

    Private Sub DPCta_ValidarCampo(d As BaseForms.DataItem) Handles DPCta.ValidarCampo
        Select Case d.Nombre
            Case C_CTA

                ' The error is cleared first, so only the checks below decide whether the field is
                ' flagged.
                DPCta.SetError(d, C_CADENA_NULA)

                If ComproConHelper.Cta.HABILI_ Then DPCta.SetError(d, C_CUENTA_NO_HABILIITADA_POR + ComproConHelper.Cta.CAUSA_)

                ' The parent-account check applies only when the feature is on and the account's
                ' NUMER1_ is nonzero. The message names that NUMER1_ value.
                If ComproConHelper.ConCtaMadreN1 And ComproConHelper.Cta.NUMER1_ <> 0 Then
                    If Not ComproConHelper.ValidaCtaMadre() Then DPCta.SetError(d, C_SELECCIONE_UNA_CTA_DE_MADRE + ComproConHelper.Cta.NUMER1_.ToString.Trim + C_COMILLAS_SIMPLES)
                End If
                If ComproConHelper.TomarFocoDirectoDG Then DGArt.TomarFoco(False)
            Case C_CODIGO


        End Select

    End Sub

    Private Sub DPCom_NecesitoBuscadorHelper(d As BaseForms.DataItem, ByRef bh As Comunes.IBuscadorHelper) Handles DPCom.NecesitoBuscadorHelper
        Select Case d.Nombre
            Case C_VENDED
                bh = Sis.GetBuscadorHelperXTabla("VENDED", C_CADENA_NULA, Nothing, A_NOM, 500, C_CADENA_NULA, C_CADENA_NULA)
            Case C_TRANSP
                bh = Sis.GetBuscadorHelper(SylaVel.Sistema.TB_PROVEE, Nothing)
        End Select

    End Sub

    ''' <summary>
    ''' Supplies the data source for each DPCom combo. Every case uses VALFLD or TURNOCAJ_ as the
    ''' value member, and later handlers read the chosen value through ValInt16/ValInt32.
    ''' </summary>
    Private Sub DPCom_NecesitoComboBox(d As BaseForms.DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles DPCom.NecesitoComboBox

        Cursor.Current = Cursors.WaitCursor
        Select Case d.Nombre
            Case C_TALON
                ' The letter is computed lazily. If it is still empty, the talonario combo gets no
                ' data source.
                If ComproConHelper.Letra = C_CADENA_NULA Then ComproConHelper.Letra = ComproConHelper.GetLetra
                If ComproConHelper.Letra <> C_CADENA_NULA Then
                    dtTalona = ComproConHelper.GetTalonarios(ComproConHelper.Letra, False, C_CADENA_NULA)

                    cbo.DataSource = dtTalona
                    cbo.DisplayMember = NMFLD
                    cbo.ValueMember = VALFLD
                End If
            Case C_FORPAG

                dtForPag = ComproConHelper.ObtenerFormasPago()
                cbo.DataSource = dtForPag
                cbo.DisplayMember = NMFLD
                cbo.ValueMember = VALFLD

            Case C_CAJA
                ' In read-only mode the cash-register query is filtered by AsiConsulta; when
                ' editing it passes 0.
                If SoloLectura Then
                    dtCajas = TesoreriaHelper.ConsultarCajas(0S, False, AsiConsulta)
                Else
                    dtCajas = TesoreriaHelper.ConsultarCajas(0S, False, 0)
                End If
                cbo.DataSource = dtCajas
                cbo.DisplayMember = NMFLD
                ' The combo value is the cash turn id. DPCom_ComboChange later stores it in
                ' ComproConHelper.TurnoCaja.
                cbo.ValueMember = "TURNOCAJ_"

            Case C_LISPRE
                cbo.DataSource = ComproConHelper.GetListas(0S)

                cbo.DisplayMember = "LISTAS_"
                cbo.ValueMember = VALFLD
        End Select

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills default values for new vouchers only, and is also called directly after combos are
    ''' reloaded. Cases that set values with Valor(True) can raise the regular change handling.
    ''' </summary>
    Private Sub DPCom_NecesitoValorPorDefecto(d As BaseForms.DataItem) Handles DPCom.NecesitoValorPorDefecto

        If SoloLectura Then Exit Sub

        Select Case d.Nombre

            Case C_FECHA
                ' The header date is always taken from the server clock. The date field itself is
                ' filled only for sales.
                Dim fechaSer As Date = Ent.FechaServer
                If ComproConHelper.EsVentas Then d.Valor(False) = fechaSer

                ComproConHelper.Cab.FECHA_ = fechaSer
            Case C_VENCIM
                Dim bfec As Date = DPCom.items(C_FECHA).ValDateTime
                ' The generic term DiasVence applies only when no account field drives the due
                ' date (DiasVenceCampo = 0). For example, 15 days from March 1 gives March 16. The
                ' header due date is stored whatever the field holds.
                If ComproConHelper.DiasVence <> 0 AndAlso ComproConHelper.DiasVenceCampo = 0 Then d.Valor(False) = bfec.AddDays(ComproConHelper.DiasVence)
                ComproConHelper.Cab.FECVEN_ = d.ValDateTime
            Case C_CODTAL
                Dim taluser As Int16 = ComproConHelper.GetTalUser
                If taluser <> 0 Then d.Valor(True) = taluser
            Case C_TALON
                ' Generated talonarios lock the number control; manual ones let the user type
                ' point of sale and number, keep the letter locked, and start both at 0.
                If ComproConHelper.EsGenerado Then
                    NroCom.SoloLectura = True
                Else
                    NroCom.SoloLectura = False
                    NroCom.SoloLecturaLetra = True

                    NroCom.Numero = 0
                    NroCom.PtoVta = 0
                End If
            Case C_CAJA
                ' With no cash registers, the user is told which login has none, unless the form
                ' is read-only.
                If dtCajas.Rows.Count = 0 Then
                    If SoloLectura Then Exit Sub
                    FrmBase.MsgBox(C_NO_TIENE_CAJAS_ASIGNADAS & Ent.Usuario.LOGIN_, MsgBoxStyle.Information, TITULO_MSG, C_RC & C_RC, C_CADENA_NULA, 0, False)

                Else
                    ' A default cash register is applied only for root users and only if its turn
                    ' exists in dtCajas. The change handler is then invoked by hand to load its
                    ' values.
                    If ComproConHelper.CajaXDefecto <> 0 And Ent.Usuario.ESROOT_ Then

                        Dim drCajas() As DataRow = dtCajas.Select(TURNOCAJ_ & "" & ComproConHelper.CajaXDefecto.ToString)

                        If drCajas IsNot Nothing AndAlso drCajas.Length > 0 Then
                            d.Valor(True) = NNInt32(drCajas(0)(TURNOCAJ_))
                            DPCom_ComboChange(d)
                        End If

                    End If

                End If
            Case C_FORPAG
                ' A default payment form is chosen only when there is more than one to pick from.
                ' Point-of-sale mode forces cash; otherwise the configured default is used, or
                ' current account when none is set.
                If dtForPag.Rows.Count > 1 Then
                    If ComproConHelper.ModoPtoVta() Then
                        d.Valor(True) = Comunes.FuncionesComunes.EForPag.Efectivo
                    Else
                        If ComproConHelper.ForPagXDef <> 0 Then
                            d.Valor(True) = ComproConHelper.ForPagXDef
                        Else
                            d.Valor(True) = Comunes.FuncionesComunes.EForPag.Cta_Cte
                        End If
                    End If

                End If
                ' The change handler always runs so the payment pages match the selected form even
                ' when no default was set.
                DPCom_ComboChange(d)

            Case C_VENDED
                If ComproConHelper.MuestraVendedor And ComproConHelper.ConVendedorPorDefecto And ComproConHelper.Cta.VENDED_ Then d.Valor(True) = ComproConHelper.Cta.VENDED_

            Case C_LISPRE
                If ComproConHelper.ListaXDefecto <> 0 AndAlso Not NORecalcAbriendo Then d.Valor(True) = ComproConHelper.ListaXDefecto

        End Select

    End Sub

    ''' <summary>
    ''' Reacts to combo changes in DPCom; read-only vouchers ignore them.
    ''' </summary>
    Private Sub DPCom_ComboChange(d As BaseForms.DataItem) Handles DPCom.ComboChange
        If SoloLectura Then Exit Sub
        Select Case d.Nombre

            Case C_TALON
                ' GetProximoNro fills the helper's PtoVta and Numero, which are copied to the
                ' number control before the PFX expiry check.
                If ComproConHelper.EsGenerado And d.ValInt16 <> 0 Then
                    ComproConHelper.GetProximoNro(0, d.ValInt16, False)
                    NroCom.PtoVta = ComproConHelper.PtoVta
                    NroCom.Numero = ComproConHelper.Numero

                    VerificarVtoPFX(d)

                End If


            Case C_FORPAG
                ' Payment form value 1 opens the payment tabs. In point-of-sale mode only the
                ' values page shows; otherwise cash and card pages show, and values are loaded for
                ' the current cash turn.
                If d.ValInt16 = 1 Then

                    pagTranfe.Visible = True
                    pagValores.Visible = ComproConHelper.ModoPtoVta

                    If pagValores.Visible Then
                        navDatos.SelectedPage = pagValores
                        pagEfectivo.Visible = False
                        pagTarjetas.Visible = False
                    Else
                        pagEfectivo.Visible = True
                        pagTarjetas.Visible = True
                        navDatos.SelectedPage = pagEfectivo
                        ComproConHelper.TurnoCaja = DPCom.items(C_CAJA).ValInt32
                        ComproConHelper.RecargarValores()
                    End If

                Else
                    ' Any other payment form hides every payment page and empties the cash, card
                    ' and transfer grids. Totals are then recomputed so the cleared payments no
                    ' longer count.
                    navDatos.SelectedPage = pagGeneral
                    pagEfectivo.Visible = False
                    pagTarjetas.Visible = False
                    pagTranfe.Visible = False
                    pagValores.Visible = False

                    DGEfe.Limpiar()
                    DGTar.Limpiar()
                    DGTranfe.Limpiar()

                    CalcularTotales()

                End If
            Case C_CAJA

                ' The turn is stored and values reloaded before the permission checks, so an error
                ' leaves the selection in place with the field flagged.
                ComproConHelper.TurnoCaja = d.ValInt32

                If Not ComproConHelper.ModoPtoVta Then ComproConHelper.RecargarValores()

                ' A Nothing or empty CajasHabili list means no restriction; otherwise the register
                ' number must be in it.
                If ComproConHelper.CajasHabili IsNot Nothing AndAlso ComproConHelper.CajasHabili.Length > 0 AndAlso Not ComproConHelper.CajasHabili.Contains(NNString(ComproConHelper.MCaja.NROCAJ_)) Then
                    DPCom.SetError(d, "Caja no habilitada para este Usuario")
                    Exit Sub
                End If
                If controlCajasAbiertas AndAlso cajasParaControl IsNot Nothing AndAlso cajasParaControl.Contains(NNString(ComproConHelper.MCaja.NROCAJ_)) Then
                    ' A controlled register opened on an earlier calendar day counts as pending
                    ' close. For example, opened yesterday gives DateDiff 1, which is greater than
                    ' 0.
                    If DateDiff(DateInterval.Day, ComproConHelper.MCaja.FECAPE_, Date.Now) > 0 Then
                        DPCom.SetError(d, "Esta Caja está pendiente de Cierre")
                        Exit Sub

                    End If
                End If
            Case C_LISPRE

                ' Prices are recalculated only if the chosen list validates and the voucher is not
                ' being opened. The detail search is reloaded in either case.
                ComproConHelper.LIS.NUMERO_ = d.ValInt16
                If ComproConHelper.LIS.Validar() AndAlso Not NORecalcAbriendo Then ActualizarPrecios()

                DGArt.RecargarBuscadorHelper(DGArt.Items(COL_DETALLE))
        End Select
    End Sub

End Class
