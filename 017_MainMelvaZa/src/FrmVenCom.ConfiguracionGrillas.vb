' Builds the column layouts of the form's grids (DGArt, DGEfe, DGTar, DGTranfe, DGComp and
' DGPercep) from the flags and data tables held by ComproConHelper. Each setup method follows the
' same sequence: it assigns Ent.PH, clears and re-adds Items (visible columns first, hidden ones
' after), chooses Consulta or Abm mode from SoloLectura, binds the matching ComproConHelper table
' for AsiConsulta, and calls SetearGrilla last. The ResArt menu entry built while setting up DGArt
' routes clicks to Menu_Click, which folds the selected article rows into the current row and
' recalculates totals. Exceptions in any setup go to ProcesarExcepciones, so a grid can be left
' partly configured.
Imports System.ComponentModel
Imports BaseForms
Imports BE_Comprobantes
Imports SylaVel
Imports Comunes
Imports Krypton.Toolkit

Partial Public Class FrmVenCom
    Inherits FrmBase

    ''' <summary>
    ''' Event handler that flips the grid's filter row; a read-only form toggles the plain search
    ''' row and an editable one toggles the editable search row, so each mode keeps its own
    ''' visibility state.
    ''' </summary>
    Private Sub MostrarFiltrosDeArticulos(ByVal sender As Object, ByVal e As System.EventArgs)

        If SoloLectura Then
            DGArt.MostrarBuscador = Not DGArt.MostrarBuscador
        Else
            DGArt.MostrarBuscadorEditable = Not DGArt.MostrarBuscadorEditable
        End If

    End Sub

    Private Sub ConfigurarGrillaArticulos()

        Try

            ' Starting widths; the description width may shrink at the ListasXLinea check before
            ' both widths are applied at the end of the column list.
            Dim AnchoCodArt = 15, AnchoDescripción = 25

            With DGArt

                .PH = Ent.PH

                .Items?.Clear()

                ' PrimeroArt only decides whether the article code column comes before or after
                ' the quantity columns created by CrearItemsCantidad; both branches add the same
                ' columns.
                If ComproConHelper.PrimeroArt Then
                    .Items.Add(eo.BEArt, eo.NombreCodigo, 15, eo.FormatoCodArt).TipoControl = TiposDeControl.VariosComboBox
                    'CANTIDADES AQUI
                    CrearItemsCantidad(AnchoCodArt, AnchoDescripción)
                Else
                    'CANTIDADES AQUI
                    CrearItemsCantidad(AnchoCodArt, AnchoDescripción)
                    .Items.Add(eo.BEArt, eo.NombreCodigo, 15, eo.FormatoCodArt).TipoControl = TiposDeControl.VariosComboBox
                End If


                If ComproConHelper.BotonStkDep Then
                    With .Items.Add(eo.GrpBtnStock, eo.NombreBtnDeposito, 3)
                        .TipoControl = TiposDeControl.TipoBoton
                        .SoloLectura = True
                    End With
                End If

                .Items.Add(eo.NombreNow, eo.DescripcionNow, 25)

                ' With per-line price lists the description width drops from 25 to 15, leaving
                ' room for the 10-wide lists column added below; the value takes effect only when
                ' it is assigned to the description item near the end.
                If ComproConHelper.ListasXLinea = True Then AnchoDescripción -= 10

                If ComproConHelper.BotonDescripcionMemo Then
                    With .Items.Add(eo.GrpBtnDesc, eo.NombreBtnDesc, 3)
                        .TipoControl = TiposDeControl.TipoBoton
                        .SoloLectura = True
                    End With
                End If


                ' The lists column is always added; it is hidden unless price lists are chosen per
                ' line, and it is editable only when the user holds the LisEdLin permission.
                With .Items.Add(eo.NombreListas, eo.DescripcionListas, 10, eo.FormatoListas)
                    .TipoControl = TiposDeControl.VariosComboBox
                    .Oculto = Not ComproConHelper.ListasXLinea
                    .SoloLectura = Not Ent.UH.TienePermiso(eo.LisEdLin)
                End With

                Dim TipoCalculoPrecios As String

                ' Because AndAlso binds tighter than OrElse, this reads (purchases and BOOLE1_) or
                ' (sales and BOOLE2_), and it applies only when Ent.PH.Setear returns true for
                ' ParamModDePre; otherwise the default price format is used.
                If Ent.PH.Setear(eo.ParamModDePre) _
                AndAlso (ComproConHelper.EsCompras AndAlso Ent.PH.BOOLE1_ _
                        OrElse ComproConHelper.EsVentas AndAlso Ent.PH.BOOLE2_) Then
                    TipoCalculoPrecios = eo.ModDePre
                Else
                    TipoCalculoPrecios = eo.TipoCalculoPrecios
                End If
                ' Both price columns are always added, one shown 12 wide and the other hidden, so
                ' both fields stay in the grid definition whichever price is displayed; the
                ' visible one is locked when PrecioBloqueado.
                If ComproConHelper.MuestraPrecioFinal Then
                    .Items.Add(eo.PrecioFinalExtraido, eo.NombrePrecio, 12, TipoCalculoPrecios).SoloLectura = ComproConHelper.PrecioBloqueado
                    .Items.Add(eo.PrecioNeto, eo.PrecioNetoS, , TipoCalculoPrecios).Oculto = True
                Else
                    .Items.Add(eo.PrecioFinalExtraido, eo.NombrePrecio, , TipoCalculoPrecios).Oculto = True
                    .Items.Add(eo.PrecioNeto, eo.PrecioNetoS, 12, TipoCalculoPrecios).SoloLectura = ComproConHelper.PrecioBloqueado
                End If


                ' The bonus column is read-only only when prices are locked and the maximum-bonus
                ' validation is off; if that validation is on, bonuses stay editable even with
                ' locked prices.
                .Items.Add(eo.NombreBonif, eo.DescripcionBonif, 10, eo.TipoCalculoPrecios).SoloLectura = ComproConHelper.PrecioBloqueado And Not ComproConHelper.ValidaMaximaBonificacion

                With .Items.Add(eo.NombreCantidad, eo.NombreCantidad, 8)
                    .TipoControl = TiposDeControl.TRepetidora
                    .SoloLectura = ComproConHelper.PrecioBloqueado
                End With

                With .Items.Add(eo.CenCosSubDetalle, eo.NombreCenCos, 15, eo.FormatoCenCos)
                    .TipoControl = TiposDeControl.VariosComboBox
                    ' Hidden when cost centers are not chosen per line, or when a general cost
                    ' center applies to the whole voucher.
                    .Oculto = Not ComproConHelper.CenCosXLinea OrElse ComproConHelper.CenCosGral
                End With

                .Items.Add(eo.NombreSubTot, eo.DescripcionSubTot, 12).SoloLectura = True

                If ComproConHelper.MuestraRentabilidad Then
                    .Items.Add(eo.NombreCosArt, eo.DescripcionCosArt, 7).SoloLectura = True
                End If

                ' The cost-update check column exists only on credit notes configured to show it.
                If ComproConHelper.Tipo = ETipo.NotaCredito AndAlso ComproConHelper.MuestraCheckActCosto Then
                    .Items.Add(eo.NombreActCosto, eo.DescripcionActCosto, TiposDeControl.CheckReducido)
                End If

                ' The dispatch number column is always present; the flag only chooses between a
                ' 10-wide visible column and a hidden one.
                If ComproConHelper.ConNroDespacho Then
                    .Items.Add(eo.NroDespacho, eo.DescNroDespacho, 10)
                Else
                    .Items.Add(eo.NroDespacho, eo.DescNroDespacho).Oculto = True
                End If

                With .Items.Add(eo.ColumnaNroCno, eo.DescColumnaNroCno, 10, eo.NombreSerieLote)
                    .TipoControl = TiposDeControl.VariosComboBox
                    .Oculto = Not ComproConHelper.VerUbicacionXLinea
                End With

                'Resumir y ocultar art
                If ComproConHelper.Tipo = ETipo.Factura AndAlso ComproConHelper.ResumirYOcultarArticulos Then
                    ' On invoices that summarize articles, this adds the summary check column and
                    ' rebuilds the utilities menu.
                    .Items.Add(eo.NombreResArt, eo.DescripcionResArt, TiposDeControl.CheckReducido)

                    ' Clearing first means that configuring the grid again leaves a single ResArt
                    ' entry rather than adding another one next to the old.
                    mnuUtilidades.Items.Clear()
                    Dim Grupo As New KryptonContextMenuItems()

                    mnuUtilidades.Items.Add(Grupo)
                    Dim mnu As New KryptonContextMenuItem()
                    Grupo.Items.Add(mnu)
                    mnu.Text = eo.TextoResArt
                    mnu.Tag = eo.TagResArt
                    mnu.Image = My.Resources.subebaja32
                    AddHandler mnu.Click, AddressOf Menu_Click
                End If


                'FijamosAnchoColCodArtDesc
                .Items(eo.BEArt).Ancho = AnchoCodArt
                ' These assignments override the widths given when the columns were added; for
                ' example, with ListasXLinea the description ends at 15 rather than 25.
                .Items(eo.NombreNow).Ancho = AnchoDescripción

                'Campos ocultos
                .Items.Add(eo.NomComproHelper, eo.DescNomComproHelper).Oculto = True
                ' Hidden columns are still registered as items, so they belong to the grid
                ' definition even though they are never shown.
                .Items.Add(eo.DetCenCos, eo.DescDetCenCos).Oculto = True
                .Items.Add(eo.IDConcepto, eo.DescIDConcepto).Oculto = True
                .Items.Add(eo.Bonif, eo.DescBonif).Oculto = True
                .Items.Add(eo.NroItem, eo.SinDescripcion).Oculto = True
                .Items.Add(eo.DescuentoEsPorcentaje, eo.DescDescuentoEsPorcentaje).Oculto = True
                .Items.Add(eo.DescuentoPorcentajeUnitario, eo.DescDescuentoPorcentajeUnitario).Oculto = True
                .Items.Add(eo.DescuentoImporteUnitario, eo.DescDescuentoImporteUnitario).Oculto = True
                .Items.Add(eo.PorcDescuento1, eo.PorcDescuento1).Oculto = True
                .Items.Add(eo.PorcDescuento2, eo.PorcDescuento2).Oculto = True
                .Items.Add(eo.ValDescuento, eo.ValDescuento).Oculto = True
                .Items.Add(eo.ValDescuentoUnit_Snoop, eo.ValDescuentoUnit_Snoop).Oculto = True
                .Items.Add(eo.IDComproSeleRPC, eo.IDComproSeleRPC).Oculto = True
                .Items.Add(eo.PorcIva, eo.PorcIva).Oculto = True
                .Items.Add(eo.PrecioNeto_Snoop, eo.PrecioNeto_Snoop).Oculto = True
                .Items.Add(eo.ColOcultaArt1, eo.ColOcultaArt1).Oculto = True
                .Items.Add(eo.ColOcultaArt2, eo.ColOcultaArt2).Oculto = True
                .Items.Add(eo.ColOcultaArt3, eo.ColOcultaArt3).Oculto = True
                .Items.Add(eo.ColOcultaArt4, eo.ColOcultaArt4).Oculto = True
                .Items.Add(eo.ColOcultaArt5, eo.ColOcultaArt5).Oculto = True
                .Items.Add(eo.ColOcultaArt6, eo.ColOcultaArt6).Oculto = True

                ' The grid becomes view-only either on a read-only form or when DePechoTodo is 1
                ' together with a positive IDComproRegla; every other case allows editing.
                If SoloLectura OrElse (DePechoTodo = 1 AndAlso IDComproRegla > 0) Then
                    .Tipo = TiposDeGrillas.Consulta
                Else
                    .Tipo = TiposDeGrillas.Abm
                End If

                ' The data source is bound only after all items exist, and SetearGrilla must come
                ' last so that it builds from the complete item list; the rule-based state is
                ' applied after that.
                .DSource = ComproConHelper.DtDet(AsiConsulta)
                .SetearGrilla()
            End With
            AplicarEstadoGrillaPorRegla()
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Folds the selected article rows into the current row. Every other selected row has its
    ''' prices cleared and its amounts gathered, and the current row then takes the gathered
    ''' amounts. The current row's previous price is replaced, not added to. If the current row is
    ''' the only selection, it ends with zero price and zero bonus.
    ''' </summary>
    Private Sub Menu_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Only the menu item wired in ConfigurarGrillaArticulos uses this handler, and its Tag
        ' tells which action was chosen.
        Dim tag As String = CType(sender, KryptonContextMenuItem).Tag.ToString
        If tag = eo.TagResArt AndAlso DGArt.Seleccionados.Count >= 1 Then
            Dim i As Decimal
            i = 0
            Dim j As Decimal
            j = 0
            ' Walking backward over the selection visits each selected row once; the current row
            ' is skipped because it is the one receiving the totals.
            For k = DGArt.Seleccionados.Count - 1 To 0 Step -1
                Dim f = DGArt.GetDataRow(DGArt.Seleccionados(k))
                If f IsNot DGArt.GetDataRow(DGArt.DG.CurrentRow) Then
                    ' i adds up the net amounts of the folded rows. For example, net prices 10 and
                    ' 20 with quantities 2 and 3 give i = 80, which is later written to the current
                    ' row's price fields.
                    i = i + NNDecimal(f(eo.PrecioNeto)) * NNDecimal(f(eo.Cantidad))
                    f(eo.PrecioNeto) = 0
                    f(eo.PrecioFinalExtraido) = 0
                    ' A row whose code equals CodArtSobreFac is only marked as summarized; it
                    ' keeps its bonus and adds nothing to j.
                    If ComproConHelper.CodArtSobreFac = NNString(f(eo.CodArt)) Then
                        f(eo.NombreResArt) = 1
                    Else
                        ' j adds up original price times exchange factor for the other rows; for
                        ' example, PrecioOriginal 50 with CambCotFac 2 adds 100, and the total
                        ' becomes the current row's Bonif.
                        j = j + NNDecimal(f(eo.PrecioOriginal)) * NNDecimal(f(eo.CambCotFac))
                        f(eo.Bonif) = 0
                    End If
                    ' Each folded row's subtotal is recalculated right away, so it reflects the
                    ' zeroed prices before the overall totals are computed.
                    ComproConHelper.CalcSubTot(f)
                End If
            Next
            Dim g As DataRow
            g = DGArt.GetDataRow(DGArt.DG.CurrentRow)
            ' The current row is marked as sold and given i as both its net and its final price,
            ' so either price column shows the folded amount.
            g(eo.ArtVendido) = 1
            g(eo.PrecioNeto) = i
            g(eo.PrecioFinalExtraido) = i
            g(eo.Bonif) = j
            ComproConHelper.CalcSubTot(g)
            ' Totals are recalculated once, after all rows have been changed.
            CalcularTotales()
        End If
    End Sub

    ''' <summary>
    ''' Sets up the DGEfe, DGTar and DGTranfe grids one after another inside a single Try, so a
    ''' failure in an earlier grid stops the later ones from being configured.
    ''' </summary>
    Private Sub ConfigurarOtrasGrillas()

        Try
            With DGEfe
                .PH = Ent.PH
                .Items?.Clear()

                .Items.Add(eo.NroItem, eo.DescNroItem, 20).SoloLectura = True
                .Items.Add(eo.NombreNow, eo.DescripcionNow, 60).SoloLectura = True
                With .Items.Add(eo.Importe, eo.NombreImporte, 20, eo.TipoCalculoPrecios)
                End With

                .Items.Add(eo.NroCupon, eo.NroCupon).Oculto = True

                If SoloLectura Then
                    .Tipo = TiposDeGrillas.Consulta
                Else
                    .Tipo = TiposDeGrillas.Abm
                End If

                .DSource = ComproConHelper.DtEfe(AsiConsulta)
                .SetearGrilla()
                ' These flags are set after SetearGrilla; in Abm mode rows can be edited but not
                ' added or removed, and Enter does not move the cursor like Tab.
                .PuedeAgregar = False
                .PuedeEliminar = False
                .EnterComoTABEdicion = False
                .EnterComoTABConsulta = False
            End With


            With DGTar

                .PH = Ent.PH
                .Items?.Clear()

                ' Identifier, plan and hidden date fields come first as hidden columns; only the
                ' columns after them are visible.
                .Items.Add(eo.IdCuponTar, eo.DescIdCuponTar).Oculto = True
                .Items.Add(eo.NroCup, eo.DescNroCup).Oculto = True
                .Items.Add(eo.Plan, eo.DescPlan).Oculto = True
                .Items.Add(eo.IdTarjeta, eo.DescIdTarjeta).Oculto = True
                .Items.Add(eo.FechaPago_Snoop, eo.DescFechaPago_Snoop).Oculto = True
                With .Items.Add(eo.NumeroTarjeta, eo.DescNumeroTarjeta, 20, eo.FECHA)
                    .TipoControl = TiposDeControl.VariosComboBox
                End With
                .Items.Add(eo.CodigoSeguridad, eo.DescCodigoSeguridad, 10)
                .Items.Add(eo.Senia, eo.DescSenia, 10)
                .Items.Add(eo.Poseedor, eo.DescPoseedor, 15)
                .Items.Add(eo.FechaPago, eo.DescFechaPago, 15)
                With .Items.Add(eo.Recibio, eo.DescRecibio, 10, eo.Bool)
                    .TipoControl = TiposDeControl.VariosComboBox
                End With
                .Items.Add(eo.Importe, eo.NombreImporte, 15, eo.NUMERODEID)
                .Items.Add(eo.DescLin, eo.DescripcionDescLin, 10).Oculto = True


                If SoloLectura Then
                    .Tipo = TiposDeGrillas.Consulta
                Else
                    .Tipo = TiposDeGrillas.Abm
                End If

                .DSource = ComproConHelper.DtCup(AsiConsulta)
                .SetearGrilla()
            End With


            With DGTranfe

                .PH = Ent.PH

                ' The widths of the visible columns add up to 100 in both branches:
                ' 25+15+15+10+10+10+15 with currencies, and 30+15+20+35 without them, where the
                ' three derived total columns are hidden instead.
                If ComproConHelper.HayMonedas Then
                    .Items.Add(eo.CotiTrans, eo.DescCotiTrans).Oculto = True
                    With .Items.Add(eo.Moneda_Snoop, eo.DescMonSTr, 25, eo.DETALLE)
                        .TipoControl = TiposDeControl.VariosComboBox
                    End With

                    With .Items.Add(eo.CotizacionTrans, eo.CotiCapTrans, 15)
                        .TipoControl = TiposDeControl.CampoDecimalSimple
                    End With
                    .Items.Add(eo.Importe, eo.NombreImporte, 15, eo.FormatoImporteMoneda)
                    .Items.Add(eo.Importe_Snoop, eo.ImportTrans, 10)
                    ' The peso valuation and the total columns are derived values, so they are
                    ' read-only.
                    .Items.Add(eo.ValorizadoEnPesoSnoop, eo.ValorizadoEnPesoSnoopS, 10).SoloLectura = True
                    .Items.Add(eo.TotalTransferenciaMonedaExtranjera_Snoop, eo.TotalMonExtTrans, 10).SoloLectura = True
                    .Items.Add(eo.TotalTransferencia_Snoop, eo.TotalTransferencia, 15).SoloLectura = True
                Else
                    .Items.Add(eo.CotiTrans, eo.DescCotiTrans).Oculto = True
                    With .Items.Add(eo.Moneda_Snoop, eo.DescMonSTr, 30, eo.DETALLE)
                        .TipoControl = TiposDeControl.VariosComboBox
                    End With
                    With .Items.Add(eo.CotizacionTrans, eo.CotiCapTrans, 15)
                        .TipoControl = TiposDeControl.CampoDecimalSimple
                    End With
                    .Items.Add(eo.Importe, eo.NombreImporte, 20, eo.FormatoImporteMoneda)
                    .Items.Add(eo.Importe_Snoop, eo.ImportTrans, 35)
                    .Items.Add(eo.ValorizadoEnPesoSnoop, eo.ValorizadoEnPesoSnoopS).Oculto = True
                    .Items.Add(eo.TotalTransferenciaMonedaExtranjera_Snoop, eo.SinDescripcion).Oculto = True
                    .Items.Add(eo.TotalTransferencia_Snoop, eo.SinDescripcion).Oculto = True
                End If

                ' The currency-name column is hidden and has zero width in both layouts.
                .Items.Add(eo.NombreMon, eo.DescMonS, 0, eo.FormatoImporteMoneda).Oculto = True

                .Items.Add(eo.NroItem, eo.SinDescripcion).Oculto = True
                .Items.Add(eo.IDComproTransferencia, eo.SinDescripcion).Oculto = True
                .Items.Add(eo.IDDetaComproTransferencia, eo.SinDescripcion).Oculto = True

                If SoloLectura Then
                    .Tipo = TiposDeGrillas.Consulta
                Else
                    .Tipo = TiposDeGrillas.Abm
                End If

                .DSource = ComproConHelper.DtTran(AsiConsulta)
                .SetearGrilla()
            End With

        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The composition panel is configured only when SolapaHijos is set; otherwise the second panel
    ''' of SplitArt is collapsed, so DGComp is never shown.
    ''' </summary>
    Private Sub ConfigurarComposicion()

        Try

            If ComproConHelper.SolapaHijos Then

                ' Sorting is turned off on every column DGArt has at this point, so clicking a
                ' header cannot reorder the article rows.
                For Each col As DataGridViewColumn In DGArt.DG.Columns

                    col.SortMode = DataGridViewColumnSortMode.NotSortable

                Next

                ' The composition table is loaded through StockHelper with the quantity field
                ' named by eo.CampoCantidad, and it is stored on the helper before being bound to
                ' DGComp.
                ComproConHelper.StockHelper.DtComp = ComproConHelper.StockHelper.ConsultarComposicion(, , eo.CampoCantidad)

                With DGComp
                    .PH = Ent.PH
                    .Titulo = eo.TituloCompHijos
                    .FijarTitulo = True

                    .Items?.Clear()

                    .Items.Add(eo.BEArt, eo.NombreCodigo, 20).SoloLectura = True
                    .Items.Add(eo.NombreNow, eo.DescripcionNow, 50).SoloLectura = True

                    ' The final-price and quantity fields of child rows are editable only when
                    ' ModiHijos is set and the form is not read-only; even then, rows cannot be
                    ' added or deleted.
                    If ComproConHelper.ModiHijos AndAlso Not SoloLectura Then
                        .Items.Add(eo.FinalEnHijo, eo.FinalHijo, TiposDeControl.CampoDecimal)
                        .Items.Add(eo.ArtVendido, eo.CantidadHijo, TiposDeControl.CampoDecimal)
                        .Tipo = TiposDeGrillas.Abm
                        .PuedeAgregar = False
                        .PuedeEliminar = False
                    Else
                        ' In view-only mode the same two fields are added with fixed widths of 15
                        ' and no decimal edit control.
                        .Items.Add(eo.FinalEnHijo, eo.FinalHijo, 15)
                        .Items.Add(eo.ArtVendido, eo.CantidadHijo, 15)
                        .Tipo = TiposDeGrillas.Consulta
                    End If

                    .DSource = ComproConHelper.StockHelper.DtComp
                    .SetearGrilla()
                End With
            Else
                SplitArt.Panel2Collapsed = True
            End If

        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try

    End Sub

    ''' <summary>
    ''' DGPercep is configured only when ConGrillaDePercepciones returns true; otherwise it is left
    ''' exactly as it was.
    ''' </summary>
    Private Sub ConfigurarPercepciones()

        Try

            If ComproConHelper.ConGrillaDePercepciones() Then
                With DGPercep

                    .PH = Ent.PH

                    .Items?.Clear()

                    .Items.Add(eo.NroItem, eo.DescNroItem, 20).SoloLectura = True
                    .Items.Add(eo.NombreNow, eo.DescripcionNow, 60).SoloLectura = True
                    With .Items.Add(eo.Importe, eo.NombreImporte, 20, eo.TipoCalculoPrecios)
                    End With
                    ' The gross and net amounts are kept as hidden columns next to the visible
                    ' amount.
                    .Items.Add(eo.BrutoPercIngBru, eo.BrutoPercIngBru).Oculto = True
                    .Items.Add(eo.NetoPercIngBru, eo.NetoPercIngBru).Oculto = True

                    If SoloLectura Then
                        .Tipo = TiposDeGrillas.Consulta
                    Else
                        .Tipo = TiposDeGrillas.Abm
                    End If

                    .DSource = ComproConHelper.DtPer(AsiConsulta)
                    .SetearGrilla()
                    ' As with DGEfe, these flags are set after SetearGrilla, so the rows come only
                    ' from DtPer and cannot be added or removed.
                    .PuedeAgregar = False
                    .PuedeEliminar = False
                    .EnterComoTABEdicion = False
                    .EnterComoTABConsulta = False
                End With
            End If
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try

    End Sub

End Class
