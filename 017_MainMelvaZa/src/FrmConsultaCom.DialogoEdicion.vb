' Adds to the comprobante-consultation form an editing dialog, an image window opened by
' double-clicking PB, and two asynchronous sends of Asi to external services. MostrarDialogModif
' builds a BaseForms.Dialogos whose field list depends on whether the current comprobante kind is
' contable, non-contable, or carries transport data. PB_DoubleClick reads the selected row of DG,
' rebuilds the shared Compro field from that row and passes the row's id to FrmImagen.
' DoProcesarPedido and DoProcesarTutto hold Procesando true while they run and gather each reply
' or error in textoRespuestaAPI.
Imports System.Windows.Forms.ListViewItem
Imports BaseForms
Imports RadarSoft
Imports Newtonsoft.Json
Imports SylaVel

Imports BE_Ventas
Imports comunes.FuncionesComunes

Partial Public Class FrmConsultaCom
    Inherits BaseForms.FrmBase

    Private Sub MostrarDialogModif()

        ' A new Dialogos replaces whatever the Dialogos1 field held before, so each call starts
        ' from an empty field list.
        Dialogos1 = New BaseForms.Dialogos
        With Dialogos1
            .Titulo = msgEditar + ComproHelper.DescriLarga
            .Tipo = TiposDeDialogos.EditarComprobante_
            .Estado = EstadosPanel.Consulta_30
            .ItemsDP.Add(e_c_codigo, e_Codigo, TiposDeControl.Texto_40, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, e_imp, True, e_imp, Nothing)
            .ItemsDP.Add(e_lista_c_numero, e_Numero, TiposDeControl.Texto_40, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, e_imp, True, e_imp, Nothing)
            .ItemsDP.Add(e_fechaFac, e_fecha, TiposDeControl.Fecha_150, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, e_imp, True, e_imp, Nothing)
            .ItemsDP.Add(e_Obs, e_Observaciones, TiposDeControl.TextoML_, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, e_imp, True, e_imp, Nothing)


            .ItemsDP.Add(e_CodEstado, e_Estado, TiposDeControl.Entero_50, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, e_imp, True, e_imp, Nothing)

            .ItemsDP.Add(e_id, e_Usuario, TiposDeControl.Texto_50, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, e_imp, True, e_imp, Nothing)

            ' Non-contable kinds get e_c_quien and e_c_quien01, plus three transport fields when
            ' CNoCon.ConTransportes is set. Every other kind gets only the e_imp field, which is
            ' added in both branches.
            If ComproHelper.EsNOContable Then
                .ItemsDP.Add(e_c_quien, e_Proveedor, TiposDeControl.Entero_50, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, e_imp, True, e_imp, Nothing)
                .ItemsDP.Add(e_imp, e_imp, TiposDeControl.Texto_130, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, e_imp, True, e_imp, Nothing)
                If CNoCon.ConTransportes Then
                    .ItemsDP.Add(e_c_tran, e_Transportista, TiposDeControl.Entero_50, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, e_imp, True, e_imp, Nothing)
                    .ItemsDP.Add(e_tdt, e_Direccion, TiposDeControl.Entero_50, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, e_imp, True, e_imp, Nothing)
                    .ItemsDP.Add(e_loct, e_localidad, TiposDeControl.Entero_50, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, e_imp, True, e_imp, Nothing)
                End If
                .ItemsDP.Add(e_c_quien01, e_Ref1, TiposDeControl.Texto_10, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, e_imp, True, e_imp, Nothing)
            Else
                .ItemsDP.Add(e_imp, e_imp, TiposDeControl.Texto_130, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, e_imp, True, e_imp, Nothing)
            End If

            ' This test is separate from the one above, so a kind for which EsContable is true
            ' also gets the e_conta and e_conta_ fields.
            If ComproHelper.EsContable Then

                .ItemsDP.Add(e_conta, e_Estado_DJ, TiposDeControl.Entero_10, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, e_imp, True, e_imp, Nothing)
                .ItemsDP.Add(e_conta_, e_fecha_, TiposDeControl.Fecha_40, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, e_imp, True, e_imp, Nothing)
            End If


            .ItemsBT.Add(e_bt_sal, t_Salir, TiposDeControl.TextoImagen_70, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, e_imp, True, e_imp, Nothing).Grupo = msg0Salir
            .Mostrar(e_imp, 500, 450, ModoDialog.Totales_10)

        End With
    End Sub

    Private Sub PB_DoubleClick(sender As Object, e As EventArgs) Handles PB.DoubleClick

        Dim Fila = DG.FilaSeleccionada

        ' The dialog opens only when a row is selected and its e_tipo differs from e_imp.
        ' Otherwise a msgNoEditar message is shown.
        If Fila IsNot Nothing AndAlso NNString(Fila(e_tipo)) <> e_imp Then

            ' Any one of the three permissions is enough. When none is granted, SinPermiso reports
            ' Ent.UH.LastUCPermisos.
            If Ent.UH.TienePermiso(e_NF_Foto) OrElse
       Ent.UH.TienePermiso(ucALTA) OrElse
       Ent.UH.TienePermiso(ucMODI) Then

                ' Compro is a form field, not a local. It is replaced here, so code that reads
                ' Compro later sees this row's comprobante.
                Compro = New SylaVel.COMPROBANTES(Me.Ent)
                Compro.CODIGO_ = NNString(Fila(e_tipo))
                Compro.Validar()

                Dim formImagen As New FrmImagen

                formImagen.Text = msgEnvioImagen + NNString(Fila(e_tipo)) + tLista + NNString(Fila(e_Nombre))

                With formImagen
                    ' TABLA_, read after Validar, decides the target. The same e_id_cont value
                    ' goes to Contable when TABLA_ equals tTTC, and to NoCon otherwise.
                    If Compro.TABLA_ = tTTC Then
                        .Contable = NNInt32(Fila(e_id_cont))
                    Else
                        .NoCon = NNInt32(Fila(e_id_cont))
                    End If

                    .ShowDialog()
                    ' foto is read after ShowDialog returns and before the form is disposed at the
                    ' Dispose call below.
                    PB.Image = .foto

                End With
                formImagen.Dispose()

            Else
                SinPermiso(e_msg_NoTiene_permisos + Ent.UH.LastUCPermisos + e_msg_NoTiene_permisos_2)
            End If

        Else
            FrmBase.MsgBox(msgRegTotales, MsgBoxStyle.Information, msgConsultaComprobantes, msgNoEditar, e_imp, 0, False)
        End If
    End Sub



    ''' <summary>
    ''' Async Sub cannot be awaited by callers, so Procesando is the only sign that the send is
    ''' still running. The Finally block clears it on success and on failure. For example, with "A"
    ''' already collected and a reply of "B", textoRespuestaAPI ends as "AB".
    ''' </summary>
    Private Async Sub DoProcesarPedido()
        Dim texto As String

        Try
            Procesando = True

            If ComproHelper.EsNOContable Then



                ' The service reply is appended to the text collected so far, and the field is
                ' written only after the await, so a call that throws keeps the collected text and
                ' the error is appended to it.
                texto = textoRespuestaAPI + Await Integ.SetPedidosAsync(Asi)
            Else


                texto = textoRespuestaAPI + Await Integ.SetLiquidacionAsync(Asi)
            End If

            textoRespuestaAPI = texto
        Catch ex As Exception
            ' On failure the collected text is kept and msgErrorREINTENTANDO plus the exception
            ' message is appended to it.
            textoRespuestaAPI += msgErrorREINTENTANDO + ex.Message
        Finally
            Procesando = False
        End Try


    End Sub


    ''' <summary>
    ''' Follows the same pattern as DoProcesarPedido, but sends through IntegTutto's SetPedidoAsync
    ''' or SetNotaLiquidoAsync.
    ''' </summary>
    Private Async Sub DoProcesarTutto()
        Dim texto As String

        Try
            Procesando = True

            ' With no IntegTutto, textoRespuestaAPI is overwritten rather than appended to, so any
            ' text collected earlier is lost.
            If IntegTutto Is Nothing Then
                textoRespuestaAPI = msgTutto_No_ConfiguradoMSG
            Else
                If ComproHelper.EsNOContable Then
                    texto = textoRespuestaAPI + Await IntegTutto.SetPedidoAsync(Asi)
                Else
                    texto = textoRespuestaAPI + Await IntegTutto.SetNotaLiquidoAsync(Asi)
                End If
                textoRespuestaAPI = texto
            End If
        Catch ex As Exception
            textoRespuestaAPI += msgErrorREINTENTANDO + ex.Message
        Finally
            Procesando = False
        End Try
    End Sub
End Class
