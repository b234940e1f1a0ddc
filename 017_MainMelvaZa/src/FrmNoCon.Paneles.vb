' Event handlers for the account, voucher and data panels of FrmNoCon copy what the user enters
' into ComproNoConHelper and rebuild the lookups, combos, numbering and prices that depend on it.
' Picking an account on DPCta is the main path: it sets NroCuenta on the helper and then refreshes
' lists, the work (obra) lookup, due date, the overdue check, transport, delivery address, rules,
' cost centres, seller and credit limit, and finally the letter and point-of-sale combo. The DPCom
' and DPDatos handlers supply lookups, combos and defaults and keep the helper's Cab in step with
' the panels. The handlers share the helper and form flags such as SoloLectura, NORecalcAbriendo
' and ObraDefineLista.
Imports BaseForms
Imports BE_Comprobantes
Imports SylaVel
Imports Comunes

Partial Public Class FrmNoCon
    Inherits FrmBase

#Region "Datos Panel Cuentas"
    ''' <summary>
    ''' Only the NROCUENTA case does account work, but the letter, point-of-sale and article-search
    ''' refresh after the Select runs on every Enter in this panel. Read-only mode exits before any
    ''' of it.
    ''' </summary>
    Private Sub DPCta_BuscadorPresionaEnter(d As DataItem) Handles DPCta.BuscadorPresionaEnter
        If SoloLectura Then Exit Sub
        Select Case d.Nombre
            Case NROCUENTA
                ' Every later read of ComproNoConHelper in this branch (EsConsumidorFinal, Cuenta,
                ' GetSaldo, GetRIVA) comes after this assignment, so it has to stay first.
                ComproNoConHelper.NroCuenta = d.ValInt32
                ' For a final consumer the field is relabelled CODIGO, emptied and left editable.
                ' Any other account is relabelled ITMNOC, locked, and filled with the account's
                ' full address.
                If ComproNoConHelper.EsConsumidorFinal Then
                    DPCta.CambiarLabel(DPCta.items(NROCUENTA), CODIGO)
                    DPCta.items(NROCUENTA).Valor = ""
                    DirectCast(DPCta.items(NROCUENTA).Control, Krypton.Toolkit.KryptonTextBox).ReadOnly = False
                Else
                    DPCta.CambiarLabel(DPCta.items(NROCUENTA), ITMNOC)
                    DirectCast(DPCta.items(NROCUENTA).Control, Krypton.Toolkit.KryptonTextBox).ReadOnly = True
                    DPCta.items(NROCUENTA).Valor = ComproNoConHelper.DomicilioCompleto
                End If

                DPCta.items(NROIVA).Valor = ComproNoConHelper.GetRIVA
                DPCta.items(SALDO).Valor = ComproNoConHelper.GetSaldo()
                ' A limit of 0 is shown as the NODF text instead of a zero. IIf returns Object,
                ' hence the ToString.
                DPCta.items(LIMITE).Valor = IIf(ComproNoConHelper.Cuenta.LIMCTA_ = 0, NODF, ComproNoConHelper.Cuenta.LIMCTA_).ToString

                ' The TIPOP combo is reloaded only when the work does not define the list. With
                ' per-line lists, the grid's list lookup is rebuilt too. Prices are recalculated
                ' unless NORecalcAbriendo is set.
                If ComproNoConHelper.MuestraListas AndAlso Not ObraDefineLista Then
                    ' Cargamos el combo de listas otra vez por cambian en algunos casos
                    DPCom.RecargarComboBox(DPCom.items(TIPOP))
                    If ComproNoConHelper.ListasXLinea AndAlso Not ObraDefineLista Then
                        DGArt.RecargarBuscadorHelper(DGArt.Items(NROLPREART))
                    End If
                    If Not NORecalcAbriendo Then ActualizarPrecios() ' Recalculo los Precios
                End If

                ' The work lookup is filtered by account (see DPCom_NecesitoBuscadorHelper), so it
                ' is rebuilt and any work chosen for the previous account is cleared.
                If ObraDefineLista Then
                    DPCom.RecargarBuscadorHelper(DPCom.items(NOBRA))
                    LimpiarSeleccionObra()
                End If

                'Actualizo el vencimiento si la cuenta me da los días de vencimiento
                If ComproNoConHelper.DiasVenceCampo = 1 Then DPCom.items(FECVEN).Valor = DPCom.items(FECHAC).ValDateTime.AddDays(ComproNoConHelper.Cuenta.NUMER1_)
                If ComproNoConHelper.DiasVenceCampo = 2 Then DPCom.items(FECVEN).Valor = DPCom.items(FECHAC).ValDateTime.AddDays(ComproNoConHelper.Cuenta.NUMER2_)

                If ComproNoConHelper.AvisaDeFacturasVencidas Then
                    ' The defaults are 60 days, no password and all invoices. If the
                    ' AVISODIASVENCIDOS parameter exists, NUMER1_ gives the threshold, TEXTO1_ the
                    ' password and BOOLE2_ the flag passed to GetMaxDiasVencidos.
                    Dim DiasPermitidosdeVencimiento As Integer = 60
                    Dim Clave As String = NO
                    Dim VerSoloFVO As Boolean = False
                    If Ent.PH.Setear("AVISODIASVENCIDOS") Then
                        DiasPermitidosdeVencimiento = NNInt32(Ent.PH.NUMER1_)
                        Clave = Ent.PH.TEXTO1_.Trim
                        VerSoloFVO = Ent.PH.BOOLE2_
                    End If
                    Dim DiasVencidos As Integer = ComproNoConHelper.GetMaxDiasVencidos(ComproNoConHelper.NroCuenta, VerSoloFVO)
                    ' The test is strict: with 60 days allowed, 60 passes and 61 warns. With no
                    ' password configured, only the message is shown and processing continues.
                    If DiasVencidos > DiasPermitidosdeVencimiento Then
                        FrmBase.MsgBox(ARC_FECHA_VENC + CStr(DiasVencidos) + Sistema.CRLF + TienePermisoLeer, MsgBoxStyle.Critical, TIT_ALERTA, ERRLECTURA)
                        If Clave <> NO Then
                            Dim frm As New FrmPideClave With {.Password = Clave}
                            frm.Mostrar(NO)
                            ' A cancelled or wrong password empties the account text and leaves
                            ' the whole handler. That skips transport, rules, credit limit and the
                            ' letter refresh after the Select.
                            If frm.DialogResult <> DialogResult.OK Then
                                FrmBase.MsgBox(NO_AUTO, MsgBoxStyle.Exclamation, TIT_ALERTA, ERRLECTURA)
                                d.Control.Text = NO
                                Exit Sub
                            End If
                        End If
                    End If
                End If

                ' Setteamos los datos del transporte si corresponden
                If ComproNoConHelper.ConTransportes Then
                    ' Any nonzero CampoDelTransporte enters here; 1 or 2 chooses which account
                    ' field gives the transport. The driver and vehicle lookups are filtered by
                    ' transport number, so they are rebuilt and cleared.
                    If ComproNoConHelper.CampoDelTransporte Then
                        If ComproNoConHelper.CampoDelTransporte = 1 Then DPDatos.items(NROTRANSPORTE).Valor(True) = ComproNoConHelper.Cuenta.NUMER1_
                        If ComproNoConHelper.CampoDelTransporte = 2 Then DPDatos.items(NROTRANSPORTE).Valor(True) = ComproNoConHelper.Cuenta.NUMER2_
                        DPDatos.RecargarBuscadorHelper(DPDatos.items(NROCHOFER))
                        DPDatos.RecargarBuscadorHelper(DPDatos.items(NROVEHICULO))
                        DPDatos.items(NROCHOFER).Valor = NO
                        DPDatos.items(NROVEHICULO).Valor = NO
                    End If
                End If

                ' The delivery-address lookup depends on the account, so it is rebuilt and
                ' emptied, and the chosen address id on MovDomicilio is reset to 0.
                If ComproNoConHelper.PideDomicilioCuenta AndAlso DPDatos.items(NROENTREGA) IsNot Nothing Then
                    DPDatos.RecargarBuscadorHelper(DPDatos.items(NROENTREGA))
                    DPDatos.items(NROENTREGA).Valor = NO
                    ComproNoConHelper.MovDomicilio.DOMICI_ = 0
                End If

                ' Rules are checked again only when BW1 is idle. When IDComproRegla is positive,
                ' detail rows are cleared first.
                If ComproNoConHelper.HayReglasAVerificar And Not BW1.IsBusy Then
                    If IDComproRegla > 0 Then ComproNoConHelper.DtDet.Rows.Clear()
                    HayReglas = False
                    LimpiarRestriccionesPorRegla()
                    ComprobarReglas()
                End If

                If ComproNoConHelper.AceptaRemitoCarnico And Not BW1.IsBusy Then
                    BuscoRemitosCarnicosPendientes()
                End If

                'Actualizar el buscador de centros de costo
                If ComproNoConHelper.FiltraCentrosPorCuenta Then
                    If ComproNoConHelper.CenCosGral Then
                        DPDatos.RecargarBuscadorHelper(DPDatos.items(NUMINT_CENTRO_COSTO))
                        DPDatos.items(NUMINT_CENTRO_COSTO).Valor(True) = ComproNoConHelper.CentroDeCostoGral
                    End If
                    DGArt.RecargarBuscadorHelper(DGArt.Items(NUMINTART))
                End If

                If ComproNoConHelper.MuestraVendedor And ComproNoConHelper.ConVendedorPorDefecto Then
                    DPCom.items(VENDEDOR).Valor(True) = ComproNoConHelper.Cuenta.VENDED_
                End If

                ' Controlar el Limite de Crédito
                yaSalioLimCred = False
                ControlarLimiteCredito()

                If MuestraMinimoCompra Then CalcularTotales() ' Para ver si llego al minimo de compra
        End Select
        ' The letter is recalculated and shown in NroCom. For a generated voucher that is not
        ' being modified, the PUNTOV combo is reloaded because its talonarios are chosen by
        ' letter.
        ComproNoConHelper.Letra = ComproNoConHelper.GetLetra
        NroCom.Letra = ComproNoConHelper.Letra
        If ComproNoConHelper.EsGenerado And Not Modificando() Then
            DPCom.RecargarComboBox(DPCom.items(PUNTOV))
        End If

        DGArt.RecargarBuscadorHelper(DGArt.Items(BUSQUEDA))
    End Sub

    ''' <summary>
    ''' The error is cleared first, then set to the account's CAUSA_ reason when HABILI_ is true.
    ''' Optionally, focus jumps straight to the article grid.
    ''' </summary>
    Private Sub DPCta_ValidarCampo(d As DataItem) Handles DPCta.ValidarCampo
        Select Case d.Nombre
            Case NROCUENTA
                DPCta.SetError(d, "") : If ComproNoConHelper.Cuenta.HABILI_ Then DPCta.SetError(d, "Razón: " + ComproNoConHelper.Cuenta.CAUSA_)
                If ComproNoConHelper.TomarFocoDirectoDG Then DGArt.TomarFoco()
        End Select
    End Sub

    ''' <summary>
    ''' The lookup button hands the ABM a filter on the typed account, for example "NUMINT_ = 1234".
    ''' </summary>
    Private Sub DPCta_BuscadorPresionaBoton(d As DataItem, ByRef param As String) Handles DPCta.BuscadorPresionaBoton
        Select Case d.Nombre
            Case NROCUENTA
                param = "NUMINT_ = " + NNString(d.Valor(True))
        End Select
    End Sub

    ''' <summary>
    ''' An empty key means nothing was chosen in the ABM. Otherwise the value is set and a Tab is
    ''' sent, moving focus out of the field as the user would.
    ''' </summary>
    Private Sub DPCta_BuscadorVuelvedeBoton(d As DataItem, pk As String) Handles DPCta.BuscadorVuelveDelABM
        Select Case d.Nombre
            Case NROCUENTA
                If pk <> NO Then
                    d.Valor(True) = pk
                    SendKeys.Send("{tab}")
                End If
        End Select
    End Sub

#End Region

#Region "Datos Panel Comprobante"

    ''' <summary>
    ''' Both lookups are capped at 500 rows. Unless ObraSinCuenta is set, works are limited to the
    ''' current account by prefixing "NROCUENTA = n" joined with _Y.
    ''' </summary>
    Private Sub DPCom_NecesitoBuscadorHelper(d As DataItem, ByRef bh As IBuscadorHelper) Handles DPCom.NecesitoBuscadorHelper
        Select Case d.Nombre
            Case VENDEDOR
                bh = Sis.GetBuscadorHelperXTabla(TABLAVENDEDORES, NO, Nothing, TODOS_LOS_REGISTROS, 500, NO, NO)
            Case NOBRA
                Dim s As String = TODOS_LOS_REGISTROS
                If Not ComproNoConHelper.ObraSinCuenta Then s = "NROCUENTA = " + ComproNoConHelper.NroCuenta.ToString + _Y + s
                bh = Sis.GetBuscadorHelperXTabla(TABLAOBRAS, CAMPOTID, Nothing, s, 500, NO, NO)
        End Select
    End Sub

    ''' <summary>
    ''' Every path that accepts a value sets PermiteGrabarSinObra to False. A work of 0 clears
    ''' MovObra and applies the category list used without a work.
    ''' </summary>
    Private Sub DPCom_BuscadorPresionaEnter(d As DataItem) Handles DPCom.BuscadorPresionaEnter
        If SoloLectura Then Exit Sub
        If d.Nombre = NOBRA Then
            If d.ValInt32 = 0 Then
                ComproNoConHelper.MovObra.NUMOBR_ = 0
                ComproNoConHelper.PermiteGrabarSinObra = False
                AplicarListaCategoriaSinObra()
            Else
                ' Seteamos la obra
                If ComproNoConHelper.ObraSinCuenta Then
                    ComproNoConHelper.MovObra.NUMOBR_ = d.ValInt32
                    ComproNoConHelper.PermiteGrabarSinObra = False
                Else
                    ' A work that fails Validar or belongs to another account is rejected before
                    ' MovObra is touched.
                    Dim obr As New OBRAS(Ent) With {.NUMINT_ = d.ValInt32}
                    If Not obr.Validar OrElse obr.CUENTA_ <> ComproNoConHelper.NroCuenta Then
                        FrmBase.MsgBox(OBRA_RTA, MsgBoxStyle.Exclamation, TIT_ALERTA, ERRLECTURA)
                        d.Valor = NO
                        Exit Sub
                    End If
                    ComproNoConHelper.MovObra.NUMOBR_ = obr.NUMINT_
                    ComproNoConHelper.PermiteGrabarSinObra = False

                    ' The voucher takes the work's price list. The previous LISPRE_ is kept so
                    ' that, if the list fails Validar, Cab.LISPRE_ is restored and the work is
                    ' cleared. On success, the list's FACTOR_ is copied and prices are
                    ' recalculated.
                    Dim LisPreAnt = ComproNoConHelper.Cab.LISPRE_
                    ComproNoConHelper.Cab.LISPRE_ = obr.LISPRE_
                    ' En el Recalcular Precios se recargan los articulos y se recalculan
                    ComproNoConHelper.LisPre.NUMERO_ = obr.LISPRE_
                    If ComproNoConHelper.LisPre.Validar Then
                        ComproNoConHelper.Cab.FACTOR_ = ComproNoConHelper.LisPre.FACTOR_
                        If Not NORecalcAbriendo Then ActualizarPrecios() ' Recalculo los Precios
                        DGArt.RecargarBuscadorHelper(DGArt.Items(BUSQUEDA))
                    Else
                        FrmBase.MsgBox(LISTA_RTA, MsgBoxStyle.Exclamation, TIT_ALERTA, ERRLECTURA)
                        d.Valor = NO
                        ComproNoConHelper.MovObra.NUMOBR_ = 0
                        ComproNoConHelper.Cab.LISPRE_ = LisPreAnt
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' For PUNTOV the letter is computed only if still empty. With no letter the combo stays
    ''' unbound. A nonzero GetTalUser or ListaXDefecto preselects that value.
    ''' </summary>
    Private Sub DPCom_NecesitoComboBox(d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles DPCom.NecesitoComboBox
        Select Case d.Nombre
            Case PUNTOV
                If ComproNoConHelper.Letra = NO Then ComproNoConHelper.Letra = ComproNoConHelper.GetLetra()
                If ComproNoConHelper.Letra <> NO Then
                    cbo.DataSource = ComproNoConHelper.GetTalonarios(ComproNoConHelper.Letra)
                    cbo.DisplayMember = DESCRI
                    cbo.ValueMember = TALONARIO_PV
                    Dim TalUser As Short = ComproNoConHelper.GetTalUser
                    If TalUser Then d.Valor(True) = TalUser
                End If
            Case TIPOP
                cbo.DataSource = ComproNoConHelper.GetListas
                cbo.DisplayMember = LISTA
                cbo.ValueMember = TALONARIO_PV
                If ComproNoConHelper.ListaXDefecto Then d.Valor(True) = ComproNoConHelper.ListaXDefecto
        End Select
    End Sub

    ''' <summary>
    ''' FECHAC always stores the server date in Cab, but only sales vouchers show it in the panel.
    ''' FECVEN reads FECHAC, so it relies on FECHAC having been defaulted first.
    ''' </summary>
    Private Sub DPCom_NecesitoValorPorDefecto(d As DataItem) Handles DPCom.NecesitoValorPorDefecto
        If SoloLectura Then Exit Sub
        Select Case d.Nombre
            Case FECHAC
                Dim Fec As DateTime = Ent2.FechaServer
                If ComproNoConHelper.EsVentas Then DPCom.items(FECHAC).Valor = Fec
                ComproNoConHelper.Cab.FECHA_ = Fec
            Case FECVEN
                Dim Fec As DateTime = DPCom.items(FECHAC).ValDateTime
                ' For sales with DiasVenceCampo 0, the due date is FECHAC plus DiasVence.
                ' Cab.FECVEN_ takes whatever the panel holds, defaulted or not.
                If ComproNoConHelper.EsVentas AndAlso ComproNoConHelper.DiasVenceCampo = 0 Then DPCom.items(FECVEN).Valor = Fec.AddDays(ComproNoConHelper.DiasVence)
                ComproNoConHelper.Cab.FECVEN_ = DPCom.items(FECVEN).ValDateTime
            Case LETRAC
                ' A new generated voucher has its number fully read-only. Otherwise the number is
                ' editable but the letter stays locked.
                If ComproNoConHelper.EsGenerado And Not Modificando() Then
                    NroCom.SoloLectura = True 'Setea el TextBox de punto de venta en solo lectura
                Else
                    NroCom.SoloLectura = False
                    NroCom.SoloLecturaLetra = True
                End If
            Case VENDEDOR
                If ComproNoConHelper.MuestraVendedor And ComproNoConHelper.ConVendedorPorDefecto Then DPCom.items(VENDEDOR).Valor(True) = ComproNoConHelper.Cuenta.VENDED_
            Case TIPOP
                If ComproNoConHelper.ListaXDefecto Then d.Valor(True) = ComproNoConHelper.ListaXDefecto
        End Select
    End Sub

    Private Sub DPCom_ComboChange(d As DataItem) Handles DPCom.ComboChange
        If SoloLectura Then Exit Sub
        Select Case d.Nombre
            Case TIPOP
                ' Prices and the article search are refreshed only when the chosen list number
                ' validates.
                ComproNoConHelper.LisPre.NUMERO_ = d.ValInt16
                If ComproNoConHelper.LisPre.Validar Then
                    If Not NORecalcAbriendo Then ActualizarPrecios() ' Recalculo los Precios
                    DGArt.RecargarBuscadorHelper(DGArt.Items(BUSQUEDA))
                End If
            Case PUNTOV
                ' Only new generated vouchers get a numbering: the next number for the chosen
                ' point of sale is fetched and copied into NroCom.
                If ComproNoConHelper.EsGenerado And Not Modificando() Then
                    ComproNoConHelper.GetProximoNro(0, d.ValInt16)
                    NroCom.PtoVta = ComproNoConHelper.PtoVta
                    NroCom.Numero = ComproNoConHelper.Numero
                End If
        End Select
    End Sub

    Private Sub DPCom_ValidarCampo(d As DataItem) Handles DPCom.ValidarCampo
        If SoloLectura Then Exit Sub
        Select Case d.Nombre
            Case LETRAC
                ' Generated new vouchers take the next number from the helper. Otherwise the typed
                ' point of sale and number are copied into the helper, so YaExiste checks what the
                ' user entered.
                If ComproNoConHelper.EsGenerado And Not Modificando() Then
                    ComproNoConHelper.GetProximoNro(0, DPCom.items(PUNTOV).ValInt16)
                    NroCom.PtoVta = ComproNoConHelper.PtoVta
                    NroCom.Numero = ComproNoConHelper.Numero
                Else
                    ComproNoConHelper.PtoVta = NroCom.PtoVta
                    ComproNoConHelper.Numero = NroCom.Numero
                End If

                ' A duplicate is an error only when not modifying. Both branches leave the handler
                ' after setting or clearing the error.
                If ComproNoConHelper.YaExiste And Not Modificando() Then
                    DPCom.SetError(d, ERR_YAEXIS) : Exit Sub
                Else
                    DPCom.SetError(d, NO) : Exit Sub
                End If
            Case FECHAC
                ComproNoConHelper.Cab.FECHA_ = d.ValDateTime
            Case VENDEDOR
                ComproNoConHelper.Cab.VENDED_ = d.ValInt16
            Case NOBRA
                If ComproNoConHelper.PideObra Then DPCom.SetError(d, NO)
        End Select
    End Sub
#End Region

#Region "Datos Panel Datos"
    Private Sub DPDatos_NecesitoComboBox(d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles DPDatos.NecesitoComboBox
        Select Case d.Nombre
            Case MONEDAC
                Dim moneD As New MONEDAS(Ent)
                moneD.Consultar(moneD.dt)
                cbo.DataSource = moneD.dt
                cbo.DisplayMember = DESCRI
                cbo.ValueMember = TALONARIO_PV
            Case DEPOSIC
                Dim mDep As New DEPOSITOS(Ent)
                mDep.Consultar(mDep.dt)
                cbo.DataSource = mDep.dt
                cbo.DisplayMember = DESCRI
                cbo.ValueMember = TALONARIO_PV
            Case TIPOF
                Dim des As New ESTADOSNOCON(Ent)
                ' In read-only mode, or when modifying without permission to change state, every
                ' state is loaded. Otherwise the filter is built by appending MuestraEstados to
                ' _BMOSTRARHABILITADO and closing with "')".
                If SoloLectura OrElse (Modificando() AndAlso Not TienePermisoCambiarEstado()) Then
                    des.Consultar(des.dt)
                Else
                    des.Consultar(des.dt, _BMOSTRARHABILITADO + ComproNoConHelper.MuestraEstados + "')")
                End If
                cbo.DataSource = des.dt
                cbo.DisplayMember = DESCRI
                cbo.ValueMember = TALONARIO_PV
        End Select
    End Sub

    Private Sub DPDatos_NecesitoBuscadorHelper(d As DataItem, ByRef bh As IBuscadorHelper) Handles DPDatos.NecesitoBuscadorHelper
        Select Case d.Nombre
            Case NROTRANSPORTE
                bh = Sis.GetBusHelperTransportes
            Case NROCHOFER
                ' Driver and vehicle lookups read the current transport number, which is why both
                ' are rebuilt whenever the transport changes.
                bh = Sis.GetBusHelperChoferesXTransporte(DPDatos.items(NROTRANSPORTE).ValInt32)
            Case NROVEHICULO
                bh = Sis.GetBusHelperVehiculosXTransporte(DPDatos.items(NROTRANSPORTE).ValInt32)
            Case NROENTREGA
                Dim d1 As New Dictionary(Of String, Object)()
                ' When no account is set, -1 is passed instead of 0 as the account filter for
                ' addresses.
                d1.Add(NROCUENTA_DOMICI, If(ComproNoConHelper.NroCuenta <> 0, ComproNoConHelper.NroCuenta, -1))
                bh = Sis.GetBuscadorHelper(TABLADOMICILIOS, d1)
            Case NUMINT_CENTRO_COSTO
                Dim s As String = TODOS_LOS_REGISTROS
                ' Conditions are appended with _Y. The account filter uses NroCuenta, and the type
                ' filter selects 'I' centres for sales and 'E' centres otherwise.
                If ComproNoConHelper.FiltraCentrosPorCuenta Then s += _Y + "CUENTA_ = " + CStr(ComproNoConHelper.NroCuenta)
                If ComproNoConHelper.FiltraCentrosPorTipo Then s += _Y + IIf(ComproNoConHelper.EsVentas, " TIPOI_ ='I'", " TIPOE_='E'").ToString
                bh = Sis.GetBuscadorHelperXTabla(TABLACENTROSCTA, CAMPOTID, Nothing, s, 500, NO, NO)
        End Select

    End Sub

    Private Sub DPDatos_BuscadorPresionaEnter(d As DataItem) Handles DPDatos.BuscadorPresionaEnter
        Select Case d.Nombre
            Case NROTRANSPORTE
                DPDatos.RecargarBuscadorHelper(DPDatos.items(NROCHOFER))
                DPDatos.RecargarBuscadorHelper(DPDatos.items(NROVEHICULO))
                DPDatos.items(NROCHOFER).Valor = NO
                DPDatos.items(NROVEHICULO).Valor = NO
            Case NUMINT_CENTRO_COSTO
        End Select

    End Sub

    ''' <summary>
    ''' After a centre is created or chosen in the ABM, the lookup is rebuilt before the value is
    ''' set so it can resolve the new key. The Enter handler is then run by hand.
    ''' </summary>
    Private Sub DPDatos_BuscadorVuelveDelABM(d As DataItem, pk As String) Handles DPDatos.BuscadorVuelveDelABM
        Select Case d.Nombre
            Case NUMINT_CENTRO_COSTO
                If pk <> NO Then
                    DPDatos.RecargarBuscadorHelper(d)
                    d.Valor(True) = pk
                    DPDatos_BuscadorPresionaEnter(d)
                End If
        End Select
    End Sub

    Private Sub DPDatos_ComboChange(d As DataItem) Handles DPDatos.ComboChange
        If SoloLectura Then Exit Sub
        Select Case d.Nombre
            Case MONEDAC
                ' The currency change is computed for the voucher date, and the panel's rate is
                ' then copied from Cab.TASA_. Rate locking, total formatting, price recalculation
                ' and the article search refresh follow, in that order.
                ComproNoConHelper.CambioMoneda(d.ValInt32, DPCom.items(FECHAC).ValDateTime)
                'Hago mi tasa del datapanel igual a la de nuestro componente
                DPDatos.items(TASAC).Valor = ComproNoConHelper.Cab.TASA_
                AplicarBloqueoTasa()
                'Pone 4 decimales al precio unitario
                CambiarFormatoTotales()
                If Not NORecalcAbriendo Then ActualizarPrecios() ' Recalculo los Precios
                DGArt.RecargarBuscadorHelper(DGArt.Items(BUSQUEDA))
            Case DEPOSIC
                ' The deposit is stored in Cab before the article search is rebuilt.
                ComproNoConHelper.Cab.DEPOSI_ = DPDatos.items(DEPOSIC).ValInt16
                DGArt.RecargarBuscadorHelper(DGArt.Items(BUSQUEDA))
        End Select
    End Sub

#End Region

End Class
