' Holds the detail-line restrictions and data steps of the FrmVenCom voucher form, built around
' ComproConHelper, whose DtDet table holds the lines and whose Cab object holds the header. Rule
' checks compare each line with the article and quantity stored for that DataRow in
' articulosPorRegla and cantidadesPorRegla, and refuse changes, extra lines or larger quantities.
' The save-time validators walk DtDet, skip deleted rows and rows with an empty article code, and
' stop at the first refusal. PasarDatos copies panel values into the helper. ResetearTodo,
' SetArticulo, the mode switch, the Excel import, the general-discount percentage and the
' negative-stock voucher list all work on that same helper state.
Imports BaseForms
Imports BE_Comprobantes
Imports SylaVel
Imports BE_Tesoreria
Imports BE_Ventas
Imports Comunes
Imports RadarSoft

Partial Public Class FrmVenCom
    Inherits FrmBase

#Region " private declarations "


#End Region

#Region " peditos "

#End Region

#Region "Restricciones segun regla"

    ''' <summary>
    ''' Returns True whenever the restriction cannot apply: there are no rules, the flag is off, the
    ''' map is missing, the row is null, or the row has no entry. The dictionaries are keyed by the
    ''' DataRow object itself, so a row that is recreated loses its entry. Both codes are trimmed
    ''' and upper-cased before comparing, so a stored " abc " accepts "ABC".
    ''' </summary>
    Private Function PermitirCambioArticuloPorRegla(ByVal r As DataRow, ByVal nuevoCodArt As String) As Boolean
        If Not HayReglas OrElse Not ComproConHelper.NoCambiarArticuloPorRegla Then Return True
        If articulosPorRegla Is Nothing OrElse r Is Nothing Then Return True
        If Not articulosPorRegla.ContainsKey(r) Then Return True

        Return FuncionesComunes.NNString(articulosPorRegla.Item(r)).Trim.ToUpper() =
               FuncionesComunes.NNString(nuevoCodArt).Trim.ToUpper()
    End Function

    ''' <summary>
    ''' Only an upper bound is enforced. With a rule quantity of 10, a new quantity of 12 shows the
    ''' message and returns False, while 10, 3 or a negative value pass. The message is shown here,
    ''' so callers only need to act on the result.
    ''' </summary>
    Private Function PermitirCantidadPorRegla(ByVal r As DataRow, ByVal nuevaCantidad As Decimal) As Boolean
        If Not HayReglas OrElse Not ComproConHelper.SoloCantidadesMenorIgualPorRegla Then Return True
        If cantidadesPorRegla Is Nothing OrElse r Is Nothing Then Return True
        If Not cantidadesPorRegla.ContainsKey(r) Then Return True

        Dim cantPerm As Decimal = cantidadesPorRegla.Item(r)
        If nuevaCantidad > cantPerm Then
            MsgBox("No se puede superar la cantidad " + cantPerm.ToString("") + PERMITIDA, vbExclamation)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Puts the rule quantity back when the row's current quantity exceeds it.
    ''' PermitirCantidadPorRegla returns False only when the row is a key of cantidadesPorRegla, so
    ''' the Item lookup below cannot fail on a missing key. The user has already seen the refusal
    ''' message before the value is overwritten.
    ''' </summary>
    Private Sub RestaurarCantidadSiSuperaRegla(ByVal r As DataRow)
        If r Is Nothing Then Exit Sub
        Dim cant As Decimal = FuncionesComunes.NNDecimal(r(ComprobantesID.Cantidad))
        If Not PermitirCantidadPorRegla(r, cant) Then
            r(ComprobantesID.Cantidad) = cantidadesPorRegla.Item(r)
        End If
    End Sub

    ''' <summary>
    ''' The manual-load check runs before the HayReglas test, so it can block saving even when no
    ''' rules exist. After that, three independent loops run, and each returns False on its first
    ''' bad line.
    ''' </summary>
    Private Function ValidarRestriccionesPorReglaAlGrabar() As Boolean
        If Not PermitirCargaManualSiExigeRegla() Then
            MsgBox(NO_HAY_REGLA, vbExclamation)
            Return False
        End If
        If Not HayReglas Then Return True


        'Validaciones por grilla (solo artículos; ignoramos 'cash desc')
        'Agregar líneas no permitido
        If ComproConHelper.NoAgregarLineasPorRegla Then
            ' Every live article line must be accepted by PermitirNuevaLineaPorRegla, and the
            ' first line it refuses cancels the save.
            For Each cdet As DataRow In ComproConHelper.DtDet.Rows
                ' Reading fields of a deleted DataRow throws DeletedRowInaccessibleException, so
                ' deleted rows are skipped before any column is read.
                If cdet.RowState = DataRowState.Deleted Then Continue For
                If FuncionesComunes.NNString(cdet(ComprobantesID.ArtCodigo)) = "" Then Continue For ' saltar 'Cash desc'
                If Not PermitirNuevaLineaPorRegla(cdet) Then
                    MsgBox(NO_AGREGAR_LINEAS_LOS_ARTICULOS_LOS_DEFINE_LA_REGLA, vbExclamation)
                    Return False
                End If
            Next
        End If

        'Cambio de artículo
        If ComproConHelper.NoCambiarArticuloPorRegla AndAlso articulosPorRegla IsNot Nothing Then
            ' Each row is checked against its own current code, so this catches a line whose
            ' article was edited after the rule filled it.
            For Each rr As DataRow In ComproConHelper.DtDet.Rows
                If rr.RowState <> DataRowState.Deleted AndAlso FuncionesComunes.NNString(rr(ComprobantesID.ArtCodigo)) <> "" Then
                    If Not PermitirCambioArticuloPorRegla(rr, FuncionesComunes.NNString(rr(ComprobantesID.ArtCodigo))) Then
                        MsgBox(NO_CAMBIAR_ARTICULO_POR_REGLA_LOS_DEFINE_LA_REGLA, vbExclamation)
                        Return False
                    End If
                End If
            Next
        End If

        'Cantidades <= regla
        If ComproConHelper.SoloCantidadesMenorIgualPorRegla AndAlso cantidadesPorRegla IsNot Nothing Then
            ' No message is shown here, because PermitirCantidadPorRegla has already shown one
            ' with the allowed quantity.
            For Each rr As DataRow In ComproConHelper.DtDet.Rows
                If rr.RowState <> DataRowState.Deleted AndAlso FuncionesComunes.NNString(rr(ComprobantesID.ArtCodigo)) <> "" Then
                    If Not PermitirCantidadPorRegla(rr, FuncionesComunes.NNDecimal(rr(ComprobantesID.Cantidad))) Then
                        Return False
                    End If
                End If
            Next
        End If

        Return True
    End Function

#End Region


#Region "Regla Multiplos Cantidad Unidad Venta"

    ''' <summary>
    ''' Valida que en los renglones
    ''' la cantidad sea múltiplo de UNIVTA_
    ''' </summary>
    Private Function PermitirCantidadPorUnidadVenta(ByVal codArt As String, ByVal cantidad As Decimal) As Boolean
        'Aplica solo al modo de punto de venta configurado
        If ComproConHelper.Compor(TOMA_MODOPTOVTA) <> CA_ROMA Then Return True
        ' A blank code has no article to look up, so it passes.
        If String.IsNullOrWhiteSpace(codArt) Then Return True

        ' A sales unit of 1 or less means any quantity is acceptable.
        Dim uni As Integer = UnidadVentaDelArticulo(codArt)
        If uni <= 1 Then Return True ' nada que validar
        ' Zero is allowed explicitly, even though 0 Mod uni is also 0.
        If cantidad = 0D Then Return True ' permite 0

        'Si no es múltiplo exacto, bloquear
        If (Math.Abs(cantidad) Mod uni) <> 0D Then
            ' Reached when Abs(cantidad) Mod uni is not zero. With uni 6, quantities 12 and -12
            ' give 0 and pass, while 8 gives 2 and 6.5 gives 0.5, so both of those fail.
            MsgBox(NO_ULTRAMAR_CANTIDADES + FuncionesComunes.NNString(codArt).Trim + CONTENIDO_POR_UNIDAD + uni.ToString() + PERMITIDA, vbExclamation)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Consulta UNIVTA_ (si no hay, retorna 1)
    ''' </summary>
    Private Function UnidadVentaDelArticulo(ByVal codArt As String) As Integer
        ' The key is trimmed and upper-cased, so cache entries and the comparison with
        ' StockHelper's article use one form.
        Dim key As String = FuncionesComunes.NNString(codArt).Trim.ToUpper()
        If key = "" Then Return 1

        ' The cache is created lazily. Once a code is stored, later calls return the cached unit
        ' without reading the article again.
        If cacheUniVta Is Nothing Then
            cacheUniVta = New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        End If

        Dim uni As Integer
        If cacheUniVta.TryGetValue(key, uni) Then Return uni

        'Preferimos usar la fila ya buscada por el helper de stock si coincide
        uni = 1
        ' When the stock helper's current article has this code, its UNIVTA_ is reused instead of
        ' loading the article again.
        Dim art As ARTICULOS = ComproConHelper.StockHelper.Art
        If art IsNot Nothing AndAlso FuncionesComunes.NNString(art.CODIGO_).Trim.ToUpper() = key Then
            uni = art.UNIVTA_
        Else
            ' Otherwise the article is loaded by code. If Validar fails, uni stays 1 and the code
            ' is treated as unrestricted.
            Dim articulo As New ARTICULOS(Ent) With {.CODIGO_ = key}
            If articulo.Validar Then uni = articulo.UNIVTA_
        End If

        ' Zero or negative units are normalised to 1, so every cached value is at least 1.
        If uni <= 0 Then uni = 1
        cacheUniVta(key) = uni
        Return uni
    End Function

    ''' <summary>
    ''' Validación previa al grabado
    ''' </summary>
    Private Function ValidarUnidadVentaAlGrabar() As Boolean
        ' Uses the same mode gate as PermitirCantidadPorUnidadVenta. A missing detail table
        ' passes.
        If ComproConHelper.Compor(TOMA_MODOPTOVTA) <> CA_ROMA Then Return True
        If ComproConHelper.DtDet Is Nothing Then Return True

        For Each rr As DataRow In ComproConHelper.DtDet.Rows
            If rr.RowState = DataRowState.Deleted Then Continue For

            Dim codArt As String = FuncionesComunes.NNString(rr(ComprobantesID.ArtCodigo))
            If codArt = "" Then Continue For ' saltar 'Cash desc'
            Dim qty As Decimal = FuncionesComunes.NNDecimal(rr(ComprobantesID.Cantidad))
            ' The first line that is not a whole multiple stops the save, and its message has
            ' already been shown.
            If Not PermitirCantidadPorUnidadVenta(codArt, qty) Then
                Return False
            End If
        Next
        Return True
    End Function


#End Region

#Region "Sub & Fuctions VB6"

    ''' <summary>
    ''' Pasa los datos al helper
    ''' </summary>
    Private Sub PasarDatos()

        ' Copies the form's use case into the helper before the header fields are filled.
        ComproConHelper.UseCase = Me.UseCase

        'Cuenta
        If ComproConHelper.EsConsumidorFinal AndAlso DPCta.Items(ComprobantesID.Nombre).ValString <> "" Then
            ' A final consumer with a typed name keeps that name. Otherwise the header takes the
            ' account holder's name from Tit.
            ComproConHelper.Cab.TITULA_ = DPCta.Items(ComprobantesID.Nombre).ValString
        Else
            ComproConHelper.Cab.TITULA_ = ComproConHelper.Tit.NOMBRE_
        End If

        'Comprobante

        ComproConHelper.Cab.FECHA_ = DPCom.Items(ComprobantesID.Fecha).ValDateTime
        ComproConHelper.Cab.FECVEN_ = DPCom.Items(ComprobantesID.FechaVencimiento).ValDateTime
        ComproConHelper.TurnoCaja = DPCom.Items(ComprobantesID.TurnoCaja).ValInt32
        ComproConHelper.Cab.FORPAG_ = DPCom.Items(ComprobantesID.CondiVta).ValInt16
        If ComproConHelper.MuestraListas Then
            ' The list number and factor are written only when lists are shown. Otherwise Cab
            ' keeps whatever values it already held.
            ComproConHelper.Cab.LISPRE_ = ComproConHelper.LIS.NUMERO_
            ComproConHelper.Cab.FACTOR_ = ComproConHelper.LIS.FACTOR_
        End If
        If ComproConHelper.ConNroDespacho Then ComproConHelper.Cab.NRODES_ = DPCom.Items(ComprobantesID.nrodespacho).ValString

        'Datos
        ComproConHelper.Cab.MONEDA_ = DPDatos.Items(ComprobantesID.Moneda).ValInt16
        ComproConHelper.Cab.TASA_ = DPDatos.Items(ComprobantesID.Tasa).ValDecimal
        ComproConHelper.Cab.OBSERV_ = DPDatos.Items(ComprobantesID.Observaciones).ValString
        If ComproConHelper.MuestraVendedor Then
            ComproConHelper.MV.VENDED_ = DPCom.Items(ComprobantesID.Ventan).ValInt16
        End If
        ' When delivery locality is not used, LOCENT_ is forced to 0 rather than left at a
        ' previous value.
        If Not ComproConHelper.ConLocalidadEntrega Then ComproConHelper.Cab.LOCENT_ = 0
        If ComproConHelper.MuestraDepositos Then
            ComproConHelper.Asi.DEPOSI_ = DPDatos.Items(ComprobantesID.deposito).ValInt16
        End If
        ' Only the nroremito item is checked for Nothing. The copies, drivers and
        ' dispatched-quantity items are read unguarded, so they must exist whenever nroremito
        ' does.
        If DPDatos.Items(ComprobantesID.nroremito) IsNot Nothing Then
            ComproConHelper.Cab.TEXTO1_ = DPDatos.Items(ComprobantesID.nroremito).ValString
            ComproConHelper.Cab.CANTI1_ = DPDatos.Items(ComprobantesID.copiasfactura).ValDecimal
            ComproConHelper.Cab.TEXTO2_ = DPDatos.Items(ComprobantesID.Choferes).ValString
            ComproConHelper.Cab.CANTI2_ = DPDatos.Items(ComprobantesID.CantidadDespachada).ValDecimal

        End If

        'centro deCosto gral
        If ComproConHelper.CenCosGral Then
            ComproConHelper.CentroDeCostoGral = DPDatos.Items(ComprobantesID.CentroDeCostoGral).ValInt16
        End If
    End Sub

    Private Sub ResetearTodo()

        ' Prepares the form for a new voucher. Helper data is cleared first, then the grids, then
        ' the panels, and focus is placed last.
        Me.NroAsi = Nothing
        With Me.ComproConHelper
            .DtDet.Rows.Clear()
            ' The cash and coupon tables are emptied through DtEfe and DtCup, each called with (0,
            ' False).
            .DtEfe(0, False).Rows.Clear()
            .DtCup(0, False).Rows.Clear()
            If .ConGrillaDePercepciones() Then
                .DtPer(0, True)
            End If
            .Cab.RETDGR_ = 0
            .Cab.RETGAN_ = 0
            .Cab.RETIVA_ = 0

            .Cab.STRDES_ = "" ' solo borra el string de descuento
            .Cab.PORDES_ = 0

            ' Totals are recalculated after the detail rows and the retention and discount fields
            ' are cleared, so the header totals match an empty voucher.
            .CalcTot()

        End With

        DGArt.Limpiar()
        DGEfe.Limpiar()
        DGTar.Limpiar()
        DGTranfe.Limpiar()

        DPCta.SetearValoresPorDefecto()
        DPCom.SetearValoresPorDefecto()

        DPDatos.SetearValoresPorDefecto()
        DPVal.SetearValoresPorDefecto()

        ' Resets the key-entry flag and the stored original total together with the totals panel.
        yaCargoClave = False
        oriTotal = 0
        DPTot.Limpiar()
        If ComproConHelper.SolapaHijos Then LimpiarComposicion()
        TomarFoco()
    End Sub

    Private Sub SetArticulo(ByVal row As DataRow)

        ' Nothing below runs unless the helper accepts the row's article.
        If ComproConHelper.SetArticulo(row) Then
            ' This is only a warning and does not stop the load. It appears for a new row (PK 0)
            ' in an egress voucher with serial numbers and stock enabled, when no serial has been
            ' entered and the article requires one.
            If ComproConHelper.ConNrosSerie AndAlso
            ComproConHelper.AfectaStock AndAlso
            FuncionesComunes.NNInt32(row(ComprobantesID.PK)) = 0 AndAlso
            ComproConHelper.Tipo = FuncionesComunes.ETipo.Egreso AndAlso
            FuncionesComunes.NNInt32(row(ComprobantesID.NumeroSerie)) = 0 AndAlso
            ComproConHelper.StockHelper.Art.CONSER_ Then
                MsgBox(INGRESE_UN_NUMERO_DE_SERIE, vbExclamation)
            End If
            Dim articuloCuenta As String = ComproConHelper.GetArtCta(ComproConHelper.StockHelper.Art.CODIGO_)
            If Not ComproConHelper.Esimputable(articuloCuenta) Then
                ' When the account is not imputable, a prefix is cut from it and used to search
                ' the chart of accounts. Substring(0, 8) requires at least eight characters. The
                ' three tests run in order and each match overrides the previous one, so the
                ' shortest matching prefix (5, 3 or 1 characters) ends up in cta.
                Dim cta As String = articuloCuenta.Substring(0, 8)
                If articuloCuenta.Substring(5, 3) = LA_RECONQUISTA Then cta = articuloCuenta.Substring(0, 5)
                If articuloCuenta.Substring(3, 2) = CADENA_VACIA Then cta = articuloCuenta.Substring(0, 3)
                If articuloCuenta.Substring(1, 2) = CADENA_VACIA Then cta = articuloCuenta.Substring(0, 1)
                busPla.Texto = cta
                busPla.Buscar(True)
                ' The account the user selects in the search replaces the article's account.
                articuloCuenta = FuncionesComunes.NNString(busPla.BH.PKSeleccionada)
            End If
            row(ComprobantesID.ArtCta) = articuloCuenta

            If ComproConHelper.EsCompras Then
                'Si la moneda del Articulo es distinta a la moneda del comprobante pongo la origen
                Dim tasa As Decimal = 1D
                ' In purchases, the rate stays 1 unless the article's cost currency differs from
                ' the voucher currency. In that case the rate is fetched with Date.MinValue as its
                ' date argument and the user is told.
                If ComproConHelper.StockHelper.Art.MONEDA_ <> ComproConHelper.Cab.MONEDA_ Then
                    tasa = ComproConHelper.TesoreriaHelper.ObtenerTasa(ComproConHelper.StockHelper.Art.MONEDA_, ComproConHelper.Cab.MONEDA_, Date.MinValue)
                    Dim m As New MONEDAS(Ent) With {.NUMERO_ = ComproConHelper.StockHelper.Art.MONEDA_}
                    m.Validar()
                    MsgBox("La moneda para el costo del artículo es " + Trim(m.NOMBRE_) + " con un factor de conversión de " + NNString(tasa) + "", vbExclamation)
                End If
                ' The supplier's list price and discount are applied only when the purchase-prices
                ' parameter exists with both flags set and the article has MUESTK_. The price is
                ' converted by the rate, so a supplier price of 100 at rate 2 becomes 200. A zero
                ' price or zero discount leaves the row's existing value.
                If Ent.PH.Setear(TOMA_PRECIOS_COMPRAS) AndAlso Ent.PH.BOOLE1_ AndAlso Ent.PH.BOOLE2_ AndAlso ComproConHelper.StockHelper.Art.MUESTK_ Then
                    'de precio de compra
                    'aqui traigo el precio del.proveedor..
                    Dim precio_lista_del_proveedor As Decimal = ComproConHelper.StockHelper.GetPrecioProveedor(DPCta.Items(ComprobantesID.Cliente).ValInt32) * tasa
                    If precio_lista_del_proveedor <> 0 Then
                        row(ComprobantesID.ArtPre1) = precio_lista_del_proveedor
                    End If
                    Dim Descuento_del_proveedor As Decimal = FuncionesComunes.NNDecimal(ComproConHelper.StockHelper.GetDtoProveedor(DPCta.Items(ComprobantesID.Cliente).ValInt32))
                    If Descuento_del_proveedor <> 0 Then
                        row(ComprobantesID.PorDescuento1) = Descuento_del_proveedor
                    End If
                End If
            End If

            If ComproConHelper.SolapaHijos Then
                If ComproConHelper.StockHelper.Art.ESCOMP_ Then
                    ' The composition table's name is built from COMPOSICION plus the row's
                    ' trimmed COL_TieneComposicion value.
                    Dim dtVinculados As DataTable = ComproConHelper.DsComposiciones.Tables(COMPOSICION + FuncionesComunes.NNString(row(COL_TieneComposicion)).Trim)
                    CargarDatosComposicion(dtVinculados, ComproConHelper.StockHelper.Art.DESCRI_)
                End If
            End If
            If ComproConHelper.ConNroDespacho Then
                row(ComprobantesID.nrodespacho) = DPCom.Items(ComprobantesID.nrodespacho).ValString
            End If


        End If

    End Sub

    Private Sub TomarFoco()

        ' In point-of-sale mode, input starts on the article grid. Otherwise it starts on the
        ' account panel.
        If ComproConHelper.ModoPtoVta Then
            DGArt.TomarFoco(ComproConHelper.ModoPtoVta)
        Else
            DPCta.TomarFoco()
        End If
    End Sub

    ''' <summary>
    ''' Sets an error on the item when the voucher uses CAE and the stored certificate date is less
    ''' than 30 days away. Past dates give a negative difference and also trigger it. If the
    ''' parameter cannot be read, the item's error is left as it was.
    ''' </summary>
    Private Sub VerificarVtoPFX(ByVal d As DataItem)
        If ComproConHelper.TieneCAE Then
            If Ent.PH.Setear(VTO_PFX) Then
                Dim fecha As DateTime = Ent.PH.FECHA2_
                ' For example, a certificate expiring in 10 days gives 10, so the warning is
                ' shown. One expiring in 45 days clears the error.
                If DateDiff(DateInterval.Day, Now, fecha) < 30 Then
                    DPCom.SetError(d, "Vencimiento Certificado Digital: " + fecha.ToShortDateString)
                Else
                    DPCom.SetError(d, "")
                End If
            End If
        Else
            DPCom.SetError(d, "")
        End If
    End Sub

    Private Sub ActualizarPreciosClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ActualizarPrecios()
    End Sub

    Private Sub CambiarModo(ByVal sender As Object, ByVal e As EventArgs)
        CambiarModoVta()
    End Sub

    Private Sub CambiarModoVta()
        ' Nothing happens unless the mode parameter exists. The detail lines and client number are
        ' saved before the switch so they can be restored after ConfigurarControles rebuilds the
        ' form.
        If Ent.PH.Setear(MODOPTOVTA) Then
            ComproConHelper.DtDet.WriteXml(fCacheModo)
            cacheNroCli = DPCta.Items(ComprobantesID.Cliente).ValInt32
            Dim c1 As String = Ent.PH.TEXTO1_
            Dim c2 As String = Ent.PH.TEXTO2_
            ' Toggles between the two use cases held in the parameter. Any use case that matches
            ' neither value switches to TEXTO1_.
            If UseCase = c1 Then
                UseCase = c2
            Else
                UseCase = c1
            End If
            ConfigurarControles(True)
            ActualizarPrecios()
        End If
    End Sub

    Private Sub ImportarExcelClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        'No permitir Cargas manuales de Articulos si hay una Regla Existente
        If Not PermitirCargaManualSiExigeRegla() Then
            MsgBox(NO_HAY_REGLA, vbExclamation)
            Exit Sub
        End If

        'No permitir Agregar Lineas si hay una Regla Existente Y está en modo NO AGREGAR LINEAS
        If HayReglas AndAlso ComproConHelper.NoAgregarLineasPorRegla Then
            MsgBox(NO_AGREGAR_LINEAS_LOS_ARTICULOS_LOS_DEFINE_LA_REGLA, vbExclamation)
            Exit Sub
        End If

        Dim tabla As DataTable = New Dialogos().PedirArchivoExcelATabla
        ' A cancelled dialog or an empty sheet changes nothing.
        If tabla IsNot Nothing AndAlso tabla.Rows.Count > 0 Then
            If ComproConHelper.DtDet.Rows.Count > 0 Then
                ' Answering No keeps the existing lines and appends the imported ones after them.
                If MsgBox(DESEA_BORRAR_ITEMS_YA_CARGADOS, MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    ComproConHelper.DtDet.Rows.Clear()
                End If
            End If
            For Each item As DataRow In tabla.Rows
                ' The sheet's description column is written into the code field. The row is added
                ' to DtDet before SetArticulo so the helper sees it in the table.
                Dim rr As DataRow = ComproConHelper.DtDet.NewRow
                rr(ComprobantesID.ArtCantidad) = FuncionesComunes.NNDecimal(item(ComprobantesID.ArtCantidad))
                rr(ComprobantesID.Codigo) = FuncionesComunes.NNString(item(ComprobantesID.Descri))
                ComproConHelper.DtDet.Rows.Add(rr)
                SetArticulo(rr)
                ' A description from the sheet wins. Otherwise the loaded article's description is
                ' used.
                If FuncionesComunes.NNString(item(ComprobantesID.Articulo)) <> "" Then
                    rr(ComprobantesID.Articulo) = FuncionesComunes.NNString(item(ComprobantesID.Articulo))
                Else
                    rr(ComprobantesID.Articulo) = ComproConHelper.StockHelper.Art.DESCRI_
                End If
                If FuncionesComunes.NNDecimal(item(ComprobantesID.ArtPreU)) <> 0 Then
                    If ComproConHelper.MuestraPrecioFinal Then
                        rr(ComprobantesID.ArtPrePub) = FuncionesComunes.NNDecimal(item(ComprobantesID.ArtPreU))
                        ' A final price includes VAT, so it is kept as the public price and the
                        ' net is taken out of it. For example, 121 with IVA_ 21 gives 121 / 1.21 =
                        ' 100.
                        rr(ComprobantesID.ArtPreU) = FuncionesComunes.NNDecimal(item(ComprobantesID.ArtPreU)) / (1D + ComproConHelper.StockHelper.Art.IVA_ / 100D)
                    Else
                        rr(ComprobantesID.ArtPreU) = FuncionesComunes.NNDecimal(item(ComprobantesID.ArtPreU))
                    End If
                End If
                ' Each row's subtotal is computed as it is added. Totals are recalculated once
                ' after the loop.
                ComproConHelper.CalcSubTot(rr)
            Next
            CalcularTotales()
        End If

    End Sub

    Private Sub ProbarTarjeta(sender As Object, e As EventArgs)
        ' RunWorkerAsync throws on a worker that is already busy, so the test is started only when
        ' BW1 is idle.
        If Not BW1.IsBusy Then
            BW1.RunWorkerAsync("")
        End If
    End Sub

#End Region

#Region "Reglas PorDTO_ Gral"
    ''' <summary>
    ''' Returns the general discount as a percentage rounded to six decimals. Any exception gives 0.
    ''' With the percentual flag off, the formula's chained percentages are applied one after
    ''' another to the net base (NETO1_ + NETO2_ + NOGRAB_). With the flag on, the entered amount is
    ''' taken as a share of the net base when IVA is discriminated, or of TOTAL_ otherwise.
    ''' </summary>
    Private Function CalcularPorDtoGral() As Decimal
        Dim ret, tot, imp, por As Decimal
        por = 0D
        Dim porcentual As Boolean = DPDatos.Items(ComprobantesID.CalDtoGralEsPorcentual).ValBoolean
        Dim formula As String = DPDatos.Items(ComprobantesID.FormulaDtoGeneral).ValString
        Dim importe As Decimal = DPDatos.Items(ComprobantesID.ImporteDescuentoGeneral).ValDecimal

        Try
            If Not porcentual Then
                If formula <> "" Then
                    Dim cad As String
                    Dim cad2 As String = formula.Replace(GRABAR_DESCUENTOS, COMA)
                    cad = cad2
                    ' ini starts at 1 only so the loop is entered. When InStr finds no more
                    ' separators, the rest of the string is the last piece and the loop ends.
                    Dim ini As Int32 = 1
                    tot = ComproConHelper.Cab.NETO1_ + ComproConHelper.Cab.NETO2_ + ComproConHelper.Cab.NOGRAB_
                    imp = tot
                    Do While ini > 0
                        ini = InStr(cad2, GRABAR_PORCENTAJE)
                        If ini <> 0 Then
                            cad = Trim(Mid(cad2, 1, ini - 1))

                        Else
                            cad = Trim(Mid(cad2, 1))
                        End If
                        If IsNumeric(cad) Then
                            ' Each numeric piece is applied to the running amount. For example,
                            ' 1000 with pieces 10 and 5 becomes 900 and then 855. Non-numeric
                            ' pieces are ignored.
                            imp = imp - (imp * NNDecimal(cad) / 100D)
                        End If
                        cad2 = Mid(cad2, ini + 1)
                    Loop
                    If tot <> 0 Then
                        ' Turns the compound result back into one percentage. For example, (1000 -
                        ' 855) * 100 / 1000 = 14.5. A zero base leaves por at 0.
                        por = ((tot - imp) * 100D) / tot
                    End If

                End If
            Else
                If ComproConHelper.DiscrIVA Then
                    If ComproConHelper.Cab.NETO1_ + ComproConHelper.Cab.NETO2_ + ComproConHelper.Cab.NOGRAB_ <> 0 Then
                        ' For example, an amount of 50 over a net base of 1000 gives 5.
                        por = importe * 100D / (ComproConHelper.Cab.NETO1_ + ComproConHelper.Cab.NETO2_ + ComproConHelper.Cab.NOGRAB_)
                    End If
                Else
                    If ComproConHelper.Cab.TOTAL_ <> 0 Then
                        por = importe * 100D / (ComproConHelper.Cab.TOTAL_)
                    End If
                End If
            End If
            ret = Math.Round(por, 6)
        Catch ex As Exception
            ret = 0
        End Try

        Return ret
    End Function

#End Region

#Region "ClaveStockNegativo"

    Private Function ListaComprobantesContieneCodigo(ByVal lista As String, ByVal codigo As String) As Boolean
        ' Splits the comma-separated list and trims each entry, then compares case-insensitively
        ' with the code, which is not trimmed. For example, " fa , nc " contains "NC". A blank
        ' list or blank code returns False.
        If String.IsNullOrWhiteSpace(lista) OrElse String.IsNullOrWhiteSpace(codigo) Then Return False

        Dim p() As String = Split(lista, COMA)
        For Each cod As String In p
            If String.Compare(cod.Trim(), codigo, True) = 0 Then Return True
        Next
        Return False
    End Function

    Private Function ClaveStockNegativoAplicaAlComprobante() As Boolean
        ' Reads Ent.PH as it currently stands and sets no parameter itself. An empty TEXTO2_ means
        ' the key applies to every voucher. Otherwise the voucher code must appear in TEXTO2_ or
        ' MEMO1_.
        If String.IsNullOrWhiteSpace(Ent.PH.TEXTO2_) Then Return True

        Return _
        ListaComprobantesContieneCodigo(Ent.PH.TEXTO2_, ComproConHelper.Codigo) OrElse
        ListaComprobantesContieneCodigo(Ent.PH.MEMO1_, ComproConHelper.Codigo)
    End Function

#End Region


End Class
