' Checks the detail lines entered on this form against the balance still available for the number
' held in the PRESUP_ header item, per article and per the three-character code taken from the
' helper's behaviour setting. ValidarAplicacionPorObra totals the quantities and gets each balance
' from SaldoDeObra, which uses open invoice-line balances when any exist and otherwise
' SaldoOccMenosRemitos. On an excess it asks the user and then a password before allowing it, and
' it then spreads free detail rows across the matching invoice lines. The fields
' excesoObraAutorizado, textoExcesoObra and detalleExcesoObra carry that authorization to
' EnviarAvisoExcesoObra, which mails the notice built by ArmarCuerpoExceso and then clears them.
Imports BaseForms
Imports Comunes
Imports BE_Comprobantes
Imports SylaVel
Imports BE_Cuentas
Imports JaldaVan
Imports BE_Contabilidad

Partial Public Class FrmNoCon
    Inherits BaseForms.FrmBase

    ' ==========================================================
    ' CONTROL DE AVISO DE EXCESO DE OBRA
    ' ==========================================================

    Private Function ValidarAplicacionPorObra() As Boolean

        ' Clears the authorization state first, so a run that returns early or finds no excess
        ' never leaves an earlier approval for EnviarAvisoExcesoObra to send.
        excesoObraAutorizado = False
        textoExcesoObra = ""
        detalleExcesoObra = ""

        ' Returning True means the check passes: editing an existing record, read-only mode or a
        ' missing helper skip the whole control.
        If Modificando OrElse SoloLectura OrElse ComproNoConHelper Is Nothing Then Return True

        Dim codOcc As String = CodigoOccDeComportamiento()
        If codOcc = "" OrElse Not ObraDefineLista Then Return True

        If DPCom.items(eCodigos.PRESUP_) Is Nothing OrElse DPCom.items(eCodigos.PRESUP_).ValInt32 <= 0 Then Return True

        Dim nroObra As Integer = DPCom.items(eCodigos.PRESUP_).ValInt32
        Dim dtDet As DataTable = ComproNoConHelper.DtDet(0, False, Nothing)
        If dtDet Is Nothing Then Return True

        ' Both dictionaries ignore case, so "ab1" and "AB1" count as one article.
        Dim cantAplicada As New Dictionary(Of String, Decimal)(StringComparer.OrdinalIgnoreCase)
        Dim descPorArt As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        For Each dr As DataRow In dtDet.Rows
            If dr.RowState = DataRowState.Deleted Then Continue For
            ' Only rows whose CODTGV_ is zero are counted; the same filter is used when splitting
            ' rows and when listing them in the mail.
            If NNInt16(dr(eCodigos.CODTGV_)) <> 0 Then Continue For
            Dim art As String = NNString(dr(eCodigos.ARTIC_)).Trim()
            If art = "" Then Continue For
            Dim cant As Decimal = NNDecimal(dr(eCodigos.CANTID_))
            If cant <= 0D Then Continue For
            ' Quantities are summed per article, and the description is kept from the first row of
            ' that article. Example: two rows of 3 and 4.5 give 7.5.
            If cantAplicada.ContainsKey(art) Then
                cantAplicada(art) += cant
            Else
                cantAplicada(art) = cant
                descPorArt(art) = NNString(dr(eCodigos.DESCRI_)).Trim()
            End If
        Next

        If cantAplicada.Count = 0 Then Return True

        Dim observaciones As New Text.StringBuilder
        Dim lineasFcp As New Dictionary(Of String, DataTable)(StringComparer.OrdinalIgnoreCase)

        For Each art As String In cantAplicada.Keys
            Dim hayFactura As Boolean = False
            Dim saldo As Decimal = 0D
            Dim dtFcp As DataTable = Nothing

            SaldoDeObra(nroObra, art, codOcc, hayFactura, saldo, dtFcp)

            ' Invoice lines are kept for every article that has them, not only those in excess, so
            ' all of them are split further down.
            If hayFactura AndAlso Not dtFcp Is Nothing Then lineasFcp(art) = dtFcp

            ' The 0.0001 tolerance absorbs decimal rounding. Example: applied 7.5 against a
            ' balance of 7.5 passes, while a balance of 7 adds a line to the warning.
            If cantAplicada(art) <= saldo + 0.0001D Then Continue For

            ' The line names the initial-invoice legend when the balance came from invoices,
            ' otherwise the code itself.
            Dim refe As String = If(hayFactura, eLeyendas.OCC_OBRA_INI, codOcc)
            observaciones.AppendLine(art & eLeyendas.ESPA & descPorArt(art) & eLeyendas.OCC_OBRA_MID & TextoCantidad(cantAplicada(art)) & eLeyendas.OCC_OBRA_SUF & refe & eLeyendas.ESPA & TextoCantidad(saldo))
        Next

        If observaciones.Length > 0 Then
            Dim occNums As String = NumerosOcc(nroObra, codOcc)
            If occNums = "" Then occNums = codOcc
            ' The default button is No, so pressing Enter rejects the excess and the save is
            ' stopped by returning False.
            If MsgBox(eLeyendas.OCC_OBRA_HDR & occNums & eLeyendas.OCC_OBRA_HDR2 &
                      observaciones.ToString() & eLeyendas.OCC_OBRA_PREG,
                      MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                      Titulo, Version, "", 0, False) <> MsgBoxResult.Yes Then Return False
            If Not PedirClaveExceso() Then Return False
            excesoObraAutorizado = True
            textoExcesoObra = eLeyendas.OCC_OBRA_MID_L2 & occNums
            ' The notice header is cut to 250 characters; the full per-article list is kept
            ' separately in detalleExcesoObra.
            If textoExcesoObra.Length > 250 Then textoExcesoObra = textoExcesoObra.Substring(0, 250)

            detalleExcesoObra = observaciones.ToString().Trim()
        End If

        Dim seAplico As Boolean = False

        For Each art As String In lineasFcp.Keys
            AplicarRemitoAFactura(art, lineasFcp(art))
            seAplico = True
        Next

        ' Totals are recalculated once, after every split, because the splits change quantities
        ' and add rows.
        If seAplico Then CalcularTotales()

        Return True

    End Function

    ''' <summary>
    ''' Appends the letters and digits of the uppercase behaviour text in order and stops at three.
    ''' Example: " x-7ab" appends X, 7 and A.
    ''' </summary>
    Private Function CodigoOccDeComportamiento() As String

        Dim cod As String = eLeyendas.ESCL_VACIO
        Dim comportamiento As String = NNString(ComproNoConHelper.Compor(eCodigos.PRESUP_)).Trim().ToUpperInvariant()

        For Each c As Char In comportamiento
            If Char.IsLetterOrDigit(c) Then cod += c
            If cod.Length = 3 Then Exit For
        Next

        Return cod

    End Function

    ''' <summary>
    ''' The three outputs are passed by reference. The caller reads the balance and, when invoices
    ''' exist, reuses the same invoice table for the split.
    ''' </summary>
    Private Sub SaldoDeObra(nroObra As Integer, art As String, codOcc As String, ByRef hayFactura As Boolean, ByRef saldo As Decimal, ByRef lineasFcp As DataTable)

        hayFactura = False
        saldo = 0D
        lineasFcp = FacturasAplicadasALaObra(nroObra, art, codOcc)

        If Not lineasFcp Is Nothing AndAlso lineasFcp.Rows.Count > 0 Then
            hayFactura = True
            ' Only positive invoice balances add up. Example: balances 5, -2 and 3 give 8.
            For Each dr As DataRow In lineasFcp.Rows
                Dim saldoFac As Decimal = NNDecimal(dr(eCodigos.Saldo))
                If saldoFac > 0 Then saldo += saldoFac
            Next
        Else
            ' Without invoice lines, the first row's CANTID_ minus VAL2NV is the balance; no rows
            ' at all gives 0, so any positive quantity counts as an excess.
            saldo = SaldoOccMenosRemitos(nroObra, art, codOcc)
        End If

    End Sub

    Private Function FacturasAplicadasALaObra(nroObra As Integer, art As String, codOcc As String) As DataTable

        ' The appended ordering clause fixes the order in which AplicarRemitoAFactura consumes the
        ' invoice lines.
        Dim sql As String = SaldoObraOcc.SqlRenglonesFacturaDeObra(nroObra, codOcc, art) & eLeyendas.SQL_ORDER_TIP_CPT

        Return Ent.Query(sql)

    End Function

    Private Function SaldoOccMenosRemitos(nroObra As Integer, art As String, codOcc As String) As Decimal

        Dim dt As DataTable = Ent.Query(SaldoObraOcc.SqlOccYRemitosDeObra(nroObra, codOcc, art))
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return 0D
        Return NNDecimal(dt.Rows(0)(eCodigos.CANTID_)) - NNDecimal(dt.Rows(0)(eCodigos.VAL2NV))

    End Function

    Private Function NumerosOcc(nroObra As Integer, codOcc As String) As String

        ' The query is built by joining text, with the number and code inserted directly. Only the
        ' first row's NroCom is used; the caller falls back to the code when this returns nothing.
        Dim sql As String = eLeyendas.SQL_SEL_1_TABLA & eCodigos.OCOMPC & eLeyendas.SQL_AND_TIPOCP & nroObra.ToString() & eLeyendas.SQL_AND_CONCEP & codOcc & eLeyendas.SQL_ORDER_F_IMP
        Dim dt As DataTable = Ent.Query(sql)
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return eLeyendas.ESCL_VACIO

        Return NNString(dt.Rows(0)(eCodigos.NroCom)).Trim()

    End Function

    Private Sub AplicarRemitoAFactura(art As String, lineasFcp As DataTable)

        Dim dtDet As DataTable = ComproNoConHelper.DtDet(0, False, Nothing)
        If dtDet Is Nothing OrElse lineasFcp Is Nothing Then Exit Sub

        ' First pass: each invoice line's Saldo is reduced by quantities already linked to it
        ' through matching IDCOMP_ and ORDEN_ on detail rows. This changes the table received from
        ' the caller.
        For Each drFac As DataRow In lineasFcp.Rows
            Dim cantOccYaAplicada As Decimal = 0D
            For Each drDet As DataRow In dtDet.Rows
                If drDet.RowState = DataRowState.Deleted Then Continue For
                If NNInt32(drDet(eCodigos.IDCOMP_)) <> NNInt32(drFac(eCodigos.IDCOMP_)) Then Continue For
                If NNInt16(drDet(eCodigos.ORDEN_)) <> NNInt16(drFac(eCodigos.ORDEN_)) Then Continue For
                cantOccYaAplicada += NNDecimal(drDet(eCodigos.CANTID_))
            Next
            drFac(eCodigos.Saldo) = NNDecimal(drFac(eCodigos.Saldo)) - cantOccYaAplicada
        Next

        ' Free rows are this article's positive-quantity rows not yet linked to an invoice
        ' (IDCOMP_ zero or less).
        Dim occLibres As New List(Of DataRow)
        For Each dr As DataRow In dtDet.Rows
            If dr.RowState = DataRowState.Deleted Then Continue For
            If NNInt16(dr(eCodigos.CODTGV_)) <> 0 Then Continue For
            If Not String.Equals(NNString(dr(eCodigos.ARTIC_)).Trim(), art, StringComparison.OrdinalIgnoreCase) Then Continue For
            If NNInt32(dr(eCodigos.IDCOMP_)) > 0 Then Continue For
            If NNDecimal(dr(eCodigos.CANTID_)) <= 0D Then Continue For
            occLibres.Add(dr)
        Next

        ' iFcp and saldoFcp persist across free rows, so a second free row continues on the
        ' invoice line where the first one stopped.
        Dim iFcp As Integer = 0
        Dim saldoFcp As Decimal = 0D
        If lineasFcp.Rows.Count > 0 Then saldoFcp = NNDecimal(lineasFcp.Rows(0)(eCodigos.Saldo))

        For Each drOcc As DataRow In occLibres
            Dim cantOcc As Decimal = NNDecimal(drOcc(eCodigos.CANTID_))
            Dim drBase As DataRow = Nothing

            While cantOcc > 0.0001D AndAlso iFcp < lineasFcp.Rows.Count
                ' An exhausted invoice line moves the cursor to the next one and reloads its
                ' balance. The loop ends once no lines remain.
                If saldoFcp <= 0.0001D Then
                    iFcp += 1
                    If iFcp >= lineasFcp.Rows.Count Then Exit While
                    saldoFcp = NNDecimal(lineasFcp.Rows(iFcp)(eCodigos.Saldo))
                    Continue While
                End If

                Dim cantLinea As Decimal = Math.Min(cantOcc, saldoFcp)
                Dim drNuevo As DataRow

                ' The first chunk reuses the original row and shrinks its quantity only when it is
                ' really split; later chunks are clones added to the detail table.
                If drBase Is Nothing Then
                    drNuevo = drOcc
                    If cantLinea < cantOcc - 0.0001D Then
                        drNuevo(eCodigos.CANTID_) = cantLinea
                        ComproNoConHelper.CalcSubTot(drNuevo)
                    End If
                    drBase = drNuevo
                Else
                    drNuevo = dtDet.NewRow()
                    drNuevo.ItemArray = CType(drOcc.ItemArray.Clone(), Object())
                    drNuevo(eCodigos.CANTID_) = cantLinea
                    drNuevo(eCodigos.IDCOMP_) = 0
                    drNuevo(eCodigos.ORDEN_) = 0
                    dtDet.Rows.Add(drNuevo)
                    ComproNoConHelper.CalcSubTot(drNuevo)
                End If

                drNuevo(eCodigos.IDCOMP_) = NNInt32(lineasFcp.Rows(iFcp)(eCodigos.IDCOMP_))
                drNuevo(eCodigos.ORDEN_) = NNInt16(lineasFcp.Rows(iFcp)(eCodigos.ORDEN_))
                ' When the helper's DESCPR_ flag is set, each linked row gets PRECIO_ set to 1.
                If ComproNoConHelper.Com.DESCPR_ Then drNuevo(eCodigos.PRECIO_) = CShort(1)

                cantOcc -= cantLinea
                saldoFcp -= cantLinea
            End While

            ' Quantity left after every invoice line is used becomes a new unlinked row. Example:
            ' balances 4 and 3 with a free row of 10 give rows of 4 and 3, linked to each line,
            ' plus an unlinked row of 3. If no chunk was assigned, the original row keeps its full
            ' quantity and stays unlinked.
            If cantOcc > 0.0001D AndAlso drBase IsNot Nothing Then
                Dim drNuevo As DataRow = dtDet.NewRow()
                drNuevo.ItemArray = CType(drOcc.ItemArray.Clone(), Object())
                drNuevo(eCodigos.CANTID_) = cantOcc
                drNuevo(eCodigos.IDCOMP_) = 0
                drNuevo(eCodigos.ORDEN_) = 0
                dtDet.Rows.Add(drNuevo)
                ComproNoConHelper.CalcSubTot(drNuevo)
            End If
        Next

    End Sub

    Private Function PedirClaveExceso() As Boolean

        ' Without the OCC_PASS setting or a non-blank TEXTO1_, no excess can be authorized and the
        ' user is told so.
        If Not Ent.PH.Setear(eCodigos.OCC_PASS) OrElse String.IsNullOrWhiteSpace(Ent.PH.TEXTO1_) Then
            MsgBox(eLeyendas.OCC_OBRA_NO_PASS, MsgBoxStyle.Information, Titulo, Version, "", 0, False)
            Return False
        End If

        Dim frmPass As New FrmPideClave With {.Password = Ent.PH.TEXTO1_.Trim()}
        frmPass.Mostrar("")

        ' The password dialog must close with OK; any other result refuses the authorization.
        If frmPass.DialogResult <> DialogResult.OK Then
            MsgBox(eLeyendas.OCC_OBRA_PASS_FAIL, MsgBoxStyle.Information, Titulo, Version, "", 0, False)
            Return False
        End If

        Return True

    End Function

    Private Sub EnviarAvisoExcesoObra()

        ' Runs only after ValidarAplicacionPorObra has authorized an excess in the same cycle.
        If Not excesoObraAutorizado OrElse textoExcesoObra = eLeyendas.ESCL_VACIO Then Exit Sub

        Try
            Dim mailAlertar As String = eLeyendas.ESCL_VACIO
            If Not ComproNoConHelper.Cuenta Is Nothing Then mailAlertar = NNString(ComproNoConHelper.Cuenta.MAIL_).Trim()

            Dim mailCc As String = eLeyendas.ESCL_VACIO
            If Ent.PH.Setear(eCodigos.OCC_PASS) Then mailCc = NNString(Ent.PH.TEXTO2_).Trim()

            If mailAlertar = eLeyendas.ESCL_VACIO AndAlso mailCc = eLeyendas.ESCL_VACIO Then
                MsgBox(eLeyendas.OCC_OBRA_NOMAIL, MsgBoxStyle.Exclamation, Titulo, Version, "", 0, False)
                Exit Sub
            End If

            ' The account's mail is the recipient and the setting's TEXTO2_ is the copy. Example:
            ' with no account mail, TEXTO2_ becomes the recipient and there is no copy; an equal
            ' address, ignoring case, is not copied twice.
            Dim para As String = If(mailAlertar = eLeyendas.ESCL_VACIO, mailCc, mailAlertar)
            Dim copia As String = If(mailAlertar = eLeyendas.ESCL_VACIO OrElse mailCc = eLeyendas.ESCL_VACIO OrElse mailCc.Equals(mailAlertar, StringComparison.OrdinalIgnoreCase), eLeyendas.ESCL_VACIO, mailCc)
            Dim asunto As String = ComproNoConHelper.DescriCorta & eLeyendas.ESPA & ComproNoConHelper.NroComMostrar & eLeyendas.OCC_OBRA_ASU_SUF
            Dim resu As String = SendMail(Ent.PH, ArmarCuerpoExceso(), para, copia, eLeyendas.ESCL_VACIO, asunto, "", Nothing, "")

            ' Any result other than MAIL_OK is shown to the user together with the returned text.
            If resu <> eLeyendas.MAIL_OK Then
                MsgBox(eLeyendas.OCC_OBRA_MAIL_FAIL & resu, MsgBoxStyle.Exclamation, Titulo, Version, "", 0, False)
            End If
        Catch ex As Exception
            MsgBox(eLeyendas.OCC_OBRA_MAIL_FAIL & ex.Message, MsgBoxStyle.Exclamation, Titulo, Version, "", 0, False)
        Finally
            ' The Finally block clears the state whether the mail succeeded, failed or was skipped
            ' for lack of addresses, so it is sent at most once per authorization.
            excesoObraAutorizado = False
            textoExcesoObra = eLeyendas.ESCL_VACIO
            detalleExcesoObra = eLeyendas.ESCL_VACIO
        End Try

    End Sub

    Private Function ArmarCuerpoExceso() As String

        Dim cuerpo As New Text.StringBuilder
        cuerpo.AppendLine(textoExcesoObra)
        cuerpo.AppendLine(eLeyendas.OCC_OBRA_M_COMP & ComproNoConHelper.Codigo & eLeyendas.ESPA & ComproNoConHelper.NroComMostrar)
        cuerpo.AppendLine(eLeyendas.OCC_OBRA_M_FECH & ComproNoConHelper.Cab.FECHA_.ToString(eLeyendas.F_8_Corto))

        cuerpo.AppendLine(eLeyendas.OCC_OBRA_M_CLIE & ComproNoConHelper.NroCuenta.ToString & eLeyendas.ESPA2 & NNString(ComproNoConHelper.Cuenta.NOMBRE_))

        ' The works line is added only when the number is positive and the OBRAS record validates.
        If ComproNoConHelper.MovObra.NUMOBR_ > 0 Then
            Dim obr As New OBRAS(Ent) With {.NUMINT_ = ComproNoConHelper.MovObra.NUMOBR_}
            If obr.Validar() Then cuerpo.AppendLine(eLeyendas.OCC_OBRA_M_OBRA & obr.NUMINT_.ToString() & eLeyendas.ESPA2 & obr.DESCRI_)
        End If
        If ComproNoConHelper.ConTransportes Then
            cuerpo.AppendLine(eLeyendas.OCC_OBRA_M_TRAN & ComproNoConHelper.MovTran.NUMTRA_.ToString())
            cuerpo.AppendLine(eLeyendas.OCC_OBRA_M_CHOF & ComproNoConHelper.MovTran.NUMCHO_.ToString())
            cuerpo.AppendLine(eLeyendas.OCC_OBRA_M_VEHI & ComproNoConHelper.MovTran.NUMVEH_.ToString())
        End If
        cuerpo.AppendLine(eLeyendas.OCC_OBRA_M_RECI & NNString(ComproNoConHelper.Cab.OBSERV_))
        cuerpo.AppendLine(eLeyendas.OCC_OBRA_M_SEPT)

        Dim dtDet As DataTable = ComproNoConHelper.DtDet(0, False, Nothing)
        If Not dtDet Is Nothing Then
            ' The listing takes every counted row after the split, so one article can appear on
            ' several lines.
            For Each dr As DataRow In dtDet.Rows
                If dr.RowState = DataRowState.Deleted Then Continue For
                If NNInt16(dr(eCodigos.CODTGV_)) <> 0 Then Continue For
                cuerpo.AppendLine(eLeyendas.OCC_OBRA_M_SATR & NNString(dr(eCodigos.ARTIC_)).Trim() & eLeyendas.ESPA & NNString(dr(eCodigos.DESCRI_)).Trim() & eLeyendas.OCC_OBRA_MID & TextoCantidad(NNDecimal(dr(eCodigos.CANTID_))))
            Next
        End If

        If detalleExcesoObra <> eLeyendas.ESCL_VACIO Then
            cuerpo.AppendLine(eLeyendas.OCC_OBRA_DETALLE)
            cuerpo.AppendLine(detalleExcesoObra)
        End If

        Return cuerpo.ToString().Trim()

    End Function

    Private Function TextoCantidad(valor As Decimal) As String

        ' The fr-FR culture uses a comma as decimal separator, and this format has no grouping and
        ' up to eight decimals. Example: 1234.5 gives "1234,5" and 2 gives "2".
        Return valor.ToString("0.########", Globalization.CultureInfo.GetCultureInfo("fr-FR"))

    End Function


End Class
