' Builds and recalculates the detail lines and totals of the non-accounting voucher form
' (FrmNoCon), and sets its price list from the selected work or from the category default.
' AplicarObraAlAbrir picks a work (obra) or falls back to AplicarListaCategoriaSinObra, which
' resolves a list number through ListaPorDefectoSinObra and ListaPorDefectoDeCategoria and then
' reprices through ActualizarPrecios. Lines come in by hand, from an Excel table or from pending
' historical quantities. Each of these paths ends in SetArticulo, CalcSubTot and finally
' CalcularTotales, which refreshes the grid footer and the DPDatos and DPTot panels. Historical
' quantities are deducted from DETMOVNOCONART records as they are taken, and each deduction is
' kept in pendientesCanHis so it can be returned for one row or for all rows.
Imports BaseForms
Imports BaseForms.ControlesAuxiliares
Imports BaseForms.General
Imports BaseForms.DatosGrilla
Imports BE_Comprobantes
Imports BE_Ventas
Imports MailUtils
Imports System.Net.Mail
Imports Comunes.FuncionesComunes
Imports MainMelvaZa.EntidadesSabio
Imports FastReport

Partial Public Class FrmNoCon
    Inherits BaseForms.FrmBase

    ''' <summary>
    ''' Exits without changes for read-only or edited vouchers, when there is no helper or no
    ''' account, when the work does not define the list, or when the panel has no work field.
    ''' </summary>
    Private Sub AplicarObraAlAbrir()
        ' Se ejecuta recién después de asignar el helper (Initializando) o al
        ' recuperar un pedido (Recuperar). No se ejecuta mientras se abre el
        ' comprobante, por lo que ObraCambio/ObraSeleccionada no limpian acá
        ' la selección que trae el pedido.
        If SoloLectura OrElse Modificando OrElse ComproNoConHelper Is Nothing OrElse
           Not ObraDefineLista OrElse ComproNoConHelper.NroCuenta = 0 OrElse
           DPCom.items(gc.COD_OBR) Is Nothing Then Exit Sub

        ' With no work typed, the account's single current work is filled in automatically, if it
        ' has exactly one.
        If DPCom.items(gc.COD_OBR).ValInt32 = 0 Then
            Dim ObraUnica As Integer = ObraUnicaVigente()
            If ObraUnica > 0 Then DPCom.items(gc.COD_OBR).Valor = ObraUnica
        End If

        ' A non-zero work is pushed through the finder's Enter handler so it goes through the same
        ' selection logic as a typed code; otherwise the category list applies.
        If DPCom.items(gc.COD_OBR).ValInt32 <> 0 Then
            DPCom_BuscadorPresionaEnter(DPCom.items(gc.COD_OBR))
        Else
            AplicarListaCategoriaSinObra()
        End If
    End Sub

    ''' <summary>
    ''' Returns the NumInt of the account's only work whose FECBAS is empty or not before today, or
    ''' 0 when there are none or several. Example: rows with FECBAS yesterday, empty (NumInt 7) and
    ''' tomorrow (NumInt 9) count two current works, so the result is 0; without the third row it is
    ''' 7.
    ''' </summary>
    Private Function ObraUnicaVigente() As Integer
        Dim H As New OBRAS(Ent)
        H.Consultar(H.dt, gc.CUE_ + ComproNoConHelper.NroCuenta.ToString)
        If H.dt Is Nothing Then Return 0
        Dim Unica As Integer = 0
        For Each R As DataRow In H.dt.Rows
            If Not R.IsNull(gc.FECBAS) AndAlso CDate(R(gc.FECBAS)).Date < Today Then Continue For
            If Unica <> 0 Then Return 0
            Unica = NNInt32(R(gc.NumInt))
        Next
        Return Unica
    End Function

    ''' <summary>
    ''' The list is applied only if LisPre.Validar accepts the number, and only then are the header
    ''' list and factor overwritten; prices are recalculated unless NORecalcAbriendo is set.
    ''' </summary>
    Private Sub AplicarListaCategoriaSinObra()
        If ObraDefineLista Then
            Dim NumLis As Short = ListaPorDefectoSinObra()
            If NumLis > 0 Then
                ComproNoConHelper.LisPre.NUMERO_ = NumLis
                If ComproNoConHelper.LisPre.Validar Then
                    ComproNoConHelper.Cab.LISPRE_ = ComproNoConHelper.LisPre.NUMERO_
                    ComproNoConHelper.Cab.FACTOR_ = ComproNoConHelper.LisPre.FACTOR_
                    If Not NORecalcAbriendo Then ActualizarPrecios()
                    ' The article column's finder helper is reloaded after the list change, when
                    ' that column exists.
                    If DGArt.Items(gc.ArtMinusc) IsNot Nothing Then
                        DGArt.RecargarBuscadorHelper(DGArt.Items(gc.ArtMinusc))
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the voucher asks for a work, a positive NUM_LIS from Compor takes precedence over the
    ''' category default.
    ''' </summary>
    Private Function ListaPorDefectoSinObra() As Short
        If ComproNoConHelper.PideObra Then
            Dim NumLis As Short = NNInt16(ComproNoConHelper.Compor(gc.NUM_LIS))
            If NumLis > 0 Then Return NumLis
        End If
        Return ListaPorDefectoDeCategoria()
    End Function

    ''' <summary>
    ''' The configured ListaXDefecto wins if it appears in GetListas. Otherwise the smallest
    ''' positive ORDEN value among the lists is returned, then ListaXDefecto even if unlisted, and
    ''' finally 1. Example: default 3 not listed, ORDEN values 5 and 2 gives 2.
    ''' </summary>
    Private Function ListaPorDefectoDeCategoria() As Short
        Dim Listas As DataTable = ComproNoConHelper.GetListas()
        Dim Defecto As Short = ComproNoConHelper.ListaXDefecto

        If Listas IsNot Nothing AndAlso Defecto > 0 AndAlso Listas.Select(gc.NumeroMasD & Defecto.ToString).Length > 0 Then
            Return Defecto
        End If

        Dim MenorOrden As Short = 0
        If Listas IsNot Nothing Then
            For Each R As DataRow In Listas.Rows
                Dim Ord As Short = NNInt16(R(gc.ORDEN))
                If Ord > 0 AndAlso (MenorOrden = 0 OrElse Ord < MenorOrden) Then MenorOrden = Ord
            Next
        End If
        If MenorOrden > 0 Then Return MenorOrden
        If Defecto > 0 Then Return Defecto
        Return 1
    End Function

    ''' <summary>
    ''' With no detail rows nothing happens, not even a totals refresh; otherwise every row is
    ''' re-read with SetArticulo and its subtotal recomputed before the grid and totals are updated
    ''' once.
    ''' </summary>
    Public Sub ActualizarPrecios()
        If ComproNoConHelper.DtDet.Rows.Count > 0 Then
            For Each R As DataRow In ComproNoConHelper.DtDet.Rows
                SetArticulo(R)
                ComproNoConHelper.CalcSubTot(R)
            Next
            DGArt.Refresh()
            CalcularTotales()
        End If
    End Sub

    Private Sub ActualizarPreciosClick(sender As Object, e As EventArgs)
        ActualizarPrecios()
    End Sub

    ''' <summary>
    ''' After clearing, focus returns to the work finder so another work can be entered.
    ''' </summary>
    Private Sub QuitarObraClick(sender As Object, e As EventArgs)
        LimpiarSeleccionObra()
        DPCom.items(gc.COD_OBR).Control.Focus()
    End Sub

    ''' <summary>
    ''' Clears the finder's selection, text and error, zeroes the movement's work number and turns
    ''' off PermiteGrabarSinObra, then re-applies the list used when there is no work.
    ''' </summary>
    Private Sub LimpiarSeleccionObra()
        Dim Bus As BuscadorTextBox = DPCom.items(gc.COD_OBR).Control
        Bus.BH.Selecciona(Nothing)
        Bus.Texto = gc.Cadena_Vacia
        DPCom.SetError(DPCom.items(gc.COD_OBR), gc.Cadena_Vacia)
        ComproNoConHelper.MovObra.NUMOBR_ = 0
        ComproNoConHelper.PermiteGrabarSinObra = False
        AplicarListaCategoriaSinObra()
    End Sub

    ''' <summary>
    ''' Imports are refused when a rule requires manual entry or when rules forbid adding lines; the
    ''' same two guards protect the historical-quantity import.
    ''' </summary>
    Private Sub ImportarExcelClick(sender As Object, e As EventArgs)
        If Not PermitirCargaManualSiExigeRegla() Then
            MsgBox(gc.MsgNoSeImportanArts, MsgBoxStyle.Exclamation, gc.ATENCION)
            Exit Sub
        End If
        If HayReglas AndAlso ComproNoConHelper.NoAgregarLineasPorRegla Then
            MsgBox(gc.MsgNoSeImportanArtsPorReglas, MsgBoxStyle.Exclamation, gc.ATENCION)
            Exit Sub
        End If

        Dim Dial As New BaseForms.Dialogos
        Dim Dt As DataTable = Dial.PedirArchivoExcelATabla

        If Dt IsNot Nothing AndAlso Dt.Rows.Count > 0 Then
            ' Existing lines are cleared only if the user answers Yes; answering No appends the
            ' imported rows to them.
            If ComproNoConHelper.DtDet.Rows.Count > 0 AndAlso MsgBox(gc.MsgReemplazaArtsPorBase, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, gc.ATENCION) = MsgBoxResult.Yes Then
                ComproNoConHelper.DtDet.Rows.Clear()
            End If

            For Each R As DataRow In Dt.Rows
                Dim DrDet As DataRow
                ' The row is added to DtDet before SetArticulo runs on it, and its article code
                ' comes from the sheet's COD_PRO column.
                DrDet = ComproNoConHelper.DtDet.NewRow
                DrDet.Item(gc.CAN_ART) = NNDecimal(R.Item(gc.CAN_ART))
                DrDet.Item(gc.COD_ART) = NNString(R.Item(gc.COD_PRO))
                ComproNoConHelper.DtDet.Rows.Add(DrDet)
                SetArticulo(DrDet)

                If ComproNoConHelper.MuestraColumnaEnUnidad_Nombre <> gc.Cadena_Vacia Then DrDet.Item(gc.CAN_EN_UNI) = NNDecimal(R.Item(gc.CAN_EN_UNI))

                ' An empty description in the sheet falls back to StockHelper.Art.DESCRI_, read
                ' after SetArticulo for this row.
                If NNString(R.Item(gc.DES_PRO)) <> gc.Cadena_Vacia Then
                    DrDet.Item(gc.DES_PRO) = NNString(R.Item(gc.DES_PRO))
                Else
                    DrDet.Item(gc.DES_PRO) = ComproNoConHelper.StockHelper.Art.DESCRI_
                End If

                ' A zero sheet price keeps whatever SetArticulo set. With final prices shown, the
                ' sheet price is taken as tax-included: 121 with IVA_ 21 stores PRE_KIL 121 and
                ' PRE_LIS 100.
                If NNDecimal(R.Item(gc.PRE_LIS)) <> 0 Then
                    If ComproNoConHelper.MuestraPrecioFinal Then
                        DrDet.Item(gc.PRE_KIL) = NNDecimal(R.Item(gc.PRE_LIS))
                        DrDet.Item(gc.PRE_LIS) = NNDecimal(R.Item(gc.PRE_LIS)) / (1 + ComproNoConHelper.StockHelper.Art.IVA_ / 100)
                    Else
                        DrDet.Item(gc.PRE_LIS) = NNDecimal(R.Item(gc.PRE_LIS))
                    End If
                End If
                ComproNoConHelper.CalcSubTot(DrDet)
            Next
            CalcularTotales()
        End If
    End Sub

    ''' <summary>
    ''' A client account is also required, because the dialog lists pending quantities for that
    ''' account, deposit and current order.
    ''' </summary>
    Private Sub CantidadesHistoricasClick(sender As Object, e As EventArgs)
        If Not PermitirCargaManualSiExigeRegla() Then
            MsgBox(gc.MsgNoSeImportanArts, MsgBoxStyle.Exclamation, gc.ATENCION)
            Exit Sub
        End If
        If HayReglas AndAlso ComproNoConHelper.NoAgregarLineasPorRegla Then
            MsgBox(gc.MsgNoSeImportanArtsPorReglas, MsgBoxStyle.Exclamation, gc.ATENCION)
            Exit Sub
        End If
        If ComproNoConHelper.NroCuenta = 0 Then
            MsgBox(gc.MsgDebeSeleccionarCliente, MsgBoxStyle.Exclamation, gc.ATENCION)
            Exit Sub
        End If

        Dim Frm As New FrmCanHisNoRemitidas
        Frm.NroCuenta = ComproNoConHelper.NroCuenta
        Frm.Deposito = DepositoActualPedido()
        Frm.IdPedidoActual = ComproNoConHelper.ModificandoID

        If Frm.ShowDialog(Me) = DialogResult.OK AndAlso Frm.DtSeleccion IsNot Nothing Then
            Dim CantFilas As Integer = 0
            For Each R As DataRow In Frm.DtSeleccion.Rows
                Dim Cantidad As Decimal = NNDecimal(R.Item(gc.CantidadPendiente))
                Dim NumInt As Integer = NNInt32(R.Item(gc.NumInt))
                Dim CodArt As String = NNString(R.Item(gc.ArtMinusc))
                ' Selections with no pending quantity or no NumInt are skipped; ConsumirCanHis may
                ' grant less than requested, and only the granted amount is loaded.
                If Cantidad <= 0 OrElse NumInt = 0 Then Continue For
                Dim Consumido As Decimal = ConsumirCanHis(NumInt, Cantidad)
                If Consumido <= 0 Then
                    MsgBox("No hay cantidad pendiente para el artículo " & CodArt.Trim & ".", MsgBoxStyle.Exclamation, gc.ATENCION)
                    Continue For
                End If

                Dim DrDet As DataRow = Nothing
                ' Rows are merged by article only when NoDuplicarArticulos is on; otherwise every
                ' selection adds its own line, and a lot is copied only onto new lines.
                If ComproNoConHelper.NoDuplicarArticulos Then DrDet = BuscarFilaArticulo(CodArt)
                If DrDet IsNot Nothing Then
                    DrDet.Item(gc.CAN_ART) = NNDecimal(DrDet.Item(gc.CAN_ART)) + Consumido
                    SetArticulo(DrDet)
                    ComproNoConHelper.CalcSubTot(DrDet)
                Else
                    DrDet = ComproNoConHelper.DtDet.NewRow
                    DrDet.Item(gc.CAN_ART) = Consumido
                    DrDet.Item(gc.ArtMinusc) = CodArt
                    ComproNoConHelper.DtDet.Rows.Add(DrDet)
                    SetArticulo(DrDet)
                    If NNString(R.Item(gc.LOT_ART)) <> gc.Cadena_Vacia Then
                        DrDet.Item(gc.LOT_ART) = NNString(R.Item(gc.LOT_ART))
                    End If
                    ComproNoConHelper.CalcSubTot(DrDet)
                End If
                ' Each consumption is recorded with the exact DataRow it fed, so
                ' RestaurarCanHisDeFila can return it if that row goes away.
                pendientesCanHis.Add(New CanHisPendiente With {.NumInt = NumInt, .Cantidad = Consumido, .Fila = DrDet})
                CantFilas += 1
            Next
            ' Grid and totals are refreshed only when at least one selection produced a line.
            If CantFilas > 0 Then
                DGArt.Refresh()
                CalcularTotales()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The deposit comes from the visible deposit field, else from a non-zero header deposit, else
    ''' from DepositoXDef.
    ''' </summary>
    Private Function DepositoActualPedido() As Integer
        If ComproNoConHelper.MuestraDepositos AndAlso DPDatos.items(gc.DEPOSI) IsNot Nothing Then
            Return DPDatos.items(gc.DEPOSI).ValInt16
        ElseIf ComproNoConHelper.Cab.DEPOSI_ <> 0 Then
            Return ComproNoConHelper.Cab.DEPOSI_
        End If
        Return ComproNoConHelper.DepositoXDef
    End Function

    ''' <summary>
    ''' Matches trimmed article codes without regard to case and returns the first matching detail
    ''' row, or Nothing.
    ''' </summary>
    Private Function BuscarFilaArticulo(ByVal codArt As String) As DataRow
        Dim Arti As String = codArt.Trim
        For Each R As DataRow In ComproNoConHelper.DtDet.Rows
            If String.Compare(NNString(R.Item(gc.ArtMinusc)).Trim, Arti, True) = 0 Then Return R
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Deducts up to cantidad from the record's CANHIS_ and returns the amount taken; 0 means the
    ''' record was not found, had nothing left or could not be saved. Example: a request of 10
    ''' against CANHIS_ 4 takes 4 and leaves 0.
    ''' </summary>
    Private Function ConsumirCanHis(ByVal numInt As Integer, ByVal cantidad As Decimal) As Decimal
        Dim E As New DETMOVNOCONART(Ent)
        E.NUMINT_ = numInt
        If Not E.Validar() Then Return 0
        Dim aConsumir As Decimal = cantidad
        If aConsumir > E.CANHIS_ Then aConsumir = E.CANHIS_
        If aConsumir <= 0 Then Return 0
        E.CANHIS_ -= aConsumir
        If Not E.Modificar() Then Return 0
        Return aConsumir
    End Function

    ''' <summary>
    ''' Adds the amount back to CANHIS_; zero or negative amounts and missing records are ignored,
    ''' and the Modificar result is not checked.
    ''' </summary>
    Private Sub DevolverCanHis(ByVal numInt As Integer, ByVal cantidad As Decimal)
        If numInt = 0 OrElse cantidad <= 0 Then Exit Sub
        Dim E As New DETMOVNOCONART(Ent)
        E.NUMINT_ = numInt
        If E.Validar() Then
            E.CANHIS_ += cantidad
            E.Modificar()
        End If
    End Sub

    ''' <summary>
    ''' Returns every recorded consumption; the list is cleared in Finally, so entries not yet
    ''' returned when an exception is raised are dropped as well.
    ''' </summary>
    Private Sub RestaurarCanHisPendientes()
        Try
            For Each P In pendientesCanHis
                DevolverCanHis(P.NumInt, P.Cantidad)
            Next
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        Finally
            pendientesCanHis.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Walks the list backwards so RemoveAt does not shift entries still to be checked; rows are
    ''' matched by reference, not by content.
    ''' </summary>
    Private Sub RestaurarCanHisDeFila(ByVal fila As DataRow)
        If fila Is Nothing Then Exit Sub
        For i As Integer = pendientesCanHis.Count - 1 To 0 Step -1
            If pendientesCanHis(i).Fila Is fila Then
                DevolverCanHis(pendientesCanHis(i).NumInt, pendientesCanHis(i).Cantidad)
                pendientesCanHis.RemoveAt(i)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Recomputes the helper totals, then builds the footer from the line count plus either
    ''' unit/box totals or bundle, article and weight totals.
    ''' </summary>
    Private Sub CalcularTotales()
        ComproNoConHelper.CalcTot()
        DGArt.Pie = gc.TotalRenglones & ComproNoConHelper.CanLineas.ToString
        If ComproNoConHelper.MuestraColumnaEnUnidad Then
            DGArt.Pie &= gc.Cadena_Espacio_Doble & ComproNoConHelper.MuestraColumnaEnUnidad_Nombre.Trim & gc.Cadena_Espacio_y & ComproNoConHelper.CanKilos.ToString & gc.Cadena_Espacio & "Cajas: " & ComproNoConHelper.CanCajas.ToString
        Else
            If ComproNoConHelper.AceptaCantidadDePresentacion Then DGArt.Pie &= gc.Cadena_Espacio_Doble & gc.TotalBultos & ComproNoConHelper.CanBultos.ToString
            DGArt.Pie &= gc.Cadena_Espacio_Doble & gc.TotalArts & ComproNoConHelper.CanArticulos.ToString
            If ComproNoConHelper.MuestraPeso Then DGArt.Pie &= gc.Cadena_Espacio_Doble & gc.TotalPesoPie & ComproNoConHelper.TotalPeso.ToString
        End If

        Dim TxtMin As String = TextoMinimoCompra()
        If TxtMin <> gc.Cadena_Vacia Then DGArt.Pie &= gc.Cadena_Espacio_Dos_Puntos & TxtMin

        '18/09/2013 Sobre facturacion.
        If ComproNoConHelper.CodArtSobreFac <> gc.Cadena_Vacia AndAlso ComproNoConHelper.EsVentas AndAlso ComproNoConHelper.CodCOMSobreFac <> gc.Cadena_Vacia Then
            ' Se sacan las partes proporcionales a las facturas.
            DPDatos.items(gc.IMPNET).Valor = Math.Round(ComproNoConHelper.TotSobreFac, 2)
            ' Tax is the percentage applied to TotSobreFac, for example 1000 at 21 gives 210;
            ' TOTFAC then uses the IVA value already rounded into the panel.
            DPDatos.items(gc.IVA).Valor = Math.Round((ComproNoConHelper.TotSobreFac / 100) * ComproNoConHelper.PorcenSobreFac, 2)
            DPDatos.items(gc.TOTFAC).Valor = Math.Round(ComproNoConHelper.TotSobreFac - DPDatos.items(gc.IVA).ValDecimal, 2)
        End If

        If ComproNoConHelper.MuestraRentabilidad Then
            ComproNoConHelper.CalcularRentabilidadGlobal()
            DPDatos.items(gc.RENTABILIDAD).Valor = ComproNoConHelper.Rentabilidad
        End If

        ' Exceeding LimiteLineas only shows a message; the lines stay.
        If ComproNoConHelper.LimiteLineas > 0 And ComproNoConHelper.CanLineas > ComproNoConHelper.LimiteLineas Then MsgBox(gc.MsgMasDe & ComproNoConHelper.LimiteLineas.ToString, MsgBoxStyle.Information, gc.ATENCION)

        ' The totals panel mirrors the header: net is NETO1_ plus NETO2_, and TOT_DES displays
        ' IVA2_.
        With DPTot
            .items(gc.IMPNET).Valor = ComproNoConHelper.Cab.NETO1_ + ComproNoConHelper.Cab.NETO2_
            .items(gc.NOGRAB).Valor = ComproNoConHelper.Cab.NOGRAB_
            .items(gc.PORDES).Valor = ComproNoConHelper.Cab.PORDES_
            .items(gc.DESCUE).Valor = ComproNoConHelper.Cab.DESCUE_
            .items(gc.ALICU1).Valor = ComproNoConHelper.Cab.ALICU1_
            .items(gc.IVA).Valor = ComproNoConHelper.Cab.IVA1_
            .items(gc.ALICU2).Valor = ComproNoConHelper.Cab.ALICU2_
            .items(gc.TOT_DES).Valor = ComproNoConHelper.Cab.IVA2_
            .items(gc.TOTFAC).Valor = ComproNoConHelper.Cab.TOTAL_

            If ComproNoConHelper.MuestraDtosXPagoATermino Then .items(gc.DTOSPAT).Valor = ComproNoConHelper.GetTotalPagoATermino()
            If ComproNoConHelper.OcultaPrecios Then .items(gc.NETO_BONIFICACION).Valor = DGArt.Pie
        End With

        ' When an additional-values title is configured, lisLog is rebuilt with one line per
        ' container type, showing the summed additional value.
        Dim TituloAcumvalores As String = ComproNoConHelper.ValoresAdicionalesTitulo
        If TituloAcumvalores <> gc.Cadena_Vacia Then
            lisLog.Items.Clear()
            Dim Neto As New Dictionary(Of String, Decimal)
            For Each R As DataRow In ComproNoConHelper.DtDet.Rows
                Dim conIva As Decimal = NNDecimal(R(gc.PREUNI))
                Dim SinIva As Decimal = NNDecimal(R(gc.PRE_LIS))
                Dim Cantidad As Decimal = NNDecimal(R(gc.CAN_ART))
                Dim Argumento As Decimal = NNDecimal(R(gc.PRE_KIL))
                Dim ValorAcumulado As Decimal
                Dim Valor As Decimal = NNDecimal(R(gc.VALORES_ADICIONALES))
                ' Si es articulo por kilo, sumo el kilo, sino sumo los articulos. 
                If Argumento <> 0 Then
                    ValorAcumulado = Valor * NNDecimal(R(gc.CAN_PRESENTACION))
                Else
                    ValorAcumulado = Valor * NNDecimal(R(gc.CAN_ART))
                End If
                Dim TipoEnvase As String = NNString(R(gc.TIP_ENV))
                If TipoEnvase <> gc.Cadena_Vacia And ValorAcumulado <> 0 Then
                    If Neto.ContainsKey(TipoEnvase) Then
                        Neto(TipoEnvase) = Neto(TipoEnvase) + ValorAcumulado
                    Else
                        Neto.Add(TipoEnvase, ValorAcumulado)
                    End If
                End If
            Next
            For Each kvp As KeyValuePair(Of String, Decimal) In Neto
                lisLog.Items.Add(TituloAcumvalores & gc.Cadena_de_Barra & kvp.Key & gc.Cadena_Espacio_Dos_Puntos & kvp.Value.ToString(gc.DosDecimales))
            Next
        End If
    End Sub

    ''' <summary>
    ''' True only when the COM_MIN setting in Compor equals the yes value.
    ''' </summary>
    Private ReadOnly Property MuestraMinimoCompra As Boolean
        Get
            Return ComproNoConHelper.Compor(gc.COM_MIN) = gc.Valor_Si
        End Get
    End Property

End Class
