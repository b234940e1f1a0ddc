' Handles the filter panel, results grid and dialog events of a voucher query form. Filter
' defaults come from form fields such as Vendedor, CtaCte and DiasDesde. A query runs either on
' BW1 when paging is on or by calling Consultar directly. Selecting a grid row loads the voucher
' image, strikes through rows that have a state, builds the posting label and shows or enables
' option buttons from ComproHelper and its rules. The fields Asi, CCte and NumEstado are set on
' each selection. Paging handlers keep PaginaActual between 1 and tot_paginas before running the
' query again.
Imports BaseForms
Imports SylaVel
Imports BE_Comprobantes
Imports Comunes
Imports FirebirdSql.Data.FirebirdClient

Imports BE_Tesoreria
Imports System.Drawing.Printing
Imports Krypton.Navigator
Imports Krypton.Toolkit
Imports Krypton.Docking
Imports Krypton.Ribbon
Imports UtilData

Imports BE_Contabilidad
Imports BE_Cuentas

Partial Public Class FrmConsultaCom
    Inherits BaseForms.FrmBase

#Region "FilterPanel"
    ''' <summary>
    ''' Fills default values for one filter item, chosen by its Nombre. VB cases do not fall
    ''' through, so names with an empty branch, such as LINEAS_REMITO_ or AGRUPACION_, are left as
    ''' they are. Any exception goes to ProcesarExcepciones instead of escaping the event.
    ''' </summary>
    Private Sub FP_NecesitoValorPorDefecto(ByVal d As DataItem) Handles FP.NecesitoValorPorDefecto
        Try
            Select Case d.Nombre
                Case "VENDEDOR_"
                    ' A Vendedor of 0 means no default seller, so the combo keeps whatever it
                    ' already shows.
                    If Vendedor <> 0 Then
                        CType(d.Control, KryptonComboBox).SelectedValue = Vendedor
                    End If
                Case "COMBO_NOCOTI_"
                    CType(d.Control, KryptonComboBox).SelectedValue = ComboSaldos
                Case "COMBO_TABLAS_"
                    CType(d.Control, KryptonComboBox).SelectedValue = 0
                Case "COMBO_PENDIENTE_"
                    CType(d.Control, KryptonComboBox).SelectedValue = ComboTablas
                Case "COMBO_SALDO"
                    ' And does not short-circuit, so TienePermiso runs even when ContaPresu is
                    ' False. ComboRegistro is used only when both conditions hold.
                    If ContaPresu And Me.Ent.UH.TienePermiso(ePermisos.Usuarios) Then
                        CType(d.Control, KryptonComboBox).SelectedValue = ComboRegistro
                    Else
                        CType(d.Control, KryptonComboBox).SelectedValue = 1 ' SON USUARIOS
                    End If
                Case "FILTRASUCU"
                    ' The branch filter is set only when its combo is enabled and FiltraSucu is
                    ' nonzero. Otherwise the item keeps its current value.
                    If CType(d.Control, KryptonComboBox).Enabled = True Then
                        If FiltraSucu <> 0 Then
                            d.Valor(True) = FiltraSucu
                        End If
                    End If
                Case "LINEAS_REMITO_"
                Case "COMBO_LIQUI_"
                Case "TRAER_TOTAL"
                Case "CORREO_ENVIAR_"
                Case "AGRUPACION_"
                Case "GENERADA_"
                    FP.MarcarItem(d, True)
                Case "CtaCte"
                    FP.MarcarItem(d, True)
                Case "CONSULTAHOY"
                    FP.MarcarItem(d, True)
                    ' The date is chosen in three ways. ConsultaHoy = 1 gives the current date.
                    ' DiasDesde = 0 gives day 1 of the current month. DiasDesde = 7 gives the
                    ' current date minus 7 days, because of AddDays(-7).
                    If ConsultaHoy = 1 Then
                        d.Valor(False) = Comunes.FuncionesComunes.Now
                    Else
                        If DiasDesde = 0 Then
                            d.Valor(False) = New DateTime(Comunes.FuncionesComunes.Now.Year, Comunes.FuncionesComunes.Now.Month, 1)
                        Else
                            d.Valor(False) = Comunes.FuncionesComunes.Now.AddDays(-1 * DiasDesde)
                        End If
                    End If
                Case "REEDITADO_"
                Case "A_PROCESAR_"
                Case "FECHA_"
                    ' FECHA_ and FECHA_DESDE read DateTime.Now, while CONSULTAHOY reads
                    ' FuncionesComunes.Now.
                    DirectCast(d.Control, FastDatePicker).Value = DateTime.Now
                Case "FECHA_DESDE"
                    DirectCast(d.Control, FastDatePicker).Value = New DateTime(DateTime.Now.Year, DateTime.Now.Month, 1)
                Case "CLIENTE_"
                    ' CHK_CLIENTE is searched for in every nested control of FP, not only its
                    ' direct children.
                    Dim cb As Control = FP.Controls.Find("CHK_CLIENTE", True)(0)
                    If cb IsNot Nothing Then
                        ' There are three cases. With no FiltroCom and NumTipo 0, UseCase picks
                        ' the default type. A nonzero NumTipo locks both the check box and the
                        ' combo on that type. Any FiltroCom checks and locks both the client and
                        ' the supplier boxes.
                        Select Case FiltroCom
                            Case Comunes.Valores.NONE
                                Select Case NumTipo
                                    Case 0
                                        Select Case UseCase
                                            Case eComprobantes.RecibosVarios
                                                DirectCast(cb, KryptonCheckBox).Checked = True
                                                CType(d.Control, KryptonComboBox).SelectedValue = FuncionesComunes.eTipo.Cobros
                                            Case eComprobantes.PagosVarios
                                                DirectCast(cb, KryptonCheckBox).Checked = True
                                                CType(d.Control, KryptonComboBox).SelectedValue = FuncionesComunes.eTipo.Pagos
                                            Case eComprobantes.NotasCreditoDebito
                                                DirectCast(cb, KryptonCheckBox).Checked = True
                                                CType(d.Control, KryptonComboBox).SelectedValue = FuncionesComunes.eTipo.Varios
                                            Case Else
                                                DirectCast(cb, KryptonCheckBox).Checked = True
                                                ' Any other use case falls back to type value 1.
                                                CType(d.Control, KryptonComboBox).SelectedValue = 1
                                        End Select
                                    Case Else
                                        DirectCast(cb, KryptonCheckBox).Checked = True
                                        DirectCast(cb, KryptonCheckBox).Enabled = False
                                        CType(d.Control, KryptonComboBox).SelectedValue = NumTipo
                                        CType(d.Control, KryptonComboBox).Enabled = False
                                End Select
                            Case Else
                                DirectCast(cb, KryptonCheckBox).Checked = True
                                DirectCast(cb, KryptonCheckBox).Enabled = False
                                Dim ch As Control = FP.Controls.Find("CHK_PROVEEDOR", True)(0)
                                If ch IsNot Nothing Then
                                    DirectCast(ch, KryptonCheckBox).Checked = True
                                    DirectCast(ch, KryptonCheckBox).Enabled = False
                                End If
                        End Select
                    End If
                Case "APLICADO_A"
                    d.Valor(True) = NoAplicados

                Case "CUENTA_CORRIENTE_"
                    ' A CtaCte of 0 leaves the account filter and its check box untouched.
                    If CtaCte <> 0 Then
                        Dim ch As Control = FP.Controls.Find("CHK_CTACTE_", True)(0)
                        If ch IsNot Nothing Then
                            DirectCast(ch, KryptonCheckBox).Checked = True
                        End If
                        d.Valor(False) = CtaCte
                    End If

                Case "REGISTROS_"
                    d.Valor(False) = Registros
            End Select
        Catch ex As Exception
            BaseForms.Excepciones.ProcesarExcepciones(ex, Comunes.Valores.NONE, Comunes.Valores.NONE, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' With paging on, ArmoDiccionario must run first so that the REGISTROS_ value in DiccionarioFP
    ''' is copied into Registros before BW1 starts with the argument "Consultar". Without paging,
    ''' Consultar runs on the UI thread. The cp argument is not read here. If BW1 is already busy,
    ''' RunWorkerAsync throws, and the Catch below handles it.
    ''' </summary>
    Private Sub FP_Consultar(ByVal cp As System.Collections.Generic.Dictionary(Of String, Object)) Handles FP.Consultar
        Try
            If ConPaginado Then
                ArmoDiccionario()
                Registros = Comunes.FuncionesComunes.NNInt32(DiccionarioFP.Item("REGISTROS_"))
                BW1.RunWorkerAsync("Consultar")
            Else
                Consultar()
            End If
        Catch ex As Exception
            BaseForms.Excepciones.ProcesarExcepciones(ex, Comunes.Valores.NONE, Comunes.Valores.NONE, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' When COMBO_NOCOTI_ is enabled, the CtaCte item's combo is loaded again through
    ''' FP_NecesitoComboBox.
    ''' </summary>
    Sub FP_HabilitoCampo(ByVal d As DataItem) Handles FP.HabilitoCampo
        Dim nombre As String = d.Nombre
        Select Case nombre
            Case "COMBO_NOCOTI_"
                FP_NecesitoComboBox(FP.Items("CtaCte"), CType(FP.Items("CtaCte").Control, KryptonComboBox))
        End Select
    End Sub

#End Region
#Region "Grilla"
    ''' <summary>
    ''' The strikeout font is created once, from the grid font, and shared by every struck-out row.
    ''' </summary>
    Private mFuenteTachada As Font

    ''' <summary>
    ''' Runs on each row change. It loads the voucher image into PB, greys out rows that have a
    ''' state, builds the ASIENTO_ label in DP and sets the option buttons in BTOpciones. Asi, CCte
    ''' and NumEstado are kept from the row.
    ''' </summary>
    Private Sub DG_CambioFilaSeleccionada(r As DataGridViewRow) Handles DG.CambioFilaSeleccionada
        Dim bPermitido As Boolean = False
        Dim bPermitidoSalir As Boolean = False
        Dim bEsPdt As Boolean = False
        Dim dr As DataRow = Me.DG.FilaSeleccionada
        Dim v As Int32 = 0
        If r IsNot Nothing Then
            v = FuncionesComunes.NNInt32(r.Cells(eColumnasGenericas._Numero.ToString).Value)
        End If

        Dim logo As Int32 = 0

        ' With no row number, dr becomes the first row of dtImagenes. If that table is empty, dr
        ' stays the grid's selected row. Modo is then compared with the name Doble_FacturaA to set
        ' bEsPdt.
        If v = 0 AndAlso dtImagenes.Rows.Count > 0 Then dr = dtImagenes.Rows.Item(0)


        If Comunes.FuncionesComunes.NNString(dr.Item(eComprobantesCol.Modo.ToString)) = eComprobantes.Doble_FacturaA.ToString Then
            bEsPdt = True
        Else
            bEsPdt = False
        End If

        If Not r Is Nothing Then
            If r.Cells(eColumnasGenericas._Numero.ToString).Value IsNot DBNull.Value Then
                ' ObtenerImagen turns the voucher number and bEsPdt into an image number. IMAGENES
                ' then loads that image through Validar.
                logo = ComproHelper.ObtenerImagen(FuncionesComunes.NNInt32(r.Cells(eColumnasGenericas._Numero.ToString).Value), bEsPdt)
                img = New IMAGENES(Ent)
                img.NUMERO_ = logo
                If img IsNot Nothing Then
                    If img.Validar Then
                        If img.IMAGEN_ IsNot Nothing Then
                            ' An image made by Image.FromStream needs its stream to stay open. So
                            ' the new stream is kept in mStream, and the old image and old stream
                            ' are disposed only after PB shows the new image.
                            Dim fotoAnterior As Image = foto
                            Dim streamAnterior As IO.Stream = mStream
                            mStream = New IO.MemoryStream(img.IMAGEN_)
                            foto = Image.FromStream(mStream)
                            PB.Image = foto
                            If fotoAnterior IsNot Nothing Then fotoAnterior.Dispose()
                            If streamAnterior IsNot Nothing Then streamAnterior.Dispose()
                        Else
                            PB.Image = My.Resources.sin_imagen
                        End If
                    Else
                        PB.Image = My.Resources.sin_imagen
                    End If
                End If
            End If
            ' Any ESTADO_ that is not empty greys the row and uses the strikeout font. ApplyStyle
            ' merges this style into the row's default style.
            If r.Cells(eColumnasGenericas.ESTADO_.ToString).Value IsNot DBNull.Value Then
                If r.Cells(eColumnasGenericas.ESTADO_.ToString).Value.ToString() <> Comunes.Valores.NONE Then
                    Dim newCellStyle As DataGridViewCellStyle = New DataGridViewCellStyle()
                    newCellStyle.BackColor = Color.FromArgb(200, 200, 200)
                    newCellStyle.ForeColor = Color.FromArgb(25, 25, 25)
                    If mFuenteTachada Is Nothing Then mFuenteTachada = New Font(DG.Font.FontFamily, DG.Font.Size, FontStyle.Strikeout)
                    newCellStyle.Font = mFuenteTachada
                    r.DefaultCellStyle.ApplyStyle(newCellStyle)
                End If
            End If
            ' These fields keep the selected voucher's number, account and state number for other
            ' handlers.
            Asi = FuncionesComunes.NNInt32(r.Cells(eColumnasGenericas._Numero.ToString).Value)
            CCte = FuncionesComunes.NNInt32(r.Cells(eColumnasGenericas.CUENTA_CORRIENTE_.ToString).Value)
            NumEstado = FuncionesComunes.NNInt16(r.Cells(eColumnasGenericas.NUMERO_ESTADO.ToString).Value)

            ComproHelper.Codigo = FuncionesComunes.NNString(r.Cells(eColumnasGenericas.Codigo_Compro.ToString).Value)

            Dim Asiento As String = Comunes.Valores.NONE
            ' The label is built as ASIENTO_, MANCHAR, the short date, GUION, hours and minutes,
            ' MANCHAR, then the user or branch. Substring(0, 5) turns a time of 09:30:15 into
            ' 09:30.
            Asiento = FuncionesComunes.NNString(r.Cells(eColumnasGenericas.ASIENTO_.ToString).Value)
            Asiento &= Separadores.MANCHAR & FuncionesComunes.NNDate(r.Cells(eColumnasGenericas.COMPRO_.ToString).Value).ToShortDateString
            Asiento &= Separadores.GUION & FuncionesComunes.NNTimeSpan(r.Cells(eColumnasGenericas.HORA_.ToString).Value).ToString.Substring(0, 5)
            Asiento &= Separadores.MANCHAR & FuncionesComunes.NNString(r.Cells(eColumnasGenericas.NomUsuario_o_Sucu.ToString).Value)
            DP.items("ASIENTO_").Valor(False) = Asiento

            'verifico si el estado permite anularlo o aplicarlo
            Dim est As String = FuncionesComunes.NNString(r.Cells(eColumnasGenericas.ESTADO_.ToString).Value)

            'verifico si es de stock o de ventas o de compras
            If ComproHelper.Codigo <> Valores.NONE Then

                ' Only sales or purchase vouchers get state-change and transfer options.
                If ComproHelper.EsVentas Or ComproHelper.EsCompras Then
                    'tiene posibilidades de cambiar de estado?
                    bPermitido = True

                    Dim ConTra As New BE_Comprobantes.BEComprobantes(Me.Ent)

                    ' The counter voucher in CONTRA_ is offered only when its Tipo matches the
                    ' current voucher's Tipo. The button's Tag holds its code.
                    If ComproHelper.Com.CONTRA_ <> Valores.NONE Then
                        ConTra.Codigo = ComproHelper.Com.CONTRA_
                        If ConTra.Codigo <> Valores.NONE And ConTra.Tipo = ComproHelper.Tipo Then
                            bPermitidoSalir = True
                            BTOpciones.Items("CONTRATRANSFERENCIA").Control.Tag = ConTra.Codigo
                            BTOpciones.Items("CONTRATRANSFERENCIA").Control.Text = "Contra" & ConTra.Codigo
                        End If
                    End If

                    ' There are nine rule buttons. Rule i-1 drives BOTON_i. With 3 rules, BOTON_1
                    ' to BOTON_3 are candidates and BOTON_4 to BOTON_9 are hidden. A rule button
                    ' is enabled when NumEstado equals its EstadoPermitido, or when
                    ' EstadoPermitido is 0.
                    Dim reglas = ComproHelper.GetReglasCon

                    Dim Ni As Int32 = 1
                    While Ni <= 9
                        If reglas.Count > 0 AndAlso Ni <= reglas.Count Then
                            ConTra.Codigo = reglas.Item(Ni - 1)
                            ' A rule whose target Tipo differs from the current voucher's Tipo
                            ' hides its button.
                            If ConTra.Codigo <> Valores.NONE And ConTra.Tipo = ComproHelper.Tipo Then
                                BTOpciones.Items("BOTON_" & Ni.ToString).Control.Tag = ConTra.Codigo
                                BTOpciones.Items("BOTON_" & Ni.ToString).Control.Text = "Para " & ConTra.Codigo
                                ' habilito o nó la opcion segun el estado del comproi
                                BTOpciones.Items("BOTON_" & Ni.ToString).Control.Enabled = (NumEstado = FuncionesComunes.NNInt16(ConTra.EstadoPermitido) Or FuncionesComunes.NNInt16(ConTra.EstadoPermitido) = 0)
                                'verifico si el Contratipo tiene Imagen
                                Dim imagenContratipo = FrmMainSabio.frmMain_.NombreImagen(ConTra.Codigo, ConTra.DescriCorta, IIf(ConTra.EsContable, Valores.CONTABLE, Valores.NO_CONTABLE).ToString, ConTra.Com.TIPO_, ConTra.Com.PRESUP_, ConTra.Com.SIGNO_)
                                ' The icon is looked up by code, short description, accounting
                                ' flag, type, budget flag and sign, and shown at 32-pixel size.
                                BTOpciones.SetImage(BTOpciones.Items("BOTON_" & Ni.ToString), FrmMainSabio.frmMain_.PoneImagen(imagenContratipo, FrmMainSabio.Tipo_Icono.Grande32))
                                BTOpciones.Items("BOTON_" & Ni.ToString).Control.Visible = True
                            Else
                                BTOpciones.Items("BOTON_" & Ni.ToString).Control.Visible = False
                            End If

                        Else
                            BTOpciones.Items("BOTON_" & Ni.ToString).Control.Visible = False
                        End If
                        Ni = Ni + 1
                    End While

                    ' Each configured state change, where CambiaEstadoN is nonzero, needs
                    ' permission, a nonzero NumEstado and a NumEstado that differs from the
                    ' target. For example, NumEstado 2 with CambiaEstado1 2 leaves OpCambioEstado1
                    ' disabled.
                    If CambiaEstado1 <> 0 Then
                        BTOpciones.Items("OpCambioEstado1").Control.Enabled = TienePermisoCambiarEstado(ComproHelper.Codigo) AndAlso NumEstado <> 0 AndAlso NumEstado <> CambiaEstado1
                    End If
                    If CambiaEstado2 <> 0 Then
                        BTOpciones.Items("OpCambioEstado2").Control.Enabled = TienePermisoCambiarEstado(ComproHelper.Codigo) AndAlso NumEstado <> 0 AndAlso NumEstado <> CambiaEstado2
                    End If
                    If CambiaEstado3 <> 0 Then
                        BTOpciones.Items("OpCambioEstado3").Control.Enabled = TienePermisoCambiarEstado(ComproHelper.Codigo) AndAlso NumEstado <> 0 AndAlso NumEstado <> CambiaEstado3
                    End If

                    ' Company change and CREARLIQ appear only for a settlement voucher whose state
                    ' is empty.
                    BTOpciones.Items("CambioEmpresa").Control.Visible = ComproHelper.EsLiquidacion And est = Valores.NONE
                    BTOpciones.Items("CREARLIQ").Control.Visible = ComproHelper.EsLiquidacion And est = Valores.NONE

                Else
                    ' Vouchers that are neither sales nor purchases hide all nine rule buttons.
                    Dim Ni As Int32 = 1
                    While Ni <= 9
                        BTOpciones.Items("BOTON_" & Ni.ToString).Control.Visible = False
                        Ni = Ni + 1
                    End While
                End If
            End If

            ' These three buttons are updated even when ComproHelper.Codigo is empty. In that case
            ' bPermitido and bPermitidoSalir stay False and hide the transfer buttons. OpAplica
            ' also needs Desaplica = 1 and a collection or payment voucher.
            BTOpciones.Items("OpTransferenciaEmpresa").Control.Visible = (bPermitido)
            BTOpciones.Items("CONTRATRANSFERENCIA").Control.Visible = bPermitidoSalir
            BTOpciones.Items("OpAplica").Control.Visible = (Me.Desaplica = 1) AndAlso (ComproHelper.EsCobros OrElse ComproHelper.EsPagos)
        End If
    End Sub


    ''' <summary>
    ''' A double-click acts like pressing the BT_Ver option.
    ''' </summary>
    Private Sub DG_DobleClick(sender As Object, e As EventArgs) Handles DG.DobleClick
        BTOpciones_HizoClick(Me.BTOpciones.Items("BT_Ver"))
    End Sub

    ''' <summary>
    ''' Grid customization is applied again after every sort.
    ''' </summary>
    Private Sub DG_Ordenada() Handles DG.Ordenada
        PersonalizarGrilla()
    End Sub

    ''' <summary>
    ''' Paging moves only when ConPaginado is on and the page would change. These handlers call
    ''' Consultar directly, not BW1. With PaginaActual 3 of 5, next gives 4, previous gives 2, first
    ''' gives 1 and last gives 5.
    ''' </summary>
    Private Sub DGCtas_IrAlPrincipio() Handles DG.IrAlPrincipio
        If ConPaginado AndAlso PaginaActual > 1 Then
            PaginaActual = 1
            Consultar()
        End If
    End Sub

    Private Sub DGCtas_IrAlFinal() Handles DG.IrAlFinal
        If ConPaginado AndAlso PaginaActual < tot_paginas Then
            PaginaActual = tot_paginas
            Consultar()
        End If
    End Sub

    Private Sub DGCtas_PaginaAnterior() Handles DG.PaginaAnterior
        If ConPaginado AndAlso PaginaActual > 1 Then
            PaginaActual -= 1
            Consultar()
        End If
    End Sub

    Private Sub DGCtas_PaginaSiguiente() Handles DG.PaginaSiguiente
        If ConPaginado AndAlso PaginaActual < tot_paginas Then
            PaginaActual += 1
            Consultar()
        End If
    End Sub

#End Region
#Region "Dialogos"

    ''' <summary>
    ''' Supplies the search helper for a dialog field by its name. Names without a branch leave bh
    ''' as it came in.
    ''' </summary>
    Private Sub Dialog_NecesitoBuscadorHelper(d As DataItem, ByRef bh As Comunes.IBuscadorHelper) Handles Dialogos1.DP_NecesitoBuscadorHelperEvent
        Select Case d.Nombre
            Case "CtaCte"
                bh = Sis.GetBuscadorHelperXTabla(BE_Tablas.TABLAS.CUENTAS_CORRIENTES.ToString, Comunes.Valores.NONE, Nothing, BE.CUENTAS_CORRIENTES._HELPER.ToString, 500, Comunes.Valores.NONE, Comunes.Valores.NONE)
            Case "PAIS_"
                bh = Sis.GetBuscadorHelperXTabla(BE_Tablas.TABLAS.PAISES.ToString, Comunes.Valores.NONE, Nothing, Comunes.Valores.NONE, 500, Comunes.Valores.NONE, Comunes.Valores.NONE)
            Case "PROVINCIA_ORIGEN"
                bh = Sis.GetBuscadorHelperXTabla(BE_Tablas.TABLAS.PROVINCIAS.ToString, Comunes.Valores.NONE, Nothing, Comunes.Valores.NONE, 500, Comunes.Valores.NONE, Comunes.Valores.NONE)
            Case "TRANSPORTE_"
                bh = Sis.GetBuscadorHelperXTabla(BE_Tablas.TABLAS.TRANSPORTISTAS.ToString, Comunes.Valores.NONE, Nothing, Comunes.Valores.NONE, 500, Comunes.Valores.NONE, Comunes.Valores.NONE)
            Case "CHOFER_"
                ' The driver and vehicle searches are filtered by the current TRANSPORTE_ value,
                ' so the carrier has to be chosen first.
                bh = Sis.GetBusHelperChoferesXTransporte(Dialogos1.DP.items("TRANSPORTE_").ValInt32)
            Case "VEHICULO_"
                bh = Sis.GetBusHelperVehiculosXTransporte(Dialogos1.DP.items("TRANSPORTE_").ValInt32)
        End Select
    End Sub

#End Region

End Class
