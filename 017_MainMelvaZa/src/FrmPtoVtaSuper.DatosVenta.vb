' Refreshes the point-of-sale screen from the shared comproConHelper state: the picked article,
' the cash register and shift, the customer, the payment method, the voucher number, the currency,
' the price list, the branch and the totals. It also holds helpers that open the lookup dialogs.
' Most Set methods write the chosen value into comproConHelper and then mirror it onto labels,
' falling back to red warning text when the value is missing or invalid. SetCliente ends by
' calling the talonario lookup and SetNroComprobante, so a customer change also refreshes the
' voucher number. ReiniciarValores chains several of these calls to return the screen to its
' default sale.
Imports BaseForms
Imports BE_Comprobantes
Imports SylaVel
Imports BE_Ventas
Imports Comunes
Imports FirebirdSql.Data.FirebirdClient
Imports MainMelvaZa.MainCN
Imports Serilog
Imports System.Net.WebRequestMethods
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Public Class FrmPtoVtaSuper
    Inherits BaseForms.FrmBase

#Region "Variables a Nivel de Formularios"
#End Region

#Region "Metodos"
    ''' <summary>
    ''' Se alimenta de la Session.Stk.Art y la Session.Stk.Art.STOCK_ (Si es que se llevan stocks)
    ''' </summary>
    Private Sub SetArticuloPickeado()
        ' The article counts as missing when the stock helper holds no code. In that case the
        ' labels get fixed text. Otherwise they are read from drArticuloPickeado, so that row must
        ' be set before this runs for a known article.
        articuloInexistente = String.IsNullOrEmpty(comproConHelper.StockHelper.Art.CODIGO_)
        If articuloInexistente Then
            lblArticuloDescri.ForeColor = Color.Red
            lblArticuloDescri.Text = "Articulo Inexistente"
            lblArticuloCodigo.Text = String.Empty
            lblArticuloStock.Text = "XX,XX"
            lblArticuloPreUni.Text = FormatCurrency(0, 2)
            lblArticuloPrecio.Text = FormatCurrency(0, 2)
            ' Quantity falls back to one, so the next scan starts from a single unit.
            cantidadAPickear = 1
            lblArticuloCantidad.Text = cantidadAPickear.ToString()
        Else
            lblArticuloDescri.ForeColor = Color.Black
            lblArticuloDescri.Text = NNString(drArticuloPickeado("ARTDES_"))
            lblArticuloCodigo.Text = NNString(drArticuloPickeado("CODIGO_"))
            lblArticuloStock.Text = stockArt.ToString("N2")
            lblArticuloPreUni.Text = FormatCurrency(NNDecimal(drArticuloPickeado("PREUNI_")), 2)
            lblArticuloCantidad.Text = NNString(drArticuloPickeado("CANTID_"))
            ' In query mode the price label shows the unit price PREUNI_. In normal mode it shows
            ' the row's PRETOT_ instead.
            If consultandoArticulo Then
                lblArticuloPrecio.Text = FormatCurrency(NNDecimal(drArticuloPickeado("PREUNI_")), 2)
            Else
                lblArticuloPrecio.Text = FormatCurrency(NNDecimal(drArticuloPickeado("PRETOT_")), 2)
            End If
        End If
        ' The item count comes from the detail table, so both branches show the lines already
        ' added.
        lblItemsCantidad.Text = NNString(comproConHelper.DtDet.Rows.Count)
        ' Clearing the code box and ending quantity entry means the next input is read as a new
        ' article code.
        txtCodigoArt.Text = String.Empty
        ingresandoCantidad = False

    End Sub

    ''' <summary>
    ''' Se alimenta de la Session.Caja y Session.SesionActual
    ''' </summary>
    Private Sub SetCaja()
        Try
            ' The first query returns registers with an open session; an empty result leads to the
            ' opening flow below.
            dtCajas = tesoreriaHelper.ConsultarCajas(0, False, 0)
            If dtCajas.Rows.Count = 0 Then
                'No hay una sesion abierta, hay que levantar los IDs de las posibles cajas asignadas para permitir la apertura
                dtCajas = tesoreriaHelper.ConsultarCajasParaApertura()
                If (dtCajas Is Nothing) OrElse (dtCajas.Rows.Count = 0) Then
                    FrmBase.MsgBox("No tiene permiso de acceso a ninguna caja, pòr favor consulte al Administrador", MsgBoxStyle.Information)
                    Me.Close()
                    Exit Sub
                End If
                ' More than one assignable register closes the form instead of picking one.
                If dtCajas.Rows.Count > Uno Then
                    FrmBase.MsgBox("Tiene más de una caja asignada, deberá seleccionarla manualmente hasta que revise sus permisos en el sistema", MsgBoxStyle.Information)
                    Me.Close()
                    Exit Sub
                End If
                If FrmBase.MsgBox("No tiene una sesión abierta de caja, ¿Desea dar apertura a un turno?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                    ' The opened shift is stored in TurnoCaja, and dtCajas is queried again so it
                    ' holds the rows of the new session.
                    comproConHelper.TurnoCaja = tesoreriaHelper.AbrirTurnoCaja(NNInt32(dtCajas.Rows(0)(CAJAS.NUMERO_)))
                    dtCajas = tesoreriaHelper.ConsultarCajas(0, False, 0)
                    If (dtCajas Is Nothing) OrElse (dtCajas.Rows.Count = 0) Then
                        FrmBase.MsgBox("No tiene permiso de acceso a ninguna caja, pòr favor consulte al Administrador", MsgBoxStyle.Information)
                        Me.Close()
                        Exit Sub
                    End If
                Else
                    Me.Close()
                    Exit Sub
                End If

            End If

            'Si tiene caja asociada, saco el Turno por defecto
            Dim dr As DataRow() = If(comproConHelper.CajaXDefecto <> 0 And Ent.Usuario.ESROOT_, dtCajas.Select(CAJAS.NUMERO_ & " = " & comproConHelper.CajaXDefecto.ToString), dtCajas.Select())
            If dr IsNot Nothing AndAlso dr.Length > Cero Then
                comproConHelper.TurnoCaja = NNInt32(dr(Cero)(CAJSES.TURNO_))
            End If
            ActualizarTurnoCaja()

            'La caja tiene que corresponder a la sucursal que estoy pickeando (Sino los retornos y notas de credito me joden, el saldo informado no queda en la sucursal correcta)
            If comproConHelper.Caja Is Nothing OrElse comproConHelper.Caja.NUMERO_ = Cero Then
                FrmBase.MsgBox("No tenes una caja asignada valida, no valida ningun comprobante del Punto de Venta", MsgBoxStyle.Information)
                Exit Sub
            End If

            ' The previous shift's CMONE1_ becomes the opening balance salIni. When there is no
            ' previous shift, salIni is left untouched.
            Dim turnoAnterior = tesoreriaHelper.ConsultarTurnoAnterior(comproConHelper.Caja.NUMERO_, comproConHelper.TurnoCaja)
            If turnoAnterior IsNot Nothing Then salIni = turnoAnterior.CMONE1_

            ' Permission is only checked when ControlarCaja returns True. A missing permission
            ' shows a message, but the form stays open.
            If ControlarCaja() Then
                If Not tesoreriaHelper.TienePermisoCaja(comproConHelper.Caja.NUMERO_) Then
                    FrmBase.MsgBox("El Usuario " & Ent.Usuario.NOMBRE_ & " no tiene permiso en la caja " & comproConHelper.Caja.NOMBRE_, MsgBoxStyle.Information)
                End If
            End If
        Catch ex As Exception
            ' Any failure is wrapped with context and handed to the shared exception handler; the
            ' form is not closed here.
            Excepciones.ProcesarExcepciones(New Exception("Error al obtener la caja y el tumo para valiar el Punto de Venta", ex))
        End Try
    End Sub

    ''' <summary>
    ''' Sella el cliente, Si nroCuenta = 0, Entonces no hay Cliente
    ''' </summary>
    Private Sub SetCliente(Optional ByVal nroCuenta As Integer = Cero)
        ' The titular name is cleared and both account numbers are set before the labels are
        ' filled. A zero number therefore leaves the helper without a customer.
        comproConHelper.Cab.TITULA_ = String.Empty
        comproConHelper.NroCtaCte = nroCuenta
        comproConHelper.NroCtaCteTit = nroCuenta

        If nroCuenta = Cero Then
            lblClienteIVA.Text = "Por favor seleccione un cliente"
            lblClienteIVA.ForeColor = Color.Red
            lblClienteNombre.Text = String.Empty
            lblClienteDomicilio.Text = String.Empty
            lblClienteTelefono.Text = String.Empty
            lblClienteCUIT.Text = String.Empty
        Else
            lblClienteIVA.Text = comproConHelper.GetRIVACorto()
            lblClienteIVA.ForeColor = Color.Black
            lblClienteNombre.Text = comproConHelper.Cta.NOMBRE_
            lblClienteDomicilio.Text = comproConHelper.Cta.DOMICI_
            lblClienteTelefono.Text = comproConHelper.Cta.TELEFO_
            lblClienteCUIT.Text = comproConHelper.Cta.CUIT_

            ' A customer whose short IVA text contains "FINAL" shows zero balance and zero limit.
            ' Others get Saldo for today, with the -2 argument passed as given.
            If lblClienteIVA.Text.ToUpper().Contains("FINAL") Then
                lblClienteSaldo.Text = FormatCurrency(0, 2)
                lblClienteLimite.Text = FormatCurrency(0, 2)
            Else
                lblClienteSaldo.Text = FormatCurrency(comproConHelper.Saldo(Today, -2), 2)
                ' A limit of Cero is displayed as ILIMITADO rather than as an amount.
                lblClienteLimite.Text = If(comproConHelper.Cta.LIMCTA_ = Cero, "ILIMITADO", FormatCurrency(comproConHelper.Cta.LIMCTA_, 2))
            End If
        End If
        If comproConHelper.MuestraListas OrElse comproConHelper.ListasXLinea Then
            ConfigurarBuscadorListas()
        End If

        ' The talonario lookup and the voucher number are recomputed on every customer change,
        ' including the zero case.
        ConfigurarBuscadorTalonarios()
        SetNroComprobante()
    End Sub

    ''' <summary>
    ''' Cambia los estilos del label. Si la forma de pago no es valida, Entonces queda Cuenta Corriente
    ''' </summary>
    Private Sub SetFormaPago(Optional ByVal nroFormaPago As Integer = Uno)
        ' The candidate number is checked through ForPag.Validar. For example, an invalid 7 forces
        ' FORPAG_ to Uno with the fixed label "CTA. CTE.".
        ForPag.NUMERO_ = NNInt16(nroFormaPago)
        If ForPag.Validar() Then
            comproConHelper.Cab.FORPAG_ = NNInt16(nroFormaPago)
            lblFormaPagoValor.Text = ForPag.NOMBRE_
        Else
            comproConHelper.Cab.FORPAG_ = Uno
            lblFormaPagoValor.Text = "CTA. CTE."
        End If

        lblFormaPagoValor.Text = lblFormaPagoValor.Text.ToUpper()
        ' Uno is shown in black and any other method in blue.
        If comproConHelper.Cab.FORPAG_ = Uno Then
            lblFormaPagoValor.ForeColor = Color.Black
        Else
            lblFormaPagoValor.ForeColor = Color.Blue
        End If

    End Sub

    ''' <summary>
    ''' Obtiene el Nro de comprobante que se va a expedir
    ''' </summary>
    Private Sub SetNroComprobante()
        If comproNoConfigurado Then
            lblComproNro.Text = "Sin configurar"
            lblComproNro.ForeColor = Color.Red
            lblNombreTalonario.Text = "Sin configurar"
            lblNombreTalonario.ForeColor = Color.Red
        Else
            ' When GetTalUser yields a true value, that value is passed as the second argument of
            ' GetProximoNro. Otherwise the call with no arguments runs.
            Dim talUsuario = comproConHelper.GetTalUser
            If talUsuario Then
                comproConHelper.GetProximoNro(, talUsuario)
            Else
                comproConHelper.GetProximoNro()
            End If

            ' The labels read NroComMostrar and Tal after GetProximoNro has run.
            lblComproNro.Text = comproConHelper.NroComMostrar
            lblComproNro.ForeColor = Color.Black
            lblNombreTalonario.Text = comproConHelper.Tal.NOMBRE_
            lblNombreTalonario.ForeColor = Color.Black
        End If
        ' ControlarFiscal and ControlarVtoPFX are skipped while inicializando is set.
        If Not inicializando Then
            ControlarFiscal()
            ControlarVtoPFX()
        End If

    End Sub

    ''' <summary>
    ''' Sella la moneda desde el comprobante
    ''' </summary>
    Private Sub SetMoneda(Optional ByVal nroMoneda As Integer = Cero)
        ' Delegates to CambioMoneda with today's date; no label is updated here.
        comproConHelper.CambioMoneda(nroMoneda, Today)
    End Sub

    ''' <summary>
    ''' Sella la listaPrecios desde el comprobante y busca todas las lineas para correjir el precio en base a la misma
    ''' </summary>
    Private Sub SetListaPrecios(Optional ByVal nroLista As Short = Cero)
        ' An invalid list number returns before CalcularPrecios, so the existing line prices stay
        ' unchanged and only the label turns red.
        comproConHelper.LIS.NUMERO_ = nroLista
        If Not comproConHelper.LIS.Validar Then
            lblLista.Text = "No válida"
            lblLista.ForeColor = Color.Red
            Exit Sub
        End If
        CalcularPrecios()
        lblLista.Text = comproConHelper.LIS.DESCRI_
        lblLista.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Sella la Sucursal desde el deposito asociado al usuario
    ''' </summary>
    Private Sub SetSucursal()
        ' The branch is derived in two steps: the depot is built from the user's DEPOSI_ and
        ' validated, and its NUMSUC_ then becomes the branch number.
        deposito = New DEPOSITOS(Ent) With {.NUMERO_ = Ent.Usuario.DEPOSI_}
        deposito.Validar()
        sucursal = New SUCURSALES(Ent) With {.NUMERO_ = deposito.NUMSUC_}
        sucursal.Validar()
    End Sub

    ''' <summary>
    ''' Setea la visual de la caja de totales
    ''' </summary>
    Private Sub SetTotales()
        ' Subtotal is NETO1_ + NETO2_ + NOGRAB_; for example, 100 + 50 + 10 shows 160.
        lblSubtotalMonto.Text = FormatCurrency(comproConHelper.Cab.NETO1_ + comproConHelper.Cab.NETO2_ + comproConHelper.Cab.NOGRAB_, 2)
        ' Taxes add both IVA amounts and the three withholdings. Discount and TOTAL_ are shown as
        ' stored, not recomputed from these labels.
        lblImpuestosMonto.Text = FormatCurrency(comproConHelper.Cab.IVA1_ + comproConHelper.Cab.IVA2_ + comproConHelper.Cab.RETIVA_ + comproConHelper.Cab.RETDGR_ + comproConHelper.Cab.RETGAN_, 2)
        lblDescRecMonto.Text = FormatCurrency(comproConHelper.Cab.DESCUE_, 2)
        lblTotalMonto.Text = FormatCurrency(comproConHelper.Cab.TOTAL_, 2)
    End Sub

    ''' <summary>
    ''' Limpia las etiquetas del Articulo Pickeado
    ''' </summary>
    Private Sub LimpiarArticuloPickeado()
        ' Unlike SetArticuloPickeado, this leaves cantidadAPickear and ingresandoCantidad
        ' untouched.
        articuloInexistente = False
        lblArticuloDescri.ForeColor = Color.Black
        lblArticuloDescri.Text = "NADA PICKEADO"
        lblArticuloCodigo.Text = String.Empty
        lblArticuloPreUni.Text = FormatCurrency(0, 2)
        lblArticuloStock.Text = "XX,XX"
        lblArticuloCantidad.Text = String.Empty
        lblArticuloPrecio.Text = FormatCurrency(0, 2)
        lblItemsCantidad.Text = NNString(comproConHelper.DtDet.Rows.Count)
        txtCodigoArt.Text = String.Empty
    End Sub

    Private Sub ReiniciarValores(Optional CambiandoModo As Boolean = False)

        ' The pending dialog is dropped, and the header's withholdings, discount and observations
        ' are cleared.
        dialog = Nothing
        With comproConHelper
            .Cab.RETDGR_ = 0
            .Cab.RETGAN_ = 0
            .Cab.RETIVA_ = 0
            .Cab.STRDES_ = String.Empty
            .Cab.PORDES_ = 0
            .Cab.OBSERV_ = String.Empty

            ' When only the mode is changing, the detail rows are kept, so the sale in progress
            ' survives.
            If Not CambiandoModo Then
                .DtDet.Rows.Clear()
            End If
        End With
        ' CtaCteInicial is used once and then zeroed, so later resets fall back to the default
        ' "CLIENT" account.
        If CtaCteInicial <> 0 Then
            SetCliente(CtaCteInicial)
            CtaCteInicial = 0
        Else
            SetCliente(comproConHelper.ObtenerIDCtaxDef("CLIENT"))
        End If

        SetFormaPago(comproConHelper.ForPagXDef)
        SetMoneda(comproConHelper.MonedaXDefecto)
        respuestaVtaTarjeta = Nothing
        montoMercadoPagoQR = 0

        ' Prices are recalculated after the currency change. Query mode is then turned off, which
        ' also nulls drArticuloPickeado, before the article labels are cleared.
        CalcularPrecios()
        AlternarModoConsulta(False)
        LimpiarArticuloPickeado()
        If plog IsNot Nothing Then plog.Clear()

    End Sub

    ''' <summary>
    ''' Clearing the search text opens the lookup unfiltered. Only a validated selection is passed
    ''' on, and its key is used as the article code.
    ''' </summary>
    Private Sub AbrirBuscadorArticulos()
        Try
            busArticulos.Texto = String.Empty
            txtCodigoArt.Text = String.Empty
            busArticulos.Buscar(True)
            If busArticulos.EstaValidado Then
                BuscarArticulo(NNString(busArticulos.BH.PKSeleccionada))
            End If
        Catch ex As Exception
            FrmBase.MsgBox("Ocurrió un Error y no se pudo concretar la operación.", MsgBoxStyle.Critical)
            Excepciones.ProcesarExcepciones(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Only a validated selection changes the customer; its key is converted to the account number.
    ''' </summary>
    Private Sub AbrirBuscadorCuentas()
        Try
            busCuentas.Texto = String.Empty
            busCuentas.Buscar(True)
            If busCuentas.EstaValidado Then
                SetCliente(NNInt32(busCuentas.BH.PKSeleccionada))
            End If
        Catch ex As Exception
            FrmBase.MsgBox("Ocurrió un Error y no se pudo concretar la operación.", MsgBoxStyle.Critical)
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' DoEvents lets pending UI messages run before the toggle. Uno switches to 2, and any other
    ''' method goes back to the default Uno; for example, 2 becomes Uno.
    ''' </summary>
    Private Sub CambiarFormaDePago()
        Application.DoEvents()
        Try
            If comproConHelper.Cab.FORPAG_ = Uno Then
                SetFormaPago(2)
            Else
                SetFormaPago()
            End If

        Catch ex As Exception
            FrmBase.MsgBox("Ocurrió un Error y no se pudo concretar la operación.", MsgBoxStyle.Critical)
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The optional text prefills the search; a validated key is narrowed to Int16 for
    ''' SetListaPrecios.
    ''' </summary>
    Private Sub AbrirBuscadorListaPrecios(Optional ByVal texto As String = "")
        Try
            busListas.Texto = texto
            busListas.Buscar(True)
            If busListas.EstaValidado Then SetListaPrecios(NNInt16(busListas.BH.PKSeleccionada))
        Catch ex As Exception
            FrmBase.MsgBox("Ocurrió un Error y no se pudo concretar la operación.", MsgBoxStyle.Critical)
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Showing starts a fresh stopwatch and builds a bold font 8 points larger than fontInfo.
    ''' Hiding stops the stopwatch and restores fontInfo, textoInfo and colorInfo, so hiding needs a
    ''' prior show. In both directions the replaced font is disposed unless it is fontInfo itself,
    ''' which keeps the shared font usable.
    ''' </summary>
    Private Sub AlternarInfoModoConsulta(mostrar As Boolean)

        If mostrar Then
            stopWatch = New Diagnostics.Stopwatch()
            stopWatch.Start()
            lblInfoConsultandoArticulo.Text = "ESPERE, CONSULTANDO ARTICULO PICKEADO..."
            lblInfoConsultandoArticulo.ForeColor = Color.Green
            Dim fuenteAnterior As Font = lblInfoConsultandoArticulo.Font
            lblInfoConsultandoArticulo.Font = New Font(fontInfo.FontFamily, fontInfo.Size + 8, FontStyle.Bold)
            If fuenteAnterior IsNot fontInfo Then fuenteAnterior.Dispose()
        Else
            stopWatch.Stop()
            stopWatch = Nothing
            lblInfoConsultandoArticulo.Text = textoInfo
            lblInfoConsultandoArticulo.ForeColor = colorInfo
            Dim fuenteConsulta As Font = lblInfoConsultandoArticulo.Font
            lblInfoConsultandoArticulo.Font = fontInfo
            If fuenteConsulta IsNot fontInfo Then fuenteConsulta.Dispose()
        End If


    End Sub

    ''' <summary>
    ''' Entering or leaving query mode always discards drArticuloPickeado and swaps the article grid
    ''' for the info panel.
    ''' </summary>
    Private Sub AlternarModoConsulta(activar As Boolean)

        consultandoArticulo = activar
        drArticuloPickeado = Nothing
        dgvArticulos.Visible = Not consultandoArticulo
        pInfoConsultandoArticulo.Visible = consultandoArticulo

        If consultandoArticulo Then
            lblArticuloDescri.Text = "CONSULTANDO ARTÍCULO..."
            lblArticuloDescri.ForeColor = Color.Blue
        End If

    End Sub

#Region "Dialog"

    ''' <summary>
    ''' Only an OK result forwards the typed or scanned text to ProcesarQR.
    ''' </summary>
    Private Sub MostrarDialogQR()

        Dim frm As New FrmMemo() With {.Font = fontNormal,
                                       .SoloLectura = False,
                                       .MasCierra = True,
                                       .Width = 600,
                                       .Height = 300}
        frm.Mostrar(String.Empty, "ESPERANDO LECTURA QR...")
        If frm.DialogResult = DialogResult.OK Then
            Dim sValue = frm.Texto
            ProcesarQR(sValue)
        End If

    End Sub

    ''' <summary>
    ''' Builds a data-entry dialog with a single CANTID_ text field and accept and cancel buttons.
    ''' Enter accepts, Escape cancels, and focus starts on the field. It is kept in the dialog
    ''' field, which ReiniciarValores resets.
    ''' </summary>
    Private Sub MostrarDialogCantidad()

        dialog = New Dialogos()
        With dialog
            .Nombre = "CANTID_"
            .Titulo = "Cantidad Articulo"
            .AceptarOnEnter = True
            .CancelarOnEscape = True
            .Tipo = TiposDeDialogos.ManipulacionDeDatos
            .Estado = EstadosPanel.Alta
            .DPTipoCabecera = Krypton.Navigator.NavigatorMode.Panel
            .fuente = fontMediano

            .ItemsDP.Add("CANTID_", "Cantidad", TiposDeControl.TextBox_Windows,,, Nothing, Nothing, Nothing, Nothing, False, 0, 0).Presentacion = TiposDePresentacion.MarcoDePagina
            .ItemsBT.Add("btnAceptar", "ACEPTAR", TiposDeControl.Button,,, Nothing, Nothing, Nothing, Nothing, False, 0, 0)
            .ItemsBT.Add("btnCancelar", "CANCELAR", TiposDeControl.Button,,, Nothing, Nothing, Nothing, Nothing, False, 0, 0)

            .ItemFocus = "CANTID_"

            .Mostrar(, 400, 170)
        End With

    End Sub

#End Region


#End Region

End Class
