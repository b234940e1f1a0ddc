' Adds four row actions to the voucher query form, each working on the single selected row of
' dtComprobantes and doing nothing unless exactly one row is selected in a non-empty table. Anular
' loads the voucher through the ComproHelper flags into CNoCon or CCon with SetearDatos(Asi, ...).
' It runs guard checks that exit with a message, asks for confirmation unless silent, then toggles
' FECANU_ between the current time and Nothing. It checks the matching use-case permission and
' saves, refreshing with Consultar only when not silent. Asientos and Aplicaciones validate the
' voucher code into Compro and open a viewer chosen by its TABLA_, while ModificarCompro picks
' between MostrarDialogModif and the full non-accounting editor.
Imports System.Drawing.Printing
Imports BaseForms
Imports BE_Comprobantes
Imports BE_Contabilidad
Imports BE_Cuentas
Imports JaldaVan
Imports SylaVel
Imports BE_Tesoreria
Imports BE_Ventas
Imports Comunes.FuncionesComunes
Imports Krypton.Toolkit

Partial Public Class FrmConsultaCom
    Inherits BaseForms.FrmBase

#Region "Variables"

#End Region

    ''' <summary>
    ''' Silencioso skips every confirmation and success message and the final Consultar refresh, but
    ''' not the guard messages or the error dialogs. The row is read from the DefaultView at the
    ''' grid's selected index, so this relies on the grid showing rows in view order.
    ''' </summary>
    Private Sub Anular(Optional Silencioso As Boolean = False)
        Try
            If (dtComprobantes IsNot Nothing) AndAlso (dtComprobantes.Rows.Count > 0 And DG.Seleccionados.Count = 1) Then
                Dim drow As DataRowView
                Dim Msg As Long = 0
                drow = dtComprobantes.DefaultView.Item(DG.Seleccionados(0).Index)
                If drow IsNot Nothing Then
                    ' A voucher must be flagged as accounting or non-accounting. The two branches
                    ' below are separate Ifs rather than an ElseIf, so a helper reporting both
                    ' flags runs both of them in turn.
                    If Not ComproHelper.EsContable And Not ComproHelper.EsNOContable Then
                        MsgBox(MENSAJE_104A, MsgBoxStyle.Information, Me.Text, TTITULO_INFO, "")
                        Exit Sub
                    End If
                    If ComproHelper.EsNOContable Then
                        CNoCon = New BEComproNoCon(Ent)
                        CNoCon.SetearDatos(Asi, "", True)
                        If CNoCon.Codigo = "" Then
                            MsgBox(MENSAJE_105B, MsgBoxStyle.Critical, Me.Text, TTITULO_INFO, "")
                            Exit Sub
                        End If
                        ' This check only guards annulling, when FECANU_ is still empty. A
                        ' non-empty NRODES_ blocks it unless it equals MENSAJE_COMPROMETIO, and
                        ' un-annulling skips the check.
                        If CNoCon.Cab.FECANU_ = Nothing And CNoCon.Cab.NRODES_ <> "" And CNoCon.Cab.NRODES_ <> MENSAJE_COMPROMETIO Then
                            MsgBox(MENSAJE_15A & CNoCon.Cab.NRODES_, MsgBoxStyle.Critical, Me.Text, TTITULO_INFO, "")
                            Exit Sub
                        End If
                        ' Starting at No means nothing changes unless the confirmation
                        ' returns Yes or silent mode sets Yes.
                        Msg = MsgBoxResult.No
                        ' The applied-amount lookups run only when annulling. A voucher that is
                        ' already annulled can be restored even if other vouchers reference it.
                        If CNoCon.Cab.FECANU_ = Nothing Then
                            Dim CantAplicadoNoCon As Integer = Ent.GetNumber(SQL_COMPCOM_APLICADOALNOCON & SQLNumero(CNoCon.Cab.NUMINT_) & SQL_COMPCOM_APLICADOALNOCON_FIN)
                            Dim CantAplicadoCon As Integer = Ent.GetNumber(SQL_COMPCON_APLICADO & SQLNumero(CNoCon.Cab.NUMINT_))
                            If CantAplicadoNoCon > 0 Then
                                MsgBox(MENSAJE_23E, MsgBoxStyle.Information, Me.Text, TTITULO_INFO, "")
                                Exit Sub
                            End If
                            If CantAplicadoCon > 0 Then
                                MsgBox(MENSAJE_23A, MsgBoxStyle.Information, Me.Text, TTITULO_INFO, "")
                                Exit Sub
                            End If
                        End If

                        If Silencioso Then
                            Msg = MsgBoxResult.Yes 'Anular sin preguntar
                        Else
                            Msg = MsgBox(MENSAJE_8 &
                                         NNString(IIf(CNoCon.Cab.FECANU_ = Nothing, "ANULANDO", "DES-ANULANDO")) & NEW_LINE &
                                         "el " & NNString(drow(Campo_LABEL_)) & " Nro. " & NNString(drow(Campo_NUMCOM)) &
                                         " entre las fechas del " & Trim(CNoCon.Com.LABEL_) & " Nro. " & NNString(drow(Campo_NUMINT)) &
                                         " por un valor de " & FormatCurrency(drow(Campo_TOTALES)) & NEW_LINE &
                                         "de fecha " & Trim(NNString(drow(Campo_FECHAS))),
                                         MsgBoxStyle.Question + MsgBoxStyle.YesNo,
                                         TTITULO_CONFIRME,
                                         TTITULO_INFO,
                                         "")
                        End If
                        ' Toggle: an empty FECANU_ is stamped with now and uses UC_ANUCOM, while a
                        ' filled one is cleared and uses UC_DELANUDES. The permission is checked
                        ' afterwards on the use case just chosen, so a denied user leaves only the
                        ' in-memory CNoCon changed, and that object is replaced on the next call.
                        If Msg = MsgBoxResult.Yes Then
                            If CNoCon.Cab.FECANU_ = Nothing Then
                                CNoCon.Cab.FECANU_ = DateTime.Now()
                                CNoCon.UseCase = UC_ANUCOM
                            Else
                                CNoCon.Cab.FECANU_ = Nothing
                                CNoCon.UseCase = UC_DELANUDES
                            End If
                            If Ent.UH.TienePermiso(CNoCon.UseCase) Then
                                ' EsResueltoNC is true when the text extracted from COMPOR_
                                ' between CHR_SEPARAINI and CHR_SEPARAFIN equals the
                                ' REF_COMPORESUELTO marker.
                                Dim EsResueltoNC As Boolean = (ExtractTexto(CNoCon.Com.COMPOR_, REF_COMPORESUELTO, "", CHR_SEPARAINI, CHR_SEPARAFIN) = REF_COMPORESUELTO)
                                ' Eliminar receives the new FECANU_, where Nothing means restore.
                                ' Its last flag is True for sales vouchers or for vouchers marked
                                ' as resolved.
                                If CNoCon.Eliminar(Asi, CNoCon.Cab.FECANU_, True, CNoCon.EsVentas Or EsResueltoNC) Then
                                    ' After the toggle, an empty FECANU_ means the voucher was
                                    ' just un-annulled, so MENSAJE_11 reports a restore and
                                    ' MENSAJE_12 reports an annulment.
                                    If CNoCon.Cab.FECANU_ = Nothing Then
                                        If Not Silencioso Then
                                            MsgBox(MENSAJE_11, MsgBoxStyle.Information, Me.Text, TTITULO_INFO, "")
                                        End If
                                    Else
                                        If Not Silencioso Then
                                            MsgBox(MENSAJE_12, MsgBoxStyle.Information, Me.Text, TTITULO_INFO, "")
                                        End If
                                    End If
                                    If Not Silencioso Then
                                        Consultar()
                                    End If
                                Else
                                    ' A False result from Eliminar is shown without an exception
                                    ' object. The form state is then left as it is, with no
                                    ' refresh.
                                    Excepciones.MostrarError(MENSAJE_13, Nothing)
                                End If
                            Else
                                SinPermiso(SINPERMISO_UCLASTPART1 & Ent.UH.LastUCPermisos & SINPERMISO_UCLASTPART2)
                            End If
                        End If
                    End If
                    If ComproHelper.EsContable Then
                        CCon = New BEComproCon(Ent)
                        CCon.SetearDatos(Asi, "", True)
                        If CCon.Codigo = "" Then
                            MsgBox(MENSAJE_105B, MsgBoxStyle.Critical, Me.Text, TTITULO_INFO, "")
                            Exit Sub
                        End If
                        ' When PARAMETRO_CP loads with BOOLE1_ set, a payment voucher with any row
                        ' in the SQL_COM_ORDPAGO lookup for its NUMINT cannot be annulled or
                        ' restored. This check does not look at FECANU_.
                        If Ent.SetearParametro(PARAMETRO_CP) AndAlso Ent.Parametro.BOOLE1_ And CCon.EsPagos Then
                            If Ent.Query(SQL_COM_ORDPAGO & SQLNumero(NNInt64(drow(Campo_NUMINT)))).Rows.Count > 0 Then
                                MsgBox("No es posible anular el comprobante ya que tiene al menos un Orden de Pago Asociado", MsgBoxStyle.Information, Me.Text, TTITULO_INFO, "")
                                Exit Sub
                            End If
                        End If
                        ' Blocks annulling when the balance computed by Saldo differs from the
                        ' grid's SALDOS value. For example, a result of 600 against a grid value
                        ' of 1000 is refused. Vouchers with FORPAG_ = 1 and payment or collection
                        ' vouchers skip this check.
                        If CCon.Cab.FECANU_ = Nothing And CCon.Saldo(CCon.Cab.ASIENT_, CCon.Cab.FORPAG_, CCon.Cab.TOTAL_) <> NNDecimal(drow(Campo_SALDOS)) And CCon.Cab.FORPAG_ <> 1 And Not CCon.EsPagos And Not CCon.EsCobros Then
                            MsgBox(MENSAJE_23B, MsgBoxStyle.Critical, Me.Text, TTITULO_INFO, "")
                            Exit Sub
                        End If
                        ' In VB, And binds tighter than Or, so this reads (not PRESUP_ and FECHA_
                        ' before FECHA1_) or (FECHA_ after FECHA2_). An entry dated after FECHA2_
                        ' is refused even when PRESUP_ is set, while one dated before FECHA1_ is
                        ' refused only when PRESUP_ is not set.
                        If Ent.SetearParametro(PARAMETRO_PR) AndAlso (Not CCon.Asi.PRESUP_ And CCon.Asi.FECHA_ < Ent.Parametro.FECHA1_ Or CCon.Asi.FECHA_ > Ent.Parametro.FECHA2_) Then
                            MsgBox(MENSAJE_109A, MsgBoxStyle.Critical, Me.Text, TTITULO_INFO, "")
                            Exit Sub
                        End If
                        ' Same pattern as the NRODES_ check: an annulment is refused once NROCAE_
                        ' holds a number other than MENSAJE_COMPROMETIO, and that number is shown
                        ' in the message.
                        If CCon.Cab.FECANU_ = Nothing And CCon.Cab.NROCAE_ <> "" And CCon.Cab.NROCAE_ <> MENSAJE_COMPROMETIO Then
                            MsgBox(MENSAJE_7 & NEW_LINE & "Nro: " & CCon.Cab.NROCAE_, MsgBoxStyle.Critical, Me.Text, TTITULO_INFO, "")
                            Exit Sub
                        End If
                        ' Payments and collections that have any related row in SQL_COMPREL must
                        ' go through the receipt workflow described in the message, not through
                        ' this button.
                        If CCon.EsCobros Or CCon.EsPagos Then
                            If Ent.GetNumber(SQL_COMPREL & SQLNumero(NNInt64(drow(Campo_NUMINT)))) > 0 Then
                                MsgBox("No es posible anular un comprobante con Liquidación" & NEW_LINE & "mediante este botón." & NEW_LINE & "Para Anular con Liquidación seleccione el Recibo y al pie dar Añadir" & NEW_LINE & "Opción ""Ligar a Recibo"", Marcar el Recibo que lleva Liquidación " & NEW_LINE & "y volver a Ingresar al este botón de ""Anular""", MsgBoxStyle.Critical, Me.Text, TTITULO_INFO, "")
                                Exit Sub
                            End If
                        End If
                        ' Internal vouchers are never annulled here and only get MENSAJE_60. Msg
                        ' starts at No, so every path that shows no confirmation changes nothing.
                        If Not CCon.EsInterno Then
                            Msg = MsgBoxResult.No
                            ' Payments, collections, and FORPAG_ = 1 vouchers with TARCRE_ > 0 can
                            ' only be annulled. If they are already annulled, MENSAJE_20 is shown
                            ' and Msg stays No, so restoring them is impossible here.
                            If CCon.EsPagos Or CCon.EsCobros Or (CCon.Cab.FORPAG_ = 1 And CCon.Cab.TARCRE_ > 0) Then
                                If CCon.Cab.FECANU_ = Nothing Then
                                    If Silencioso Then
                                        Msg = MsgBoxResult.Yes 'Anular sin preguntar
                                    Else
                                        Msg = MsgBox(MENSAJE_17 & NNString(drow(Campo_LABEL_)) & " Nro. " & NNString(drow(Campo_NUMCOM)) &
                                                     " entre las fechas del " & Trim(CCon.Com.LABEL_) & " Nro. " & NNString(drow(Campo_NUMINT)) &
                                                     " por un valor de " & FormatCurrency(drow(Campo_TOTALES)) & NEW_LINE &
                                                     "de fecha " & Trim(NNString(drow(Campo_FECHAS))),
                                                     MsgBoxStyle.Question + MsgBoxStyle.YesNo,
                                                     TTITULO_CONFIRME,
                                                     TTITULO_INFO,
                                                     "")
                                    End If
                                Else
                                    MsgBox(MENSAJE_20, MsgBoxStyle.Critical, Me.Text, TTITULO_INFO, "")
                                End If
                            Else
                                ' A voucher whose FECCAN_ is set and equals its FECANU_ cannot be
                                ' restored. When FECANU_ is still empty the dates differ, so
                                ' annulling proceeds.
                                If CCon.Cab.FECCAN_ <> Nothing And CCon.Cab.FECCAN_ = CCon.Cab.FECANU_ Then
                                    MsgBox(MENSAJE_20, MsgBoxStyle.Critical, Me.Text, TTITULO_INFO, "")
                                Else
                                    ' The two sums, of collections and of payment orders linked to
                                    ' this NUMINT, only change the wording: a total of 0 says "El
                                    ' Comprobante", and any other total says "LA LIQUIDACIÓN".
                                    Dim sql As String = SQL_COMCON_PAGOSCOB & SQLNumero(NNInt64(drow(Campo_NUMINT))) & SQL_COMCON_COBRANZAS
                                    Dim TPgsCob As Decimal = Ent.GetDecimal(sql)
                                    sql = SQL_COMCON_PAGOSCOB & SQLNumero(NNInt64(drow(Campo_NUMINT))) & SQL_COMCON_ORDENPAGO
                                    TPgsCob += Ent.GetDecimal(sql)
                                    If Silencioso Then
                                        Msg = MsgBoxResult.Yes 'Anular sin preguntar
                                    Else
                                        Msg = MsgBox("Usted está " & NNString(IIf(CCon.Cab.FECANU_ = Nothing, "ANULANDO", "DES-ANULANDO")) & " " &
                                                     NNString(IIf(TPgsCob = 0, "El Comprobante", "LA LIQUIDACIÓN")) & " : " & NEW_LINE &
                                                     NNString(drow(Campo_LABEL_)) & " Nro. " & NNString(drow(Campo_NUMCOM)) &
                                                     " entre las fechas del " & Trim(CCon.Com.LABEL_) & " Nro. " & NNString(drow(Campo_NUMINT)) &
                                                     " por un valor de " & FormatCurrency(drow(Campo_TOTALES)) & NEW_LINE &
                                                     "de fecha " & Trim(NNString(drow(Campo_FECHAS))),
                                                     MsgBoxStyle.Question + MsgBoxStyle.YesNo,
                                                     TTITULO_CONFIRME,
                                                     TTITULO_INFO,
                                                     "")
                                    End If
                                End If
                            End If
                            ' Same toggle and permission order as the non-accounting branch, but
                            ' saving goes through CCon.Anular with the new FECANU_.
                            If Msg = MsgBoxResult.Yes Then
                                If CCon.Cab.FECANU_ = Nothing Then
                                    CCon.Cab.FECANU_ = Date.Now
                                    CCon.UseCase = UC_ANUCOM
                                Else
                                    CCon.Cab.FECANU_ = Nothing
                                    CCon.UseCase = UC_DELANUDES
                                End If
                                If Ent.UH.TienePermiso(CCon.UseCase) Then
                                    If CCon.Anular(Asi, CCon.Cab.FECANU_) Then
                                        If CCon.Cab.FECANU_ = Nothing Then
                                            If Not Silencioso Then
                                                MsgBox(MENSAJE_11, MsgBoxStyle.Information, Me.Text, TTITULO_INFO, "")
                                            End If
                                        Else
                                            If Not Silencioso Then
                                                MsgBox(MENSAJE_12, MsgBoxStyle.Information, Me.Text, TTITULO_INFO, "")
                                            End If
                                        End If
                                        If Not Silencioso Then
                                            Consultar()
                                        End If
                                    Else
                                        Excepciones.MostrarError(MENSAJE_13, Nothing)
                                    End If
                                Else
                                    SinPermiso(SINPERMISO_UCLASTPART1 & Ent.UH.LastUCPermisos & SINPERMISO_UCLASTPART2)
                                End If
                            End If
                        Else
                            MsgBox(MENSAJE_60, MsgBoxStyle.Exclamation, Me.Text, TTITULO_INFO, "")
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception in either branch ends the whole operation here with MENSAJE_9, even in
            ' silent mode.
            Excepciones.MostrarError(MENSAJE_9, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the accounting entry for the selected voucher. The voucher code is read from the grid
    ''' cell, while the other values come from the DefaultView row at the same index.
    ''' </summary>
    Private Sub Asientos()
        If (dtComprobantes IsNot Nothing) AndAlso (dtComprobantes.Rows.Count > 0 And DG.Seleccionados.Count = 1) Then
            Dim drow As DataRowView
            drow = dtComprobantes.DefaultView.Item(DG.Seleccionados(0).Index)
            If drow IsNot Nothing Then
                Compro = New COMPROBANTES(Ent)
                Compro.CODIGO_ = NNString(DG.Seleccionados(0).Cells(Campo_CODIGO).Value)
                ' If Validar fails for the grid's code, the voucher has no usable definition, and
                ' no viewer is opened.
                If Not Compro.Validar Then
                    MsgBox(MENSAJE_14, MsgBoxStyle.Critical, Me.Text, TTITULO_INFO, "")
                    Exit Sub
                End If
                Dim F1 As FrmVerAsiento
                ' Entry-based vouchers open FrmVerAsiento without a modal wait, using the ASIENT
                ' column as the entry number.
                If Compro.TABLA_ = TABLA_ASIENTO Then
                    F1 = New FrmVerAsiento
                    F1.NumAsi = NNInt32(drow(Campo_ASIENT))
                    F1.TituloGrilla = "Asiento Nro. " & NNString(drow(Campo_NUMINT)) & " para el Comprobante de " & NNString(drow(Campo_CODIGO)) &
                            " N° " & NNString(drow(Campo_NUMCOM)) & " por " & FormatCurrency(NNDecimal(drow(Campo_TOTALES)))
                    F1.Show()
                    Exit Sub
                End If
                ' Movement vouchers open the viewer only when the MOVIM_O lookup by NUMINT_
                ' returns a positive number. The viewer then gets the MOVIM column and the SALDOS
                ' value as its total.
                If Compro.TABLA_ = TABLA_MVTO Then
                    If Ent.GetNumber("SELECT NUMINT_ FROM MOVIM_O WHERE NUMINT_ = " & SQLNumero(NNInt64(drow(Campo_NUMINT)))) > 0 Then
                        F1 = New FrmVerAsiento
                        F1.NumAsi = NNInt32(drow(Campo_MOVIM))
                        F1.Total = NNDecimal(drow(Campo_SALDOS))
                        F1.TituloGrilla = "Asiento Nro. " & NNString(drow(Campo_NUMINT)) & " para el Comprobante de " & NNString(drow(Campo_CODIGO)) &
                                " N° " & NNString(drow(Campo_NUMCOM)) & " por " & FormatCurrency(NNDecimal(drow(Campo_TOTALES)))
                        F1.Show()
                    Else
                        ' Without a MOVIM_O row, the message explains which voucher kinds never
                        ' create entries instead of reporting an error.
                        MsgBox("Hay 2 tipos de comprobantes que no tienen asientos." & NEW_LINE &
                               "Uno, el que NO TOCA el Saldo de la Cuenta, NO toca Contabilidad" & NEW_LINE &
                               "y su total va al CREDH/CREDD de la Cta." & vbCrLf &
                               "Estos Comprobantes no generan Asientos (Ej Ingresos/Retiros" & NEW_LINE &
                               "de Efectivo en Cajas otros.)" & NEW_LINE &
                               "y QUEDAN ASENTADOS directamente en movimientos Ordinarios" & NEW_LINE &
                               "Otro tipo de comprobanete que TAMPOCO crea asientos " & NEW_LINE &
                               "son los POR CANTIDAD no valorizados.", MsgBoxStyle.Information, Me.Text, TTITULO_INFO, "")
                    End If
                Else
                    ' Any other TABLA_ has no viewer here.
                    MsgBox(MENSAJE_31, MsgBoxStyle.Information, Me.Text, TTITULO_INFO, "")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the applications detail. Unlike Anular and Asientos, the row comes from
    ''' FilaSeleccionada rather than from the DefaultView.
    ''' </summary>
    Private Sub Aplicaciones()
        If (dtComprobantes IsNot Nothing) AndAlso (dtComprobantes.Rows.Count > 0 And DG.Seleccionados.Count = 1) Then
            Dim drow As DataRow
            drow = DG.FilaSeleccionada
            If drow IsNot Nothing Then
                Compro = New COMPROBANTES(Ent)
                Compro.CODIGO_ = NNString(DG.Seleccionados(0).Cells(Campo_CODIGO).Value)
                If Not Compro.Validar Then
                    MsgBox(MENSAJE_14, MsgBoxStyle.Critical, Me.Text, TTITULO_INFO, "")
                    Exit Sub
                End If
                Dim FApl As FrmDetAplica
                ' Entry, payment-order and relations tables all open FrmDetAplica the same way,
                ' with NUMINT as Asi and the voucher's own table name.
                If Compro.TABLA_ = TABLA_ASIENTO Or Compro.TABLA_ = TABLA_OrdPago Then
                    FApl = New FrmDetAplica
                    FApl.Asi = NNInt64(drow(Campo_NUMINT))
                    FApl.Tabla = Compro.TABLA_
                    FApl.Show()
                    Exit Sub
                End If
                If Compro.TABLA_ = TABLA_Com_RELACIONES Then
                    FApl = New FrmDetAplica
                    FApl.Asi = NNInt64(drow(Campo_NUMINT))
                    FApl.Tabla = Compro.TABLA_
                    FApl.Show()
                    Exit Sub
                End If
                ' Reached only for tables other than the three accepted above.
                MsgBox("Esta función solo está definida para Asientos de EXIGIBLES" & NEW_LINE & "o comprobantes generadores de CxC, CxP.", MsgBoxStyle.Information, Me.Text, TTITULO_INFO, "")
            End If
        End If
    End Sub

    Private Sub ModificarCompro()
        Try
            ' Either the general UC_MODCOMPROADISP permission or the per-code permission
            ' (COMPROBANTE_PERMISO followed by ComproHelper.Codigo) allows editing.
            If (Ent.UH.TienePermiso(UC_MODCOMPROADISP)) OrElse (Ent.UH.TienePermiso(COMPROBANTE_PERMISO & ComproHelper.Codigo)) Then
                ' Accounting vouchers always use MostrarDialogModif. Non-accounting ones choose
                ' between that dialog and the full editor below.
                If ComproHelper.EsContable Then
                    CCon = New BEComproCon(Ent)
                    CCon.SetearDatos(Asi, "", True)
                    MostrarDialogModif()
                Else
                    If ComproHelper.EsNOContable Then
                        CNoCon = New BEComproNoCon(Ent)
                        CNoCon.SetearDatos(Asi, "", True)
                        Dim PN_ComproElaborada As Short = 0
                        Dim PN_ComproPedida As Short = 0
                        Dim PN_ComproControlada As Short = 0
                        Dim PN_ComproRecibida As Short = 0
                        Dim EsComproConStock As Boolean = False
                        ' The four state numbers come from PARAMETRO_PN, with TEXTO1_ and TEXTO2_
                        ' converted to numbers. If the parameter does not load, all stay 0 and
                        ' EsComproConStock stays False, so the state clause below cannot match.
                        If Ent.PH.Setear(PARAMETRO_PN) Then
                            PN_ComproElaborada = NNInt16(Ent.PH.NUMER1_)
                            PN_ComproPedida = NNInt16(Ent.PH.NUMER2_)
                            PN_ComproControlada = NNInt16(Ent.PH.TEXTO1_)
                            PN_ComproRecibida = NNInt16(Ent.PH.TEXTO2_)
                            NNInt16(Ent.PH.MEMO1_) 'PN_ComproTerminada 
                            NNInt16(Ent.PH.MEMO2_) 'PN_ComproEntregada
                            EsComproConStock = CNoCon.ComprometeStock AndAlso CNoCon.EsVentas
                        End If
                        ' The restricted dialog is used when PMAREF is 1, when the voucher has a
                        ' CAE, or when a stock-committing sales voucher's NumEstado equals a
                        ' configured state. Each state must be non-zero, because otherwise
                        ' NumEstado 0 would match every unset state, for example PN_ComproPedida
                        ' left at 0.
                        If NNInt16(DG.FilaSeleccionada(Campo_PMAREF)) = 1 _
                            OrElse CNoCon.TieneCAE _
                            OrElse (EsComproConStock AndAlso (NumEstado = PN_ComproElaborada AndAlso PN_ComproElaborada <> 0 _
                                        OrElse NumEstado = PN_ComproPedida AndAlso PN_ComproPedida <> 0 _
                                         OrElse NumEstado = PN_ComproControlada AndAlso PN_ComproControlada <> 0 _
                                          OrElse NumEstado = PN_ComproRecibida AndAlso PN_ComproRecibida <> 0)) Then
                            MostrarDialogModif()
                        Else
                            ' All other non-accounting vouchers open the full FrmNoCon editor for
                            ' Asi.
                            Dim F As New FrmNoCon
                            F.MostrarDatos(Asi, TITULO_NO_CONTABLES, Nothing)
                        End If
                    Else
                        MsgBox(MENSAJE_68A, MsgBoxStyle.Information, Me.Text, TTITULO_INFO, "")
                    End If
                End If
            Else
                SinPermiso(SINPERMISO_UCLASTPART1 & Ent.UH.LastUCPermisos & SINPERMISO_UCLASTPART2)
            End If
        Catch ex As Exception
            ' Errors are reported with MENSAJE_102 followed by the exception text only, without
            ' the error dialog used by Anular.
            MsgBox(MENSAJE_102 & ex.Message, MsgBoxStyle.Critical, Me.Text, TTITULO_INFO, "")
        End Try
    End Sub

End Class
