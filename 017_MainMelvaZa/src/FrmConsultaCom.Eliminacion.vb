' Deletes the comprobante in the one selected grid row after a permission check, then refreshes
' the query. Eliminar uses the ComproHelper flags to pick one of four branches: contable, no
' contable, cancelatorio or stock. Each branch loads or validates the record from the row's key
' columns, stops with a message when its status checks fail, asks for confirmation using fields
' from the row, and calls the matching business object's delete. On success it calls Consultar, so
' dtComprobantes and DG are reloaded. It reads Ent, Asi, ComproHelper, dtComprobantes and DG, and
' assigns the CCon, CNoCon and Logs fields.
Partial Public Class FrmConsultaCom
    Inherits BaseForms.FrmBase

    ''' <summary>
    ''' Silencioso skips the confirmation dialog only in the contable branch; the no contable,
    ''' cancelatorio and stock branches always ask. Exit Sub inside Try is used as an early abort
    ''' with no message beyond the one already shown.
    ''' </summary>
    Private Sub Eliminar(Optional ByVal Silencioso As Boolean = False)

        Try
            ' Nothing happens, with no message, unless the table has rows and exactly one row is
            ' selected. A multi-row selection is ignored rather than deleted in bulk.
            If dtComprobantes IsNot Nothing AndAlso (dtComprobantes.Rows.Count > 0 And DG.Seleccionados.Count = 1) Then
                Dim dr As DataRow = DG.FilaSeleccionada
                If dr IsNot Nothing Then
                    ' Access is denied only when both checks fail. Holding either the general
                    ' permission or the one keyed by the comprobante's Codigo is enough. The plain
                    ' And evaluates both TienePermiso calls even when the first already decides
                    ' the result.
                    If Not Ent.UH.TienePermiso(Tablas.eo.꽵꽥) And Not Ent.UH.TienePermiso(Tablas.eo.꽵꿎 & ComproHelper.Codigo) Then
                        BaseForms.FrmBase.SinPermiso(Tablas.eo.꾢꾢 & Ent.UH.LastUCPermisos & Tablas.eo.꾢꽲)
                    Else
                        ' Select Case True runs the first branch whose flag is True, so the order
                        ' matters if more than one flag is set. The contable branch is tested
                        ' first.
                        Select Case True
                            Case ComproHelper.EsContable
                                CCon = New BE_Comprobantes.BEComproCon(Ent)
                                CCon.SetearDatos(Asi, Tablas.eo.꽭꿇, True)
                                ' After SetearDatos, a Codigo still equal to the value passed in
                                ' means no usable comprobante was loaded. The code stops here
                                ' before any later check reads CCon.Cab.
                                If CCon.Codigo = Tablas.eo.꽭꿇 Then
                                    BaseForms.FrmBase.MsgBox(Tablas.eo.꽵꾅, MsgBoxStyle.Critical, Tablas.eo.꾢꾒, Tablas.eo.꾢꽻, Tablas.eo.꽭꿇)
                                    Exit Sub
                                End If
                                ' The application check runs only when the parameter loads, its
                                ' BOOLE1_ is set, and the comprobante is a payment. In every other
                                ' combination, deletion continues.
                                If Ent.SetearParametro(Tablas.eo.꽵꾴) Then
                                    If Ent.Parametro.BOOLE1_ And CCon.EsPagos Then  'ESTE PARAMETRO SE UTILIZA PARA EXIGIR QUE LOS COMPROBANTES NO ESTEN APLICADOS
                                        Dim dtAplicados As New DataTable, strSql3 As String
                                        ' The SQL is built by appending the row's internal number.
                                        ' NNInt32 turns the cell into an integer first, so only
                                        ' digits reach the query text.
                                        strSql3 = Tablas.eo.꽵꿚 & Comunes.NNInt32(dr(Tablas.eo.꾊꿝)).ToString()
                                        dtAplicados = Ent.Query(strSql3)
                                        ' A single returned row is enough to block the delete.
                                        If dtAplicados.Rows.Count > 0 Then
                                            BaseForms.FrmBase.MsgBox(Tablas.eo.꽵꾺, MsgBoxStyle.Information, Tablas.eo.꾢꾒, Tablas.eo.꾢꽻, Tablas.eo.꽭꿇)
                                            Exit Sub
                                        End If
                                    End If
                                End If

                                ' NROCAE_ must equal one of two accepted values. Any other value
                                ' is echoed in the critical message and aborts the delete.
                                If CCon.Cab.NROCAE_ <> Tablas.eo.꽭꿇 And CCon.Cab.NROCAE_ <> Tablas.eo.꽵꾙 Then
                                    BaseForms.FrmBase.MsgBox(Tablas.eo.꽵꿡 & CCon.Cab.NROCAE_, MsgBoxStyle.Critical, Tablas.eo.꾢꾒, Tablas.eo.꾢꽻, Tablas.eo.꽭꿇)
                                    Exit Sub
                                End If
                                ' OrElse short-circuits, so when Silencioso is True the dialog is
                                ' never built or shown. DefaultButton2 makes No the default
                                ' answer. This branch formats the amount with a format string; the
                                ' other branches use FormatCurrency.
                                If Silencioso OrElse BaseForms.FrmBase.MsgBox(Tablas.eo.꽵꿠 & Comunes.NNString(dr(Tablas.eo.꿏꿆)) & Tablas.eo.꽵꿁 _
                                        & Comunes.NNString(dr(Tablas.eo.꾢꾂)) & Tablas.eo.꽲꾫 _
                                        & Comunes.Trim(CCon.Com.LABEL_) & Tablas.eo.꿕꾹 _
                                        & Comunes.NNString(dr(Tablas.eo.꾹꿖)) & Tablas.eo.꽵꾁 _
                                        & Format(Comunes.NNDecimal(dr(Tablas.eo.꾒꽹)), Tablas.eo.꾒꿖) & Tablas.eo.꽵꾕 _
                                        & Comunes.Trim(Comunes.NNString(dr(Tablas.eo.꿏꽴))), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2,
                                        Tablas.eo.꾣꿕, Tablas.eo.꾢꽻, Tablas.eo.꽭꿇) = MsgBoxResult.Yes Then
                                    ' A False return only shows a generic error with no exception.
                                    ' The grid is refreshed only after a successful delete.
                                    If CCon.Eliminar(Asi) Then
                                        BaseForms.FrmBase.MsgBox(Tablas.eo.꽵꾥, MsgBoxStyle.Information, Tablas.eo.꾢꾒, Tablas.eo.꾢꽻, Tablas.eo.꽭꿇)
                                        Consultar()
                                    Else
                                        BaseForms.Excepciones.MostrarError(Tablas.eo.꽵꾿, Nothing)
                                    End If
                                End If

                            Case ComproHelper.EsNOContable
                                CNoCon = New BE_Comprobantes.BEComproNoCon(Ent)
                                CNoCon.SetearDatos(Asi, Tablas.eo.꽭꿇, True)
                                ' The checks run in the opposite order from the contable branch:
                                ' first NRODES_ must equal the accepted value, and only then is
                                ' Codigo tested.
                                If CNoCon.Cab.NRODES_ <> Tablas.eo.꽭꿇 Then
                                    BaseForms.FrmBase.MsgBox(Tablas.eo.꽵꿊 & CNoCon.Cab.NRODES_, MsgBoxStyle.Critical, Tablas.eo.꾢꾒, Tablas.eo.꾢꽻, Tablas.eo.꽭꿇)
                                    Exit Sub
                                End If
                                If CNoCon.Codigo <> Tablas.eo.꽭꿇 Then
                                    If BaseForms.FrmBase.MsgBox(Tablas.eo.꽵꿟 & Comunes.NNString(dr(Tablas.eo.꿏꿆)) & Tablas.eo.꽵꿁 _
                                    & Comunes.NNString(dr(Tablas.eo.꾢꾂)) & Tablas.eo.꽲꾫 _
                                    & Comunes.Trim(CNoCon.Com.LABEL_) & Tablas.eo.꿕꾹 _
                                    & Comunes.NNString(dr(Tablas.eo.꾹꿖)) & Tablas.eo.꽵꾁 _
                                    & FormatCurrency(Comunes.NNDecimal(dr(Tablas.eo.꾒꽹))) & Tablas.eo.꽵꾕 _
                                    & Comunes.Trim(Comunes.NNString(dr(Tablas.eo.꿏꽴))), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2,
                                    Tablas.eo.꾣꿕, Tablas.eo.꾢꽻, Tablas.eo.꽭꿇) = MsgBoxResult.Yes Then
                                        ' ConNrosSerie is passed through so the delete can handle
                                        ' serial-number data tied to this comprobante.
                                        If CNoCon.Eliminar(Asi, Nothing, False, CNoCon.ConNrosSerie) Then
                                            BaseForms.FrmBase.MsgBox(Tablas.eo.꽵꾥, MsgBoxStyle.Information, Tablas.eo.꾢꾒, Tablas.eo.꾢꽻, Tablas.eo.꽭꿇)
                                            Consultar()
                                        Else
                                            BaseForms.Excepciones.MostrarError(Tablas.eo.꽵꿋, Nothing)
                                        End If
                                    End If
                                Else
                                    BaseForms.FrmBase.MsgBox(Tablas.eo.꽵꾓, MsgBoxStyle.Critical, Tablas.eo.꾢꾒, Tablas.eo.꾢꽻, Tablas.eo.꽭꿇)
                                End If

                            Case ComproHelper.EsCancelatorio
                                ' CCon is created without SetearDatos because only
                                ' EliminarCancelatorio is called on it, and that takes the number
                                ' directly.
                                CCon = New BE_Comprobantes.BEComproCon(Ent)
                                Dim cancelatorio As New CANCELATORIOS(Ent)
                                cancelatorio.NUMINT_ = Comunes.NNInt32(dr(Tablas.eo.꾊꿝))
                                ' If Validar fails for the row's number, the code shows a critical
                                ' message and asks nothing.
                                If cancelatorio.Validar Then
                                    If BaseForms.FrmBase.MsgBox(Tablas.eo.꽵꾳 & Comunes.NNString(dr(Tablas.eo.꿏꿆)) & Tablas.eo.꽵꿁 _
                                    & Comunes.NNString(dr(Tablas.eo.꾢꾂)) & Tablas.eo.꽲꾫 _
                                    & Comunes.Trim(ComproHelper.Com.LABEL_) & Tablas.eo.꿕꾹 _
                                    & Comunes.NNString(dr(Tablas.eo.꾹꿖)) & Tablas.eo.꽵꾁 _
                                    & FormatCurrency(Comunes.NNDecimal(dr(Tablas.eo.꾒꽹))) & Tablas.eo.꽵꾕 _
                                    & Comunes.Trim(Comunes.NNString(dr(Tablas.eo.꿏꽴))), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2,
                                    Tablas.eo.꾣꿕, Tablas.eo.꾢꽻, Tablas.eo.꽭꿇) = MsgBoxResult.Yes Then
                                        ' The log entry is filled in before the delete but written
                                        ' only if the delete succeeds, so a failed delete leaves
                                        ' no log record. Unlike the other branches, this one
                                        ' refreshes without a success message.
                                        Logs = New LOGS(Ent)
                                        Logs.CASOUS_ = Tablas.eo.꽵꽥
                                        Logs.PKNUME_ = cancelatorio.NUMINT_
                                        Logs.USUARI_ = Ent.Usuario.NUMERO_
                                        Logs.OBSERV_ = Compro.LABEL_ & Tablas.eo.꾔 & Comunes.NNString(dr(Tablas.eo.꾹꿖 _
                                            )) & Tablas.eo.꽻꾦 & Comunes.NNString(dr(Tablas.eo.꿏꽴))
                                        Logs.FECHA_ = Ent.FechaServer
                                        If CCon.EliminarCancelatorio(cancelatorio.NUMINT_) Then
                                            Logs.Agregar()
                                            Consultar()
                                        Else
                                            BaseForms.Excepciones.MostrarError(Tablas.eo.꽵꿋, Nothing)
                                        End If
                                    End If
                                Else
                                    BaseForms.FrmBase.MsgBox(Tablas.eo.꽵꽣, MsgBoxStyle.Critical, Tablas.eo.꾢꾒, Tablas.eo.꾢꽻, Tablas.eo.꽭꿇)
                                End If

                            Case ComproHelper.EsDeStock
                                Dim CStk As New BE_Comprobantes.BEComproStock(Ent)
                                ' The stock movement is identified by the same row column used for
                                ' cancelatorios, copied into MovArticulos.NROINT_ before Validar
                                ' runs.
                                CStk.MovArticulos.NROINT_ = Comunes.NNInt32(dr(Tablas.eo.꾊꿝))
                                If CStk.MovArticulos.Validar Then
                                    If BaseForms.FrmBase.MsgBox(Tablas.eo.꽵꾃 & Comunes.NNString(dr(Tablas.eo.꿏꿆)) & Tablas.eo.꽵꿁 _
                                    & Comunes.NNString(dr(Tablas.eo.꾢꾂)) & Tablas.eo.꽲꾫 _
                                    & Comunes.Trim(ComproHelper.Com.LABEL_) & Tablas.eo.꿕꾹 _
                                    & Comunes.NNString(dr(Tablas.eo.꾹꿖)) & Tablas.eo.꽵꾸 _
                                    & Comunes.Trim(Comunes.NNString(dr(Tablas.eo.꿄꾱))), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2,
                                    Tablas.eo.꾣꿕, Tablas.eo.꾢꽻, Tablas.eo.꽭꿇) = MsgBoxResult.Yes Then
                                        Logs = New LOGS(Ent)
                                        Logs.CASOUS_ = Tablas.eo.꽵꽥
                                        Logs.PKNUME_ = CStk.MovArticulos.NROINT_
                                        Logs.USUARI_ = Ent.Usuario.NUMERO_
                                        ' The observation joins the row's identifying columns, the
                                        ' comprobante label and one more column, separated by the
                                        ' fixed pieces between them.
                                        Logs.OBSERV_ = Comunes.NNString(dr(Tablas.eo.꾢꾂)) & Tablas.eo.꽲꾫 & ComproHelper.Com.LABEL_ & Tablas.eo.꾔 & Comunes.NNString(dr(Tablas.eo.꾹꿖)) & Tablas.eo.꽵꾸 & Comunes.Trim(Comunes.NNString(dr(Tablas.eo.꿄꾱)))
                                        ' On failure, no log is written and the grid keeps its
                                        ' current contents.
                                        If CStk.Eliminar Then
                                            Logs.Agregar()
                                            BaseForms.FrmBase.MsgBox(Tablas.eo.꽵꾛, MsgBoxStyle.Information, Tablas.eo.꾢꾒, Tablas.eo.꾢꽻, Tablas.eo.꽭꿇)
                                            Consultar()
                                        Else
                                            BaseForms.Excepciones.MostrarError(Tablas.eo.꽵꿋, Nothing)
                                        End If
                                    End If
                                Else
                                    BaseForms.FrmBase.MsgBox(Tablas.eo.꽵꾓, MsgBoxStyle.Critical, Tablas.eo.꾢꾒, Tablas.eo.꾢꽻, Tablas.eo.꽭꿇)
                                End If

                            Case Else
                                ' This is reached when none of the four type flags is set, so no
                                ' delete is attempted.
                                BaseForms.FrmBase.MsgBox(Tablas.eo.꽵꾰, MsgBoxStyle.Critical, Tablas.eo.꾢꾒, Tablas.eo.꾢꽻, Tablas.eo.꽭꿇)
                        End Select
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception raised while loading, querying or deleting ends up here and is shown
            ' together with the exception object. The grid is not refreshed.
            BaseForms.Excepciones.MostrarError(Tablas.eo.꽵꾞, ex)
        End Try

    End Sub

End Class
