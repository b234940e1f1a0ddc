' Builds the four data panels of FrmNoCon: the account header (DPCta), the voucher header (DPCom),
' the line-entry fields (DPDatos) and the totals (DPTot). For each panel it sets columns, PH and
' the form-opening delegate, adds item definitions, calls ReCrearControles, and then sets the
' panel state from SoloLectura. Which items exist depends on flags read from ComproNoConHelper and
' on SoloLectura, Modificando and ObraDefineLista. When Modificando is set, stored values from the
' helper's Cab, MovObra, MovTran and MovDomicilio records are copied into the new controls.
' Navigator buttons on DPCom are wired to click handlers for prices, Excel import, historical
' quantities and article filtering.
Imports BaseForms
Imports Comunes
Imports BE
Imports Krypton.Toolkit
Imports Krypton.Navigator
Imports FirebirdSql.Data.FirebirdClient
Imports Krypton.Ribbon
Imports BE_Clientes.Cliente

Partial Public Class FrmNoCon
    Inherits FrmBase

    ''' <summary>
    ''' Precondition: ComproNoConHelper must already be configured, and when Modificando is true its
    ''' Cab, LisPre, MovObra, MovTran and MovDomicilio must hold the saved voucher, because this
    ''' method reads them directly. In every panel the order is the same: add all items, rebuild
    ''' controls, and only then read or write .Control and .Valor.
    ''' </summary>
    Private Sub ConfigurarDataPanels()

        With FrmMainSabio.frmMain_

            ' Account panel, two columns, with every item in the c.Cuenta group. Cliente is the
            ' only item here whose fifth argument is False; the other four pass True.
            With DPCta
                .columnas = 2
                .PH = Ent.PH

                ' Every panel gets the same delegate, so any form a panel opens goes through the
                ' main form's AbreForm.
                .abreForm = AddressOf FrmMainSabio.frmMain_.AbreForm
                .items.Add(c.Cta, "Cliente", TiposDeControl.BuscaIdNumero, 0, False,
                               Nothing, Nothing, Nothing, c.Cuenta, False, 3, 0, c.T, True, c.T)
                .items.Add(c.RazonSocial, "Razon Social", TiposDeControl.TextBox, 0, True,
                               Nothing, Nothing, Nothing, c.Cuenta, True, 3, 0, c.T, True, c.T)
                .items.Add(c.CUIT, "CUIT", TiposDeControl.CUIT, 0, True,
                               Nothing, Nothing, Nothing, c.Cuenta, True, 3, 0, c.T, True, c.T)
                .items.Add(c.CtaCali, "Lista", TiposDeControl.ComboBox, 0, True,
                               Nothing, Nothing, Nothing, c.Cuenta, True, 0, 0, c.T, True, c.T)
                .items.Add(c.Domicilio, "Domicilio", TiposDeControl.TextBox, 0, True,
                               Nothing, Nothing, Nothing, c.Cuenta, True, 0, 0, c.T, True, c.T)
                ' Controls are created from the items collection at this point, so all Adds for
                ' DPCta come before this call and the state change comes after it.
                .ReCrearControles()

                ' The same SoloLectura check repeats for DPCom and DPDatos: a read-only form puts
                ' the panel in SoloLectura, and any other form starts it in CargaInicial.
                If SoloLectura Then
                    .Estado = EstadosPanel.SoloLectura
                Else
                    .Estado = EstadosPanel.CargaInicial
                End If

            End With


            ' Voucher header panel. Every item is grouped under the helper's DescriCorta, and both
            ' date fields default to Now.
            With DPCom

                .columnas = 2
                .PH = Ent.PH

                .abreForm = AddressOf FrmMainSabio.frmMain_.AbreForm


                .items.Add(c.Fecha_, "Fecha", TiposDeControl.TextBox,
                       0, False,
                       Nothing, Nothing,
                       Now, ComproNoConHelper.DescriCorta,
                       False, 0, 0, c.T,
                       True, c.T)


                ' The number field depends on three flags. Only a generated-numbering voucher that
                ' is new and editable gets the BuscaNumeroForm control. For example, EsGenerado
                ' True with Modificando True takes the Else branch and gets a NumeroCompro control
                ' instead.
                If ComproNoConHelper.EsGenerado And Not SoloLectura And Not Modificando Then

                    .items.Add(c.NumeroComStr, "Numero", TiposDeControl.BuscaNumeroForm,
                                  0, False,
                                  Nothing, Nothing,
                                  Nothing, ComproNoConHelper.DescriCorta,
                               False, 0, 0, c.T, True, c.T)

                Else

                    .items.Add("NumeroComStr", c.T, TiposDeControl.NumeroCompro, 0, False,
                              Nothing, Nothing, Nothing, ComproNoConHelper.DescriCorta,
                            False, 0, 0, c.T, True, c.T)


                End If


                .items.Add(c.FechaVto, "Vto.", TiposDeControl.TextBox,
                       0, False,
                       Nothing, Nothing,
                       Now, ComproNoConHelper.DescriCorta,
                       False, 0, 0, c.T,
                       True, c.T)

                .items.Add(c.Moneda, "Moneda", TiposDeControl.Monedas,
                       0, True,
                       Nothing, Nothing,
                       Nothing, ComproNoConHelper.DescriCorta,
                       False, 0, 0, c.T,
                       True, c.T)

                ' The Lista item exists only under this exact condition. The lookups after
                ' ReCrearControles and in the Modificando block test the same condition, so
                ' items(c.ListaPrecios_) is never read when the item was not added.
                If ComproNoConHelper.MuestraListas And Not ObraDefineLista Then
                    .items.Add(c.ListaPrecios_, "Lista", TiposDeControl.BuscaIdNumero,
                           0, False,
                           Nothing, Nothing,
                           Nothing, ComproNoConHelper.DescriCorta,
                           False, 0, 0, c.T,
                           True, c.T)
                End If

                ' Obra uses the short Add overload with five arguments. Later code reads it
                ' through the literal key "Obra_", not through a c member.
                If ComproNoConHelper.PideObra Then
                    .items.Add("Obra_", "Obra", TiposDeControl.
                               SelecObra,
                                Nothing, True)
                End If


                If ComproNoConHelper.MuestraVendedor Then
                    .items.Add(c.Codigo_, "Vendedor", TiposDeControl.TextBox,
                               0, False,
                               Nothing, Nothing,
                               Nothing, ComproNoConHelper.DescriCorta,
                               False, 0, 0, c.T,
                               True, c.T)
                End If

                ' Despacho is a SiNo item added through the same short overload, under the literal
                ' key "Despacho_".
                If ComproNoConHelper.ConNroDespacho Then
                    .items.Add("Despacho_", "Despacho", TiposDeControl.SiNo,
                               Nothing, True)
                End If

                ' The Estado item's label is the voucher's short description, not a fixed text.
                .items.Add(c.Estado, ComproNoConHelper.DescriCorta, TiposDeControl.TEstados, 0, False,
                            Nothing, Nothing, Nothing, ComproNoConHelper.DescriCorta,
                         False, 0, 0, c.T, True, c.T)

                .ReCrearControles()

                If SoloLectura Then
                    .Estado = EstadosPanel.SoloLectura
                Else
                    .Estado = EstadosPanel.CargaInicial
                End If

                ' NroCom keeps a reference to the number control so that TextoAGrabar can be set
                ' on it below when modifying. The lookup has to come after ReCrearControles,
                ' because Control exists only once the controls are built.
                NroCom = DPCom.items(c.NumeroComStr).Control

                If ComproNoConHelper.MuestraListas And Not ObraDefineLista Then
                    ' Changing the price list needs the CambiaPlazoPrecio permission. Without it
                    ' the control is shown but disabled.
                    .items(c.ListaPrecios_).Control.Enabled = Ent.UH.TienePermiso(OpcionesAccesos.CambiaPlazoPrecio)
                End If


                If ComproNoConHelper.MuestraVendedor Then
                    ' In the same way, the vendor field is enabled only for users with
                    ' CambiarVendedorComproAccesos.
                    .items(c.Codigo_).Control.Enabled = Ent.UH.TienePermiso(OpcionesAccesos.CambiarVendedorComproAccesos)
                End If

                ' When editing, the saved header values overwrite the Now defaults of both dates
                ' and fill the optional fields that were added above.
                If Modificando Then
                    .items(c.Fecha_).Valor = ComproNoConHelper.Cab.FECHA_
                    .items(c.FechaVto).Valor = ComproNoConHelper.Cab.FECVEN_
                    If ComproNoConHelper.MuestraListas And Not ObraDefineLista Then
                        .items(c.ListaPrecios_).Valor = ComproNoConHelper.Cab.LISPRE_
                        ' Besides the displayed value, the helper's LisPre takes its number and
                        ' factor from the saved header, so its price-list state matches the stored
                        ' voucher.
                        ComproNoConHelper.LisPre.NUMERO_ = ComproNoConHelper.Cab.LISPRE_
                        ComproNoConHelper.LisPre.FACTOR_ = ComproNoConHelper.Cab.FACTOR_
                    End If

                    If ComproNoConHelper.PideObra Then
                        ' A work number of zero or less leaves Obra empty. For example, NUMOBR_ =
                        ' 0 means the saved voucher had no work assigned.
                        If ComproNoConHelper.MovObra.NUMOBR_ > 0 Then
                            .items("Obra_").Valor = ComproNoConHelper.MovObra.NUMOBR_
                        End If
                    End If

                    If ComproNoConHelper.MuestraVendedor Then
                        .items(c.Codigo_).Valor = ComproNoConHelper.Cab.VENDED_
                    End If

                    ' The value to save for the number comes from the helper's NroComGraba, so an
                    ' edited voucher keeps its stored number.
                    NroCom.TextoAGrabar = ComproNoConHelper.NroComGraba
                End If

            End With

            ' The price, list and payment button is added only to editable forms. Clicking it runs
            ' ActualizarPreciosClick.
            If Not SoloLectura Then
                Dim btnPrecio As New ButtonSpecNavigator()
                btnPrecio.UniqueName = c.ActualizarPrecios

                btnPrecio.Image = My.Resources.Resources.precios16
                btnPrecio.Text = "P.Ventas/Lista/Pagos"
                DPCom.Nav.Button.ButtonSpecs.Add(btnPrecio)

                AddHandler btnPrecio.Click, AddressOf ActualizarPreciosClick
            End If

            If ComproNoConHelper.PideObra Then
                If Not SoloLectura Then
                    ' TryCast returns Nothing when the Obra control is not a BuscadorTextBox. In
                    ' that case no clear button is shown and QuitarObraClick is never hooked up.
                    Dim buscObra As BuscadorTextBox = TryCast(DPCom.items("Obra_").Control,
                                                              BuscadorTextBox)
                    If buscObra IsNot Nothing Then

                        buscObra.MuestraBotonLimpiar = True
                        AddHandler buscObra.PresionoLimpiar, AddressOf QuitarObraClick


                    End If
                End If
            End If

            ' The Excel import button needs an editable form and the helper's AceptaExcel flag.
            If Not SoloLectura Then
                If ComproNoConHelper.AceptaExcel Then
                    Dim btnExcel As New ButtonSpecNavigator()
                    btnExcel.UniqueName = c.ImportarExcel
                    btnExcel.Image = My.Resources.Resources.excel16
                    btnExcel.Text = "Excel"
                    DPCom.Nav.Button.ButtonSpecs.Add(btnExcel)
                    AddHandler btnExcel.Click, AddressOf ImportarExcelClick
                End If
            End If


            If Not SoloLectura Then
                ' The historical-quantities button likewise appears only on editable forms, and
                ' only when the helper enables it.
                If ComproNoConHelper.BotonCantidadesHistoricas Then
                    Dim btnCant As New ButtonSpecNavigator()
                    btnCant.UniqueName = c.CantidadHistoricos
                    btnCant.Image = My.Resources.Resources.repetir16
                    btnCant.Text = "Qnes"
                    DPCom.Nav.Button.ButtonSpecs.Add(btnCant)
                    AddHandler btnCant.Click, AddressOf CantidadesHistoricasClick
                End If
            End If

            ' The filter button is added whatever SoloLectura and the helper flags are, so
            ' filtering articles stays available on read-only forms.
            Dim btnFiltro As New ButtonSpecNavigator()
            btnFiltro.UniqueName = c.Filtrar
            btnFiltro.Image = My.Resources.Resources.filtro16
            btnFiltro.Text = "Filtrar"
            DPCom.Nav.Button.ButtonSpecs.Add(btnFiltro)
            AddHandler btnFiltro.Click, AddressOf MostrarFiltrosDeArticulos


            ' Line-entry panel, three columns, with every item in the c.Fila group. The layout
            ' depends on the order of the Adds below.
            With DPDatos

                .columnas = 3
                .PH = Ent.PH
                .abreForm = AddressOf FrmMainSabio.frmMain_.AbreForm


                .items.Add(c.CodigoArticulo, "Código", TiposDeControl.ArticuloBalanza,
                0, True, Nothing, Nothing, Nothing, c.Fila, False, 5,
                0, c.T, True, c.T)

                ' Oculto is set on the item that Add returns. With OcultaPrecios both Descripcion
                ' and Cantidad are created hidden.
                .items.Add(c.Descripcion, "Descripcion", TiposDeControl.DescripCorta,
                0, False, Nothing, Nothing, Nothing, c.Fila, False, 0,
                0, c.T, True, c.T).Oculto = ComproNoConHelper.OcultaPrecios

                .items.Add(c.Cantidad, "Cantidad", TiposDeControl.TextBox,
                255, False, Nothing, Nothing, Nothing, c.Fila, False, 0,
                0, c.T, True, c.T).Oculto = ComproNoConHelper.OcultaPrecios

                ' The RazonCorta items keyed R1 to R9 get label c.T and are never read or written
                ' in this method. With OcultaPrecios, R1 and R2 are added, and CambioMoneda is
                ' called with 1 before the controls are rebuilt.
                If ComproNoConHelper.OcultaPrecios Then
                    .items.Add("R1", c.T, TiposDeControl.RazonCorta,
                    Nothing, Nothing, Nothing, Nothing, Nothing, c.Fila, False, 0, 0, c.T, True, c.T)

                    .items.Add("R2", c.T, TiposDeControl.RazonCorta, Nothing, Nothing, Nothing, Nothing,
                               Nothing, c.Fila, False, 0, 0, c.T, True, c.T)

                    ComproNoConHelper.CambioMoneda(1)
                End If


                ' One item always takes this position: a deposit search when the helper shows
                ' deposits, otherwise the R4 item.
                If (ComproNoConHelper.MuestraDepositos) Then

                    .items.Add(c.Deposito_, "Deposito", TiposDeControl.BuscaIdNumero,
                        0, False, Nothing, Nothing, Nothing, c.Fila, False, 0,
                        0, c.T, True, c.T)
                Else

                    .items.Add("R4", c.T, TiposDeControl.RazonCorta,
                    Nothing, Nothing, Nothing, Nothing,
                               Nothing, c.Fila, False, 0, 0, c.T, True, c.T)
                End If


                ' Transport adds three search items together. Their values are filled later only
                ' under Modificando and the same ConTransportes flag.
                If ComproNoConHelper.ConTransportes Then
                    .items.Add(c.Transportista_, "Transportista", TiposDeControl.BuscaIdNumero,
                    0, False, Nothing, Nothing, Nothing, c.Fila, False, 0,
                    0, c.T, True, c.T)

                    .items.Add(c.Chofer_, "Chofer", TiposDeControl.BuscaIdNumero,
                    0, False, Nothing, Nothing, Nothing, c.Fila, False, 0,
                    0, c.T, True, c.T)

                    .items.Add(c.Vehiculo_, "Vehículo", TiposDeControl.BuscaIdNumero,
                    0, False, Nothing, Nothing, Nothing, c.Fila, False, 0,
                    0, c.T, True, c.T)
                End If

                If ComproNoConHelper.PideDomicilioCuenta Then

                    .items.Add(c.Domicilio_, "Domicilio", TiposDeControl.BuscaIdNumero,
                    0, False, Nothing, Nothing, Nothing, c.Fila, False, 0,
                    0, c.T, True, c.T)

                    .items.Add("R3", c.T, TiposDeControl.RazonCorta,
                   Nothing, Nothing, Nothing, Nothing, Nothing, c.Fila,
                   False, 0, 0, c.T, True, c.T)

                    .items.Add("R5", c.T, TiposDeControl.RazonCorta,
                   Nothing, Nothing, Nothing, Nothing, Nothing, c.Fila,
                   False, 0, 0, c.T, True, c.T)

                End If

                ' When MuestraEstados differs from c.T, the panel gets two RazonCorta items and an
                ' Estado item. AplicarPermisoComboEstados is called later, after the state is set.
                If ComproNoConHelper.MuestraEstados <> c.T Then
                    .items.Add("R3", c.T, TiposDeControl.RazonCorta,
                   Nothing, Nothing, Nothing, Nothing, Nothing, c.Fila,
                   False, 0, 0, c.T, True, c.T)

                    .items.Add("R4", c.T, TiposDeControl.RazonCorta,
                  Nothing, Nothing, Nothing, Nothing, Nothing, c.Fila,
                  False, 0, 0, c.T, True, c.T)

                    .items.Add(c.Estado, "Estado", TiposDeControl.TEstados,
                   Nothing, Nothing, Nothing, Nothing, Nothing, c.Fila,
                   False, 0, 0, c.T, True, c.T)


                End If

                ' VB gives And priority over Or, and neither short-circuits, so this reads as
                ' (CodArtSobreFac <> c.T And EsVentas) Or EnviarPorAPI. For example, with EsVentas
                ' False and EnviarPorAPI True the crate and bag items are still added.
                If ComproNoConHelper.CodArtSobreFac <> c.T And ComproNoConHelper.EsVentas Or ComproNoConHelper.EnviarPorAPI Then
                    .items.Add(c.CodigoCajon, "CodigoCajon", TiposDeControl.ArticuloBalanza,
                    250, True, Nothing, Nothing, Nothing, c.Fila, False, 3,
                    0, c.T, True, c.T)
                    .items.Add(c.RazonCajon, "RazonCajon", TiposDeControl.DescripCorta,
                    Nothing, True, Nothing, Nothing, Nothing, c.Fila, False, 0, 0, c.T, True, c.T)

                    .items.Add(c.CodigoBolsa, "CodigoBolsa", TiposDeControl.ArticuloBalanza,
                    250, True, Nothing, Nothing, Nothing, c.Fila, False, 3,
                    0, c.T, True, c.T)
                    .items.Add(c.RazonBolsa, "RazonBolsa", TiposDeControl.DescripCorta,
                    Nothing, True, Nothing, Nothing, Nothing, c.Fila, False, 0, 0, c.T, True, c.T)

                    ' The three read-only SiNo indicators need both this test and the enclosing
                    ' one at the same time.
                    If ComproNoConHelper.CodCOMSobreFac <> c.T Then

                        .items.Add(c.SumandoQnes, "SumaQnes", TiposDeControl.SiNo,
                    Nothing, False).SoloLectura = True

                        .items.Add(c.SumandoPeso, "SumanPeso", TiposDeControl.SiNo,
                    Nothing, False).SoloLectura = True

                        .items.Add(c.SumandoDesperdicio, "SumanDesp", TiposDeControl.SiNo,
                    Nothing, False).SoloLectura = True
                    End If

                End If


                ' General discount: percentage, sign and name. The sign control is disabled after
                ' the rebuild, so only the percentage and the name are editable.
                If ComproNoConHelper.PermiteDtosGenerales Then

                    .items.Add(c.DescuentoGeneralPorc, "%GRAL", TiposDeControl.ProductoPorcentaje,
                    Nothing, True, Nothing, Nothing, Nothing, c.Fila, False, 0,
                    0, c.T, True, c.T)

                    .items.Add(c.DescuentoGeneralSig, "SignoGral", TiposDeControl.Signos,
                    Nothing, True, Nothing, Nothing, Nothing, c.Fila, False, 0,
                    0, c.T, True, c.T)

                    .items.Add(c.DescuentoGeneralNombre, "NombGral", TiposDeControl.DescripCorta,
                    Nothing, True, Nothing, Nothing, Nothing, c.Fila, False, 0,
                    0, c.T, True, c.T)

                End If

                If ComproNoConHelper.CenCosGral Then

                    ' GetType(Integer) is passed as the seventh argument of this InputBox item.
                    ' Two RazonCorta items follow it.
                    .items.Add(c.CentroCosto_, "CenCos", TiposDeControl.InputBox,
                    Nothing, True, Nothing, GetType(Integer), Nothing, c.Fila, False, 0,
                    0, c.T, True, c.T)

                    .items.Add("R6", c.T, TiposDeControl.RazonCorta,
                  Nothing, Nothing, Nothing, Nothing, Nothing, c.Fila,
                  False, 0, 0, c.T, True, c.T)

                    .items.Add("R7", c.T, TiposDeControl.RazonCorta,
                  Nothing, Nothing, Nothing, Nothing, Nothing, c.Fila,
                  False, 0, 0, c.T, True, c.T)

                End If

                If ComproNoConHelper.MuestraRentabilidad Then
                    ' The profitability InputBox also passes GetType(Integer). It is the only item
                    ' in this panel whose tenth argument is True.
                    .items.Add(c.PorcRent, "Prc Rent", TiposDeControl.InputBox,
                Nothing, True, Nothing, GetType(Integer), Nothing, c.Fila, True, 0,
                0, c.T, True, c.T)

                    .items.Add("R8", c.T, TiposDeControl.RazonCorta,
                  Nothing, Nothing, Nothing, Nothing, Nothing, c.Fila,
                  False, 0, 0, c.T, True, c.T)

                    .items.Add("R9", c.T, TiposDeControl.RazonCorta,
                  Nothing, Nothing, Nothing, Nothing, Nothing, c.Fila,
                  False, 0, 0, c.T, True, c.T)

                End If

                ' Observaciones is added last among the data items. It passes 10240 as its fourth
                ' argument and 1 as its twelfth, where the other items here pass 0.
                .items.Add(c.Observaciones, "Observ.", TiposDeControl.DescripCorta,
                10240, True, Nothing, Nothing, Nothing, c.Fila, False, 5,
                1, c.T, True, c.T)

                .items.Add("R5", c.T, TiposDeControl.RazonCorta,
             Nothing, Nothing, Nothing, Nothing, Nothing, c.Fila,
             False, 0, 0, c.T, True, c.T)


                .ReCrearControles()

                ' DirectCast throws InvalidCastException unless the Cantidad control really is a
                ' NumericTextBox. When it is, quantities accept up to six decimals.
                DirectCast(.items(c.Cantidad).Control, NumericTextBox).Decimales = 6


                If SoloLectura Then
                    .Estado = EstadosPanel.SoloLectura
                Else
                    .Estado = EstadosPanel.CargaInicial
                End If

                ' The call comes after ReCrearControles and after the panel state is set, so it
                ' works on the final controls.
                AplicarPermisoComboEstados()


                ' The transporter, driver and vehicle values come from the helper's MovTran. The
                ' guard repeats the Add condition, so the keys exist whenever they are looked up.
                If Modificando And ComproNoConHelper.ConTransportes Then

                    .items(c.Transportista_).Valor = ComproNoConHelper.MovTran.NUMTRA_
                    .items(c.Chofer_).Valor = ComproNoConHelper.MovTran.NUMCHO_
                    .items(c.Vehiculo_).Valor = ComproNoConHelper.MovTran.NUMVEH_

                End If

                ' The delivery address comes from MovDomicilio.DOMICI_, under the same
                ' PideDomicilioCuenta flag that added the item.
                If Modificando And ComproNoConHelper.PideDomicilioCuenta Then

                    .items(c.Domicilio_).Valor = ComproNoConHelper.MovDomicilio.DOMICI_

                End If

                If ComproNoConHelper.PermiteDtosGenerales Then
                    ' Whenever general discounts are enabled, the sign field is always disabled,
                    ' so the user cannot edit it directly.
                    .items(c.DescuentoGeneralSig).Control.Enabled = False
                End If

            End With

            ' Totals panel, two columns. Every item uses the Impe control type in the c.TotalFinal
            ' group, and keys and labels come from c members.
            With DPTot


                .columnas = 2
                .PH = Ent.PH
                .abreForm = AddressOf FrmMainSabio.frmMain_.AbreForm

                ' Acum and Nvo use the Solo presentation, and CotizacionDolar further down uses
                ' CampoMoneda. The other amounts keep the default presentation.
                .items.Add(c.Acum, c.SubTotal, TiposDeControl.Impe,
                    0, False, Nothing, Nothing, Nothing, c.TotalFinal,
                    False, 3, 0, c.T, True, c.T_).Presentacion = TiposDePresentacion.Solo
                .items.Add(c.Nvo, c.PorcIvaTotal, TiposDeControl.Impe,
                    0, False, Nothing, Nothing, Nothing, c.TotalFinal,
                    False, 3, 0, c.T, True, c.T_).Presentacion = TiposDePresentacion.Solo


                .items.Add(c.IvaTotal, c.IvaTotal, TiposDeControl.Impe,
                    0, False, Nothing, Nothing, Nothing, c.TotalFinal,
                    False, 0, 0, c.T, True, c.TC)

                .items.Add(c.PercepcionesTotal, c.T, TiposDeControl.Impe,
                    0, False, Nothing, Nothing, Nothing, c.TotalFinal,
                    False, 0, 0, c.T, True, c.T_)

                .items.Add(c.RETIVATot, c.T, TiposDeControl.Impe,
                    0, False, Nothing, Nothing, Nothing, c.TotalFinal,
                    False, 0, 0, c.T, True, c.TC)

                .items.Add(c.NetoTotal, c.T, TiposDeControl.Impe,
                    0, False, Nothing, Nothing, Nothing, c.TotalFinal,
                    False, 0, 0, c.T, True, c.T_)

                .items.Add(c.IIBBTot, c.T, TiposDeControl.Impe,
                    0, False, Nothing, Nothing, Nothing, c.TotalFinal,
                    False, 0, 0, c.T, True, c.TC)

                .items.Add(c.CotizacionDolar, c.Nvo, TiposDeControl.Impe,
                    0, False, Nothing, Nothing, Nothing, c.TotalFinal,
                    False, 3, 0, c.T, True, c.T_).Presentacion = TiposDePresentacion.CampoMoneda

                ' The early-payment discount item is optional, so hiding it further down checks
                ' the same flag before the lookup.
                If ComproNoConHelper.MuestraDtosXPagoATermino Then
                    .items.Add(c.PorcDtoXPagoATermino, c.T, TiposDeControl.Impe,
                    0, False, Nothing, Nothing, Nothing, c.TotalFinal,
                    True, 3, 0, c.T, True, c.T)
                End If

                ' With OcultaPrecios every amount item is hidden except CotizacionDolar. A
                ' BotonTotales item is added before ReCrearControles so that it gets a control.
                If ComproNoConHelper.OcultaPrecios Then

                    .items(c.Acum).Oculto = True
                    .items(c.IvaTotal).Oculto = True
                    .items(c.Nvo).Oculto = True
                    .items(c.PercepcionesTotal).Oculto = True
                    .items(c.RETIVATot).Oculto = True
                    .items(c.NetoTotal).Oculto = True
                    .items(c.IIBBTot).Oculto = True
                    If ComproNoConHelper.MuestraDtosXPagoATermino Then
                        .items(c.PorcDtoXPagoATermino).Oculto = True
                    End If

                    .items.Add(c.TotalFinal, "Totales", TiposDeControl.BotonTotales, Nothing, True, Nothing,
                               Nothing,
                               Nothing, c.TotalFinal, False, 3, 0, c.T, True, c.T).Presentacion = TiposDePresentacion.Solo

                End If
                ' Here the controls are rebuilt without any change to DPTot's panel state, unlike
                ' the other three panels.
                .ReCrearControles()

            End With

        End With

    End Sub

End Class
