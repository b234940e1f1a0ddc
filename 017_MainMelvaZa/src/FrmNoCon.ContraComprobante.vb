' Generates the counterpart voucher that a non-accounting voucher type names, and manages the
' composition grid and the row colouring of the item grid. GenerarContraComprobante reads the
' counterpart code from the current voucher type and asks for confirmation unless silent mode is
' on. It then builds either a non-accounting voucher or a sales/purchase voucher from the same
' entry number (NroAsi). Interactively, it opens that voucher in a new form for the user to
' finish; in silent mode it saves it directly. DGArt_RowPrePaint hands each row to PintoLinea, and
' CargarDatosComposicion and LimpiarComposicion fill or empty DGComp.
Imports BaseForms
Imports BE_Comprobantes
Imports SylaVel
Imports BE_Contabilidad
Imports BE_Cuentas
Imports BE_Stock
Imports Comunes
Imports JaldaVan
Imports MailUtils
Imports BE_Ws_Afip

Partial Public Class FrmNoCon
    Inherits BaseForms.FrmBase

#Region "Inicio de la pantalla"

    Private Sub GenerarContraComprobante()

        ' The counterpart code comes from the CONTRA_ field of the current voucher type; an empty
        ' code means no counterpart is configured, and the method does nothing.
        Dim CabContraCom As New BEComprobantes(Ent2) With {.Codigo = ComproNoConHelper.Com.CONTRA_}
        If CabContraCom.Codigo <> String.Empty Then
            ' OrElse short-circuits, so in silent mode the message box is never shown and
            ' generation always proceeds.
            If ComproNoConHelper.ContraComproSilencioso OrElse MsgBox("Se generará automáticamente el comprobante: " & CabContraCom.DescriCorta & " confirma su generación ??", vbYesNo, "Generar Contra Comprobante", "Generar Contra Comprobante") = MsgBoxResult.Yes Then

                ' The non-accounting and accounting checks are two separate Ifs, not If/Else, so
                ' each is evaluated on its own.
                If CabContraCom.EsNOContable Then
                    Try
                        Dim FAux As FrmNoCon = Nothing
                        Dim ComproNoConAux As BEComproNoCon
                        ' Interactively, the new voucher is bound to a fresh form's Ent2 so that
                        ' the form shown later works on its own context; in silent mode it shares
                        ' this form's Ent2.
                        If ComproNoConHelper.ContraComproSilencioso = False Then
                            FAux = New FrmNoCon
                            ComproNoConAux = New BEComproNoCon(FAux.Ent2)
                        Else
                            ComproNoConAux = New BEComproNoCon(Ent2)
                        End If

                        ' The counterpart is seeded from the same entry number as the source
                        ' voucher, and its use case is the non-accounting entry prefix plus its
                        ' own code.
                        ComproNoConAux.SetearDatos(NroAsi, CabContraCom.Codigo)
                        ComproNoConAux.UseCase = Usec.NO_Ingr & ComproNoConAux.Codigo
                        ComproNoConAux.Cab.FECHA_ = DPCom.items(COM.FECHA_).ValDateTime
                        ComproNoConAux.DtDet(NroAsi)
                        ' A default deposit on the counterpart type wins; otherwise the source
                        ' voucher's deposit is inherited, e.g. DepositoXDef 0 copies Cab.DEPOSI_
                        ' from the source.
                        If ComproNoConAux.DepositoXDef <> 0 Then
                            ComproNoConAux.Cab.DEPOSI_ = NNInt16(ComproNoConAux.DepositoXDef)
                        Else
                            ComproNoConAux.Cab.DEPOSI_ = ComproNoConHelper.Cab.DEPOSI_
                        End If

                        If ComproNoConHelper.ContraComproSilencioso = False Then
                            ' The observation chains the source code, its displayed number and its
                            ' original observation, separated by HYFS.
                            ComproNoConAux.Cab.OBSERV_ = ComproNoConHelper.Codigo & HYFS & ComproNoConHelper.NroComMostrar & HYFS & ComproNoConHelper.Cab.OBSERV_
                            FAux.UseCase = ComproNoConAux.UseCase
                            ' Nothing is saved on this path; the user reviews and saves from the
                            ' new form.
                            FAux.MostrarDatos(0, "", ComproNoConAux)
                        Else
                            ComproNoConAux.Cab.OBSERV_ = "Originado a cargar el ingreso No Contable " & CabContraCom.Codigo & " " & ComproNoConAux.UseCase & " " & NroAsi
                            ' Saved directly, with any error text returned through strErr.
                            ComproNoConAux.Grabar(strErr)
                        End If

                    Catch ex As Exception
                        ' Exceptions go to the common handler inside this block, so a failure here
                        ' does not prevent the accounting block below from being tested.
                        Excepciones.ProcesarExcepciones(ex, "")
                    End Try
                End If

                If CabContraCom.EsContable Then
                    Try
                        ' Only sales or purchase counterpart types produce a voucher; other
                        ' accounting types do nothing.
                        If CabContraCom.EsVentas Or CabContraCom.EsCompras Then
                            Dim FAux As FrmVenCom = Nothing
                            Dim ComproNoConAux As BEComproCon
                            Dim CaeAux As BE_Comprobantes.Cae

                            If ComproNoConHelper.ContraComproSilencioso = False Then
                                FAux = New FrmVenCom
                                ComproNoConAux = New BEComproCon(FAux.Ent)
                                CaeAux = New BE_Comprobantes.Cae(FAux.Ent)
                            Else
                                ComproNoConAux = New BEComproCon(Ent2)
                                CaeAux = New BE_Comprobantes.Cae(Ent2)
                            End If

                            ' The CAE helper and the voucher reference each other, and both are
                            ' built on the same context.
                            CaeAux.CCon = ComproNoConAux
                            ComproNoConAux.CAEHelper = CaeAux

                            Dim EsUnaInvPosiAlDigito As Boolean = False

                            ' Looks for the text "source/counterpart" in the GOS parameter, e.g.
                            ' source "RI" with counterpart "FA" searches for "RI/FA"; a match
                            ' passes True to ImportFromNoCon.
                            If Ent.PH.Setear("GOS") AndAlso Ent.PH.TEXTO1_.Trim.Contains(ComproNoConHelper.Codigo & "/" & ComproNoConHelper.Com.CONTRA_) Then
                                EsUnaInvPosiAlDigito = True
                            End If

                            ComproNoConAux.Codigo = CabContraCom.Codigo
                            ComproNoConAux.ImportFromNoCon(NroAsi, EsUnaInvPosiAlDigito)

                            ' When lists are defined by the work, the price list is taken from the
                            ' work linked to the movement, and the factor is copied only if that
                            ' list validates.
                            If ObraDefineLista Then
                                If ComproNoConHelper.MovObra.NUMOBR_ > 0 Then
                                    Dim Ob As New OBRAS(Ent2) With {.NUMINT_ = ComproNoConHelper.MovObra.NUMOBR_}
                                    If Ob.Validar Then
                                        ComproNoConAux.Cab.LISPRE_ = Ob.LISPRE_
                                        ComproNoConAux.LIS.NUMERO_ = Ob.LISPRE_
                                        If ComproNoConAux.LIS.Validar Then
                                            ComproNoConAux.Cab.FACTOR_ = ComproNoConAux.LIS.FACTOR_
                                        End If
                                    End If
                                End If
                            End If

                            ComproNoConAux.UseCase = Usec.VT_Ingr & ComproNoConAux.Codigo
                            ' The current account is replaced only when the account panel holds a
                            ' non-zero id.
                            If DPCta.items(CTACTE.IdCta).ValInt32 <> 0 Then
                                ComproNoConAux.NroCtaCte = DPCta.items(CTACTE.IdCta).ValInt32
                            End If
                            ComproNoConAux.Cab.FECHA_ = DPCom.items(COM.FECHA_).ValDateTime
                            If ComproNoConAux.DepositoXDef <> 0 Then
                                ' On this path the deposit is set on Asi, not on Cab as in the
                                ' non-accounting branch.
                                ComproNoConAux.Asi.DEPOSI_ = NNInt16(ComproNoConAux.DepositoXDef)
                            Else
                                ComproNoConAux.Asi.DEPOSI_ = ComproNoConHelper.Cab.DEPOSI_
                            End If

                            If ComproNoConHelper.ContraComproSilencioso = False Then
                                ComproNoConAux.Cab.OBSERV_ = ComproNoConHelper.Codigo & HYFS & ComproNoConHelper.NroComMostrar & HYFS & ComproNoConHelper.Cab.OBSERV_
                                FAux.UseCase = ComproNoConAux.UseCase
                                ' Prices are recalculated only after the voucher is shown, and
                                ' only when RecalPrecPorRegla is set.
                                FAux.MostrarDatos(0, "", ComproNoConAux, False)
                                If ComproNoConAux.RecalPrecPorRegla Then
                                    FAux.ActualizarPrecios()
                                End If
                            Else
                                ' The fiscal driver is set before the silent save.
                                ControladorFiscal.SetDriverFiscal(ComproNoConAux)
                                ComproNoConAux.Cab.OBSERV_ = "Originado a cargar el ingreso No Contable " & CabContraCom.Codigo & " " & ComproNoConAux.UseCase & " " & NroAsi
                                ComproNoConAux.Grabar(strErr)
                            End If
                        End If
                    Catch ex As Exception
                        Excepciones.ProcesarExcepciones(ex, "")
                    End Try
                End If
            End If
        End If
    End Sub

#End Region

#Region "Funciones comunes de los detalles"

    ''' <summary>
    ''' In read-only mode each row's per-unit quantity is Cantidad divided by can, e.g. Cantidad 10
    ''' with can 4 gives 2.5; the rows of dt are changed in place, and the can 0 check avoids
    ''' division by zero.
    ''' </summary>
    Private Sub CargarDatosComposicion(ByRef dt As DataTable, titulo As String, Optional can As Decimal = 1)
        If SoloLectura AndAlso can <> 0 Then
            For Each r As DataRow In dt.Rows
                r("CantidadxComposicion") = NNDecimal(r("Cantidad")) / can
            Next
        End If

        DGComp.BackColor = Color.Transparent
        DGComp.DSource = dt
        DGComp.SetearGrilla()
        DGComp.Titulo = titulo
    End Sub

    ''' <summary>
    ''' Same steps as CargarDatosComposicion but with no data source and an empty title.
    ''' </summary>
    Private Sub LimpiarComposicion()
        DGComp.BackColor = Color.Transparent
        DGComp.DSource = Nothing
        DGComp.SetearGrilla()
        DGComp.Titulo = String.Empty
    End Sub

#End Region

#Region "Eventos grilla de renglones"

    ''' <summary>
    ''' Rows are coloured only while editing and only when the voucher type enables colours.
    ''' </summary>
    Private Sub DGArt_RowPrePaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs)
        If SoloLectura = False Then
            If ComproNoConHelper.MuestraColores Then
                Dim r As DataGridViewRow = DGArt.DG.Rows(e.RowIndex)
                PintoLinea(r)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts only when the grid has a Color column. The text turns red when the row has a NumInt
    ''' above zero and a pending quantity of zero or less, provided both columns exist. The
    ''' background is the HTML colour in the Color cell, or WhiteSmoke when that cell is empty.
    ''' </summary>
    Private Sub PintoLinea(ByVal r As DataGridViewRow)
        If DGArt.DG.Columns.Contains("Color") Then
            Dim Fore = Color.Black
            If DGArt.DG.Columns.Contains(RenglonNC.CantPendiente) AndAlso DGArt.DG.Columns.Contains(RenglonNC.NumInt) Then
                If NNInt32(r.Cells(RenglonNC.NumInt).Value) > 0 AndAlso NNInt32(r.Cells(RenglonNC.CantPendiente).Value) <= 0 Then
                    Fore = Color.Red
                End If
            End If
            Dim x As String = NNString(r.Cells("Color").Value)
            Dim sty As New DataGridViewCellStyle
            With sty
                .ForeColor = Fore
                If String.IsNullOrEmpty(x) Then
                    .BackColor = Color.WhiteSmoke
                Else
                    .BackColor = ColorTranslator.FromHtml(x)
                End If
            End With
            r.DefaultCellStyle.ApplyStyle(sty)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Pairs an internal number and a quantity with the DataRow they belong to.
    ''' </summary>
    Private Class CanHisPendiente
        Public NumInt As Integer
        Public Cantidad As Decimal
        Public Fila As DataRow
    End Class

End Class
