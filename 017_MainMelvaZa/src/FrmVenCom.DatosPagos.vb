' Handles the field events of three data panels of the voucher form: DPCom for number, cash
' register, dates, seller, list and dispatch; DPDatos for branch, currency, rate, discount and
' retentions; and DPVal for up to two card payments. Each handler branches on the item's Nombre
' and copies the edited value into ComproConHelper, mostly into its Cab header. When a value
' affects money, the handler then calls CalcularTotales or ActualizarPrecios so totals follow the
' edit. Problems are shown with SetError on the panel. Several handlers return at once when
' SoloLectura is set.
Imports System.Linq.Expressions
Imports System.Runtime.CompilerServices
Imports BaseForms
Imports BE_Comprobantes
Imports SylaVel
Imports BE_Tesoreria
Imports BE_Ventas
Imports Comunes
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Krypton.Toolkit.KryptonColorTable
Imports Krypton.Toolkit.KryptonContextMenuItems

Partial Public Class FrmVenCom
    Inherits BaseForms.FrmBase

#Region "Codigo de COM"
    ''' <summary>
    ''' The voucher number for NROCOM comes from one of three sources: fiscal validation, the
    ''' helper's next number, or the user's entry copied into the helper. All three then go through
    ''' the same duplicate check against YaExiste.
    ''' </summary>
    Private Sub DPCom_ValidarCampo(d As BaseForms.DataItem) Handles DPCom.ValidarCampo
        Try
            If SoloLectura Then Exit Sub
            Dim Err As String
            Select Case d.Nombre
                Case "NROCOM"
                    If ComproConHelper.EsGenerado Then
                        If ComproConHelper.EsFiscal Then
                            ' plog is emptied before the fiscal check, so lisLog lists only the
                            ' messages from this validation when it fails.
                            If plog IsNot Nothing AndAlso plog.Count > 0 Then plog.Clear()
                            'liberado del control para puntos de venta compartidos
                            If ComproConHelper.DriverFiscal Is Nothing Then
                                ' The fiscal driver is assigned only when the helper has none yet.
                                ControladorFiscal.SetDriverFiscal(ComproConHelper)
                            End If
                            Err = "N" 'tengo que completar el numero de comprobante desde afip o de la impresora fiscal
                            If Not ComproConHelper.ValidarNroFiscal(Err) Then
                                If plog IsNot Nothing AndAlso plog.Count > 0 Then
                                    lisLog.Items.Clear()
                                    For Each k As String In plog.Keys
                                        lisLog.Items.Add(plog.Item(k))
                                    Next
                                End If
                                ' Leaving here keeps the duplicate check below from running on a
                                ' number that failed fiscal validation.
                                DPCom.SetError(d, Err)
                                Exit Sub
                            Else
                                NroCom.Numero = ComproConHelper.Numero
                            End If
                        Else
                            ' The helper computes the next number for the selected cash register.
                            ' PtoVta and Numero are copied back so the NroCom control shows what
                            ' will be saved.
                            ComproConHelper.GetProximoNro(0, DPCom.items("TIPCAJ").ValInt16, False)
                            NroCom.PtoVta = ComproConHelper.PtoVta
                            NroCom.Numero = ComproConHelper.Numero
                        End If
                    Else
                        ' For a manual number, the control's values go into the helper so that
                        ' YaExiste tests the number the user typed.
                        ComproConHelper.PtoVta = NroCom.PtoVta
                        ComproConHelper.Numero = NroCom.Numero
                    End If
                    If ComproConHelper.YaExiste Then
                        ' A generated voucher that already has a CAE gets exactly one new number.
                        ' The error is raised only if that second number also exists.
                        If ComproConHelper.EsGenerado And ComproConHelper.TieneCAE Then
                            ComproConHelper.GetProximoNro(0, DPCom.items("TIPCAJ").ValInt16, False)
                            NroCom.PtoVta = ComproConHelper.PtoVta
                            NroCom.Numero = ComproConHelper.Numero
                            If ComproConHelper.YaExiste Then
                                DPCom.SetError(d, ERR_EXISTECOMNOANULADO)
                            End If
                        Else
                            DPCom.SetError(d, "Ya existe en la Base un Comprobante con esos Datos")
                        End If
                    Else
                        ' Clearing the error here lets a number that was a duplicate earlier pass
                        ' once it is corrected.
                        DPCom.SetError(d, "")
                    End If
                Case "TIPCAJ"
                    ' A TurnoCaja of 0 skips the open-register check.
                    ComproConHelper.TurnoCaja = d.ValInt32
                    If ComproConHelper.TurnoCaja <> 0 AndAlso Not ComproConHelper.CajaAbierta Then
                        DPCom.SetError(d, "La Caja esta cerrada, no puede grabarse el Comprobante")
                        DPCom.RecargarComboBox(d)
                        Exit Sub
                    End If
                    ' If the helper has a list of enabled registers, membership is the only check.
                    ' Otherwise, when controlCajasAbiertas is on, a listed register opened on an
                    ' earlier day blocks the voucher. DateDiff by day counts date changes, so
                    ' opening at 23:00 and checking at 00:30 gives 1 and raises the error.
                    If ComproConHelper.CajasHabili IsNot Nothing AndAlso ComproConHelper.CajasHabili.Length > 0 Then
                        If Not ComproConHelper.CajasHabili.Contains(NNString(ComproConHelper.MCaja.NROCAJ_)) Then
                            DPCom.SetError(d, "La caja esta Deshabilitada para ese deposito o sucursal, no puede grabarse el Comprobante")
                            Exit Sub
                        End If
                    ElseIf controlCajasAbiertas Then
                        If cajasParaControl IsNot Nothing AndAlso cajasParaControl.Contains(NNString(ComproConHelper.MCaja.NROCAJ_)) _
                        AndAlso DateAndTime.DateDiff(DateInterval.Day, ComproConHelper.MCaja.FECAPE_, Date.Now) >= 1 Then
                            DPCom.SetError(d, "La caja del día anterior no ha sido cerrada, no puede facturarse.")
                            Exit Sub
                        End If
                    Else
                        DPCom.SetError(d, "")
                    End If
                Case "FECHA"
                    ComproConHelper.Cab.FECHA_ = d.ValDateTime
                    Dim fechaN As Date = d.ValDateTime
                    Dim vencimientoActual As Date = DPCom.items(FLD_FECVEN).ValDateTime
                    ' The due date is reset to the date plus DiasVence only when DiasVence is
                    ' nonzero, DiasVenceCampo is 0 and the current due date differs. For example,
                    ' a date of the 10th with 30 days gives the 10th plus 30 days.
                    If ComproConHelper.DiasVence <> 0 AndAlso ComproConHelper.DiasVenceCampo = 0 AndAlso vencimientoActual <> fechaN.AddDays(ComproConHelper.DiasVence) Then
                        ' When Setear(MODOPTOVTA) is true, the new due date is applied without
                        ' asking. Otherwise the user must confirm it.
                        If Ent.PH.Setear(MODOPTOVTA) Then
                            DPCom.items(FLD_FECVEN).Valor = fechaN.AddDays(ComproConHelper.DiasVence)
                        Else
                            If MsgBox("Va a cambiar la Fecha de Vencimiento segun la Cantidad de Dias predeterminada (" + ComproConHelper.DiasVence.ToString + "). Quiere que continue?",
                                      MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Control por Cantidad de Dias", "Vencimiento", "N", 0, False) = MsgBoxResult.Yes Then
                                DPCom.items(FLD_FECVEN).Valor = fechaN.AddDays(ComproConHelper.DiasVence)
                            End If
                        End If
                    End If
                    ' FECVEN_ is copied whether or not the due date changed, so the header always
                    ' matches the field.
                    ComproConHelper.Cab.FECVEN_ = DPCom.items(FLD_FECVEN).ValDateTime
                Case "VENDED"
                    ComproConHelper.MV.VENDED_ = d.ValInt16
                Case "LOCENT" 'ubicacion de ent de mercaderia
                    ' The value "N" maps to location 0. An unchanged location exits early, which
                    ' avoids recalculating totals.
                    Dim iAux As Integer = If(NNString(d.Valor).Trim = "N", 0, d.ValInt32)
                    If iAux = ComproConHelper.Cab.LOCENT_ Then Exit Sub
                    ComproConHelper.Cab.LOCENT_ = iAux
                    CalcularTotales()
                Case "LISTA"
                    ' Prices are recomputed only if the list really changed and validates, the
                    ' form is not in NORecalcAbriendo, and any rules allow recalculation.
                    If ComproConHelper.LIS.NUMERO_ = d.ValInt16 Then Exit Sub 'es el mismo
                    If Not ComproConHelper.LIS.Validar Then Exit Sub
                    If NORecalcAbriendo Then Exit Sub
                    If HayReglas AndAlso Not ComproConHelper.RecalPrecPorRegla Then Exit Sub
                    ActualizarPrecios()
                Case cFldDESPACHO
                    If Not ComproConHelper.ConNroDespacho Then Exit Sub 'No debe estar aqui!
                    ' The single dispatch number is written into every detail row.
                    For Each R As DataRow In ComproConHelper.DtDet.Rows
                        R.Item(cFldDESPACHO) = d.ValString
                    Next
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, "N", "N", Nothing)
        End Try
    End Sub
#End Region

#Region "Codigo de DATOS"
    ''' <summary>
    ''' Builds the cost-center search from a filter that starts with FLD_ESTADO = 1. The filter is
    ''' optionally narrowed by the helper's account number and by type 'V' or 'C' according to
    ''' EsVentas, and the lookup is limited to 500 rows.
    ''' </summary>
    Private Sub DPDatos_NecesitoBuscadorHelper(d As BaseForms.DataItem, ByRef bh As Comunes.IBuscadorHelper) Handles DPDatos.NecesitoBuscadorHelper
        Select Case d.Nombre
            Case "DEPOSI"
                Dim where As String = FLD_ESTADO + "=1" 'no esta deshabilitado y es para ventas
                If ComproConHelper.FiltraCentrosPorCuenta Then where += "AND " + FLD_CUENTA + "=" + ComproConHelper.NroCtaCte.ToString
                If ComproConHelper.FiltraCentrosPorTipo Then where += "AND " + FLD_TIPO + "=" + IIf(ComproConHelper.EsVentas, "'V'", "'C'").ToString
                bh = Sis.GetBuscadorHelperXTabla("Centros de Costos", CENTCOS, Nothing, where, 500, "N", "N")
        End Select
    End Sub
    ''' <summary>
    ''' Each call queries DEPOSITOS or MONEDAS again and binds the result, showing FLD_DENOM and
    ''' storing FLD_NUMERO.
    ''' </summary>
    Private Sub DPDatos_NecesitoComboBox(d As BaseForms.DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles DPDatos.NecesitoComboBox
        Dim m As MONEDAS, h As DEPOSITOS
        Select Case d.Nombre
            Case "SUCURS"
                h = New DEPOSITOS(Ent)
                h.Consultar(h.dt)
                cbo.DataSource = h.dt
                cbo.DisplayMember = FLD_DENOM
                cbo.ValueMember = FLD_NUMERO
            Case "MONEDA"
                m = New MONEDAS(Ent)
                m.Consultar(m.dt)
                cbo.DataSource = m.dt
                cbo.DisplayMember = FLD_DENOM
                cbo.ValueMember = FLD_NUMERO
            Case Else
        End Select

    End Sub
    ''' <summary>
    ''' The branch selection updates the ledger deposit and reloads the article search, whose
    ''' results may depend on it.
    ''' </summary>
    Private Sub DPDatos_ComboChange(d As BaseForms.DataItem) Handles DPDatos.ComboChange
        If SoloLectura Then Exit Sub
        Select Case d.Nombre
            Case "SUCURS"
                ComproConHelper.Asi.DEPOSI_ = DPDatos.items("SUCURS").ValInt16
                DGArt.RecargarBuscadorHelper(DGArt.Items("CODART"))
            Case "MONEDA"
                ' The currency change happens before the rate field is updated. When
                ' NORecalcAbriendo is set, the exit below also skips the TASACT visibility change
                ' and the article search reload.
                ComproConHelper.CambioMoneda(d.ValInt32, DPCom.items("FECHA").ValDateTime)
                DPDatos.items("TASA").Valor = ComproConHelper.Cab.TASA_
                AplicarBloqueoTasa()
                CambiarFormatoTotales()
                If NORecalcAbriendo Then Exit Sub
                ActualizarPrecios()
                DPDatos.items("TASACT").Oculto = (d.ValInt32 = 1)
                DGArt.RecargarBuscadorHelper(DGArt.Items("CODART"))
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Defaults for MONEDA and SUCURS call DPDatos_ComboChange directly, so the helper is updated
    ''' exactly as if the user had picked the value.
    ''' </summary>
    Private Sub DPDatos_NecesitoValorPorDefecto(d As BaseForms.DataItem) Handles DPDatos.NecesitoValorPorDefecto
        If SoloLectura Then Exit Sub
        Select Case d.Nombre
            Case "MONEDA"
                d.Valor = ComproConHelper.MonedaXDefecto
                DPDatos_ComboChange(d)
            Case "TASA"
                ' The default rate is looked up for the selected currency on the voucher date.
                d.Valor = TesoreriaHelper.ObtenerTasa(DPDatos.items("MONEDA").ValInt32, 1, DPCom.items("FECHA").ValDateTime)
            Case "SUCURS"
                ' The helper's default deposit wins, and the user's own deposit is used only when
                ' that default is 0.
                If ComproConHelper.DepositoXDef <> 0 Then
                    d.Valor = ComproConHelper.DepositoXDef
                Else
                    d.Valor = Ent.Usuario.DEPOSI_
                End If
                DPDatos_ComboChange(d)
            Case FLD_TIPOPORTE, FLD_BONNRO, FLD_BONFEC
                d.Valor = False
            Case "TASACT", "TIPCAJCOBR", "AUTORI", "NROAUTO"
                d.Valor = 0
            Case "OBVEN"
                ' The two observation lines of Com are joined with a line break.
                d.Valor = ComproConHelper.Com.OBSER1_ + vbCrLf + ComproConHelper.Com.OBSER2_
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' For purchases, the retention fields are copied into the header's retention amounts before
    ''' the shared cases below run.
    ''' </summary>
    Private Sub DPDatos_ValidarCampo(d As BaseForms.DataItem) Handles DPDatos.ValidarCampo
        If ComproConHelper.EsCompras Then
            Select Case d.Nombre
                Case FLD_RETGAN
                    ComproConHelper.Cab.RETDGR_ = d.ValDecimal
                    CalcularTotales()
                Case FLD_RETIVA
                    ComproConHelper.Cab.RETIVA_ = d.ValDecimal
                    CalcularTotales()
                Case FLD_RETDGR
                    ComproConHelper.Cab.RETGAN_ = d.ValDecimal
                    CalcularTotales()
            End Select
        End If
        Select Case d.Nombre
            Case FLD_STRDES
                ComproConHelper.Cab.STRDES_ = d.ValString
                ' STRDES holds the discount as a string. CalcularPorDtoGral derives the percentage
                ' that is stored in PORDES_.
                ComproConHelper.Cab.PORDES_ = CalcularPorDtoGral()
                CalcularTotales()
            Case FLD_PORDES, FLD_DESGRAL
                ' The percentage is recomputed and written back into its field, and DESGRAL is
                ' unchecked again after the calculation.
                ComproConHelper.Cab.PORDES_ = CalcularPorDtoGral()
                CalcularTotales()
                DPDatos.items(FLD_PORDES).Valor = ComproConHelper.Cab.PORDES_
                DPDatos.items(FLD_DESGRAL).Valor = False
            Case "TASA"
                ComproConHelper.Cab.TASA_ = d.ValDecimal
                CalcularTotales()
        End Select
    End Sub
    Private Sub DPDatos_HizoCheck(d As BaseForms.DataItem) Handles DPDatos.HizoCheck
        Select Case d.Nombre
            Case FLD_DESGRAL
                ' Checking DESGRAL enables the string entry STRDES and disables the numeric
                ' PORDES. Unchecking does the reverse.
                DPDatos.items(FLD_STRDES).Control.Enabled = d.ValBoolean
                DPDatos.items(FLD_PORDES).Control.Enabled = Not d.ValBoolean
                ComproConHelper.Cab.PORDES_ = CalcularPorDtoGral()
                CalcularTotales()
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Currency 1 forces the rate to 1 in both the field and the header and makes the rate box
    ''' read-only. The box is also read-only whenever the form is.
    ''' </summary>
    Private Sub AplicarBloqueoTasa()
        Dim esPesos As Boolean = (DPDatos.items("MONEDA").ValInt32 = 1)
        If esPesos Then
            DPDatos.items("TASA").Valor = 1
            ComproConHelper.Cab.TASA_ = 1D
        End If
        Dim tx As BaseForms.NumericTextBox = TryCast(DPDatos.items("TASA").Control, BaseForms.NumericTextBox)
        If tx IsNot Nothing Then tx.SoloLectura = esPesos Or SoloLectura
    End Sub
#End Region

#Region "Codigo de Formas de Pago y Validaciones"
    ''' <summary>
    ''' Card combos list cards with NUMERO_ above -1. If at least one exists, a copy of the last row
    ''' is imported and given number -1 and FLD_CADENA "Ninguna". That -1 is the no-card value the
    ''' other DPVal handlers test.
    ''' </summary>
    Private Sub DPVal_NecesitoComboBox(d As BaseForms.DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles DPVal.NecesitoComboBox
        Select Case d.Nombre
            Case "NROTAR1", "NROTAR2"

                Try
                    Dim tar As New TARJETAS(Ent)
                    tar.Consultar(tar.dt, "NUMERO_ > -1 order by NOMBRE_")
                    If tar.dt.Rows.Count > 0 Then
                        tar.dt.ImportRow(tar.dt.Rows(tar.dt.Rows.Count - 1))
                        With tar.dt.Rows(tar.dt.Rows.Count - 1)
                            .Item(FLD_NUMERO) = -1
                            .Item(FLD_CADENA) = "Ninguna"
                        End With
                    End If
                    tar.dt.DefaultView.Sort = "NOMBRE_"
                    cbo.DataSource = tar.dt.DefaultView
                    cbo.DisplayMember = FLD_NOMBRE
                    cbo.ValueMember = FLD_NUMERO
                    cbo.Text = "Ninguna"


                Catch ex As Exception
                    Excepciones.ProcesarExcepciones(ex, "N", "N", Nothing)
                End Try
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Choosing the first card fills its amount with the full voucher total, and choosing -1 sets
    ''' it to 0. The second card is only zeroed on -1 and is never prefilled.
    ''' </summary>
    Private Sub DPVal_ComboChange(d As BaseForms.DataItem) Handles DPVal.ComboChange
        If SoloLectura Then Exit Sub
        Select Case d.Nombre
            Case "NROTAR1"
                DPVal.SetError(DPVal.items("IMPTAR1"), "")
                If d.ValInt16 = -1 Then
                    DPVal.items("IMPTAR1").Valor = 0
                Else
                    DPVal.items("IMPTAR1").Valor = ComproConHelper.Cab.TOTAL_
                End If
            Case "NROTAR2"
                DPVal.SetError(DPVal.items("IMPTAR2"), "")
                If d.ValInt16 = -1 Then
                    DPVal.items("IMPTAR2").Valor = 0
                End If
            Case Else

        End Select
    End Sub
    Private Sub DPVal_ValidarCampo(d As BaseForms.DataItem) Handles DPVal.ValidarCampo
        ' Card validation is skipped for read-only forms and when the payments page is hidden.
        If SoloLectura Or Not CType(pagValores, Control).Visible Then Exit Sub
        Select Case d.Nombre
            Case "IMPTAR1"
                DPVal.SetError(d, "")
                ' A selected card requires a positive amount, and no card forbids one. Example:
                ' NROTAR1 -1 with IMPTAR1 50 gives the first-card error.
                If DPVal.items("NROTAR1").ValInt16 <> -1 And d.ValDecimal <= 0 Then
                    DPVal.SetError(d, "Debe informar el Importe de la Tarjeta")
                ElseIf DPVal.items("NROTAR1").ValInt16 = -1 And d.ValDecimal > 0 Then
                    DPVal.SetError(d, "Debe informar La primer Tarjeta.")
                End If
                ' Totals are recalculated first, so TARCRE_ and TARDEB_ include the new amount.
                ' For example, a total of 100 with 80 and 30 on the cards gives 110, which raises
                ' the error.
                CalcularTotales()
                If ComproConHelper.Cab.TARCRE_ + ComproConHelper.Cab.TARDEB_ > ComproConHelper.Cab.TOTAL_ Then
                    DPVal.SetError(d, "No puede haber mas de la Tarjeta en un Comprobante")
                End If
            Case "IMPTAR2"
                DPVal.SetError(d, "")

                ' The second card follows the same pairing rule as the first: a selected card
                ' needs an amount above 0, and no card allows no amount.
                If DPVal.items("NROTAR2").ValInt16 <> -1 And d.ValDecimal <= 0 Then
                    DPVal.SetError(d, "Debe informar el Importe de la Tarjeta")
                ElseIf DPVal.items("NROTAR2").ValInt16 = -1 And d.ValDecimal > 0 Then
                    DPVal.SetError(d, "Debe informar La Segunda Tarjeta.")
                End If
                CalcularTotales()
                If ComproConHelper.Cab.TARCRE_ + ComproConHelper.Cab.TARDEB_ > ComproConHelper.Cab.TOTAL_ Then
                    DPVal.SetError(d, "No puede haber mas de la Tarjeta en un Comprobante")
                End If
            Case "NROTAR1", "NROTAR2", "TIPTAR1", "TIPTAR2"
                CalcularTotales()
            Case "AUTORI1", "AUTORI2"
                ' An authorization left as "N" is replaced by the helper's default coupon
                ' authorization number.
                If d.ValString = "N" Then d.Valor = ComproConHelper.DefaultNroAutoriCupon
        End Select
    End Sub
    ''' <summary>
    ''' Card combos default to the "Ninguna" entry, and card types default to "N".
    ''' </summary>
    Private Sub DPVal_NecesitoValorPorDefecto(d As BaseForms.DataItem) Handles DPVal.NecesitoValorPorDefecto
        Select Case d.Nombre
            Case "NROTAR1", "NROTAR2"
                d.Valor = "Ninguna"
            Case "TIPTAR1", "TIPTAR2"
                d.Valor = "N"
            Case Else
        End Select
    End Sub

#End Region
End Class
