Imports BaseForms
Imports BE_Comprobantes
Imports Comunes
Imports Comunes.FuncionesComunes
Imports SylaVel

Partial Public Class FrmPtoVtaSuper

#Region "Lineas de la venta"

    ''' <summary>
    ''' The lines shown in the article grid: one row per line added to the voucher, with the line
    ''' of the voucher's detail it stands for (FILA), so a line removed here is removed there too.
    ''' </summary>
    Private dtVenta As DataTable

    Private Sub CrearTablaVenta()
        dtVenta = New DataTable("VENTA")
        dtVenta.Columns.Add(St_Articulos.CODIGO_, GetType(String))
        dtVenta.Columns.Add("ARTDES_", GetType(String))
        dtVenta.Columns.Add(St_Articulos.PREUNI_, GetType(Decimal))
        dtVenta.Columns.Add(St_Articulos.CANTID_, GetType(Decimal))
        dtVenta.Columns.Add(St_Articulos.PRETOT_, GetType(Decimal))
        dtVenta.Columns.Add("FILA", GetType(Object))
        CODIGO.DataPropertyName = St_Articulos.CODIGO_
        DESCRI.DataPropertyName = "ARTDES_"
        PREUNI.DataPropertyName = St_Articulos.PREUNI_
        CANTID.DataPropertyName = St_Articulos.CANTID_
        SUBTOT.DataPropertyName = St_Articulos.PRETOT_
        PREUNI.DefaultCellStyle.Format = "C2"
        SUBTOT.DefaultCellStyle.Format = "C2"
        CANTID.DefaultCellStyle.Format = "N2"
        dgvArticulos.DataSource = dtVenta
    End Sub

    ''' <summary>
    ''' Looks the scanned or typed code up as an article code, then as a bar code (the whole code,
    ''' or the article part of a weighed-article bar code with its quantity). Found, the article is
    ''' added to the sale with the quantity asked for (or only shown, in query mode); not found, the
    ''' picked-article panel says so and nothing is added.
    ''' </summary>
    Private Sub BuscarArticulo(codigo As String)
        codigo = NNString(codigo).Trim()
        If codigo = String.Empty Then Exit Sub
        Dim cantidad As Decimal = cantidadAPickear
        Try
            If consultandoArticulo Then AlternarInfoModoConsulta(True)
            With comproConHelper.StockHelper
                ' A weighed-article bar code: prefix, article code, quantity, check digit.
                If CB_EmpiezaCon <> "" AndAlso CB_LargoTotal > 0 AndAlso codigo.Length = CB_LargoTotal AndAlso codigo.StartsWith(CB_EmpiezaCon) Then
                    Dim desde As Integer = CB_EmpiezaCon.Length
                    Dim largoCant As Integer = CB_LargoTotal - desde - CB_LargoCodigo - CB_LargoDigitoVerificador
                    If largoCant > 0 Then
                        cantidad = NNDecimal(codigo.Substring(desde + CB_LargoCodigo, largoCant)) / If(CB_XCantidad_DividePor = 0, 1, CB_XCantidad_DividePor)
                    End If
                    codigo = codigo.Substring(desde, CB_LargoCodigo)
                End If
                .Art.CODIGO_ = codigo
                If Not .Art.Validar() Then
                    Dim porBarra As String = NNString(.ObtenerCodArtForCodBar(codigo))
                    .Art.CODIGO_ = porBarra
                    If porBarra = String.Empty OrElse Not .Art.Validar() Then .Art.CODIGO_ = String.Empty
                End If
            End With

            If String.IsNullOrEmpty(comproConHelper.StockHelper.Art.CODIGO_) Then
                SetArticuloPickeado()
                Exit Sub
            End If

            Dim art = comproConHelper.StockHelper.Art
            Dim dto As Decimal = 0, recargo As Decimal = 0
            Dim precio As Decimal = comproConHelper.StockHelper.GetPrecio(comproConHelper.LIS.NUMERO_, 1D, dto, recargo, art.CODIGO_)
            If precio = 0 Then precio = art.PRELIS_
            stockArt = 0

            Dim fila As DataRow = dtVenta.NewRow()
            fila(St_Articulos.CODIGO_) = art.CODIGO_
            fila("ARTDES_") = art.DESCRI_
            fila(St_Articulos.PREUNI_) = precio
            fila(St_Articulos.CANTID_) = cantidad
            fila(St_Articulos.PRETOT_) = Math.Round(precio * cantidad, 2)

            If consultandoArticulo Then
                ' Query mode only shows the article: nothing is added to the sale.
                drArticuloPickeado = fila
                SetArticuloPickeado()
                AlternarInfoModoConsulta(False)
                Exit Sub
            End If

            fila("FILA") = comproConHelper.AddArt(art.CODIGO_, cantidad, precio, -1, dto, art.DESCRI_)
            dtVenta.Rows.Add(fila)
            drArticuloPickeado = fila
            comproConHelper.CalcTotArt()
            SetTotales()
            SetArticuloPickeado()
            MoverSeleccionGrilla(, dtVenta.Rows.Count - 1)
            GrabarCache()
        Catch ex As Exception
            FrmBase.MsgBox("No se pudo agregar el artículo " & codigo & ": " & ex.Message, MsgBoxStyle.Exclamation)
            Excepciones.ProcesarExcepciones(ex)
        Finally
            cantidadAPickear = 1
            txtCodigoArt.Text = String.Empty
        End Try
    End Sub

    ''' <summary>Removes the selected line from the sale and from the voucher.</summary>
    Private Sub BorrarLineaSeleccionada()
        If drArticuloSeleccionado Is Nothing OrElse drArticuloSeleccionado.Table IsNot dtVenta Then Exit Sub
        If FrmBase.MsgBox("¿Quita " & NNString(drArticuloSeleccionado("ARTDES_")) & " de la venta?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
        Dim detalle = TryCast(drArticuloSeleccionado("FILA"), DataRow)
        If detalle IsNot Nothing AndAlso detalle.RowState <> DataRowState.Detached Then detalle.Delete()
        dtVenta.Rows.Remove(drArticuloSeleccionado)
        drArticuloSeleccionado = Nothing
        comproConHelper.CalcTotArt()
        SetTotales()
        LimpiarArticuloPickeado()
        GrabarCache()
    End Sub

    ''' <summary>
    ''' Prices every line again with the price list in force (after a change of list, customer or
    ''' sale mode) and recomputes the totals.
    ''' </summary>
    Private Sub CalcularPrecios()
        If dtVenta Is Nothing OrElse comproConHelper Is Nothing OrElse estoyCalculando Then Exit Sub
        estoyCalculando = True
        Try
            For Each fila As DataRow In dtVenta.Rows
                Dim dto As Decimal = 0, recargo As Decimal = 0
                Dim precio As Decimal = comproConHelper.StockHelper.GetPrecio(comproConHelper.LIS.NUMERO_, 1D, dto, recargo, NNString(fila(St_Articulos.CODIGO_)))
                If precio <> 0 Then
                    fila(St_Articulos.PREUNI_) = precio
                    fila(St_Articulos.PRETOT_) = Math.Round(precio * NNDecimal(fila(St_Articulos.CANTID_)), 2)
                End If
            Next
            If comproConHelper.DtDet.Rows.Count > 0 Then comproConHelper.CalcTotArt()
            SetTotales()
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        Finally
            estoyCalculando = False
        End Try
    End Sub

    Private Sub ActualizarPrecios()
        CalcularPrecios()
        dgvArticulos.Refresh()
        lblItemsCantidad.Text = NNString(If(dtVenta Is Nothing, 0, dtVenta.Rows.Count))
    End Sub

    ''' <summary>
    ''' A QR read at the counter: an optional header (QR_FormatoCabecera) and then article codes,
    ''' each optionally followed by its quantity after a '*', joined by QR_Separador.
    ''' </summary>
    Private Sub ProcesarQR(valor As String)
        valor = NNString(valor).Trim()
        If valor = String.Empty Then Exit Sub
        Dim separador As String = If(String.IsNullOrEmpty(QR_Separador), ";", QR_Separador)
        Dim partes = valor.Split(New String() {separador, vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim desde As Integer = If(QR_ConCabecera AndAlso partes.Length > 0, 1, 0)
        For i As Integer = desde To partes.Length - 1
            Dim parte = partes(i).Trim()
            Dim pos = parte.IndexOf("*"c)
            If pos > 0 Then
                cantidadAPickear = NNDecimal(parte.Substring(pos + 1))
                If cantidadAPickear <= 0 Then cantidadAPickear = 1
                parte = parte.Substring(0, pos)
            End If
            BuscarArticulo(parte)
        Next
    End Sub

#End Region

#Region "Inicio del formulario"

    ''' <summary>
    ''' The voucher code of the form: the use case holds it after USE_CASE (as ImportarNoCon writes
    ''' it); a use case without that prefix is the code.
    ''' </summary>
    Private Function CodigoDelUseCase() As String
        Const USE_CASE As String = "USE_CASE"
        If UseCase IsNot Nothing AndAlso UseCase.StartsWith(USE_CASE) Then Return UseCase.Substring(USE_CASE.Length)
        Return NNString(UseCase)
    End Function

    ''' <summary>
    ''' Sets the sale up for the use case: branch and deposit, the voucher (its receipt book, fiscal
    ''' driver and number), the cash register and shift, the bar-code layout and an empty sale for
    ''' the default customer. recreando is set when the sale mode switches the use case.
    ''' </summary>
    Private Sub InicializarForm(recreando As Boolean)
        inicializando = True
        Try
            uCase = New USECASE(Ent) With {.CODIGO_ = UseCase}
            uCase.Validar()
            SetSucursal()
            If recreando Then
                comproConHelper = New BE_Comprobantes.BEComproCon(Ent)
                CAEHelper = New BE_Comprobantes.Cae(Ent) With {.CCon = comproConHelper}
                comproConHelper.CAEHelper = CAEHelper
            End If
            If dtVenta Is Nothing Then CrearTablaVenta()
            comproConHelper.Codigo = CodigoDelUseCase()
            comproNoConfigurado = False
            ControladorFiscal.SetDriverFiscal(comproConHelper)
            Me.Text = comproConHelper.DescriLarga
            fCache = IO.Path.Combine(IO.Path.GetTempPath(), "PtoVta_" & NNString(Ent.Usuario.NUMERO_) & "_" & comproConHelper.Codigo & ".xml")

            ' The bar-code layout of weighed articles, as the sales form reads it.
            If Ent.PH.Setear(a.eo.꿏꾲()) Then
                If Ent.PH.BOOLE1_ Then
                    CB_EmpiezaCon = NNString(Ent.PH.NUMER1_)
                    CB_LargoTotal = NNInt32(Ent.PH.NUMER2_)
                    CB_LargoCodigo = NNInt32(Ent.PH.TEXTO1_)
                    CB_LargoDigitoVerificador = NNInt32(Ent.PH.TEXTO2_)
                End If
                CB_TipeadoNOPara = Ent.PH.BOOLE2_
            End If

            SetCaja()
            ReiniciarValores()
        Catch ex As Exception
            comproNoConfigurado = True
            SetNroComprobante()
            FrmBase.MsgBox("El punto de venta no pudo preparar el comprobante """ & CodigoDelUseCase() & """: " & ex.Message, MsgBoxStyle.Exclamation)
            Excepciones.ProcesarExcepciones(ex)
        Finally
            inicializando = False
        End Try
    End Sub

    ''' <summary>
    ''' Captions of the function keys, their key codes, the fonts, the clock, the article grid and
    ''' the card terminal when the point of sale has one.
    ''' </summary>
    Private Sub ConfigurarControles()
        Dim leyendas() As String = {"BUSCAR ARTÍCULO", "CLIENTE", "CANTIDAD", "FORMA DE PAGO", "DESC. / REC.", "LISTA DE PRECIOS",
                                    "CONSULTAR ARTÍCULO", "MODO DE VENTA", "LEER QR", "COBRAR", "CIERRE DE TURNO", "CANCELAR VENTA"}
        Dim etiquetas() As Label = {lblBtn1, lblBtn2, lblBtn3, lblBtn4, lblBtn5, lblBtn6, lblBtn7, lblBtn8, lblBtn9, lblBtn10, lblBtn11, lblBtn12}
        Dim botones() As Button = {btn1, btn2, btn3, btn4, btn5, btn6, btn7, btn8, btn9, btn10, btn11, btn12}
        For i As Integer = 0 To 11
            etiquetas(i).Text = leyendas(i)
            etiquetas(i).Font = fontBotonesChica
            botones(i).Font = fontBotonesNormal
        Next
        kcBt1 = Keys.F1 : kcBt2 = Keys.F2 : kcBt3 = Keys.F3 : kcBt4 = Keys.F4
        kcBt5 = Keys.F5 : kcBt6 = Keys.F6 : kcBt7 = Keys.F7 : kcBt8 = Keys.F8
        kcBt9 = Keys.F9 : kcBt10 = Keys.F10 : kcBt11 = Keys.F11 : kcBt12 = Keys.F12

        lblTotalMonto.Font = fontGrande
        lblArticuloDescri.Font = fontMediano
        txtCodigoArt.Font = fontMediano
        If dtVenta Is Nothing Then CrearTablaVenta()

        timer.Start()
        timer_Tick(timer, EventArgs.Empty)

        ' The article and account finders (F1, F2).
        Try
            busArticulos = New BuscadorTextBox With {.BH = sis.GetBusHelperArt(False)}
            busCuentas = New BuscadorTextBox With {.BH = sis.GetBusHelperCuentas(1)}
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(New Exception("No se pudieron preparar los buscadores de artículos y cuentas.", ex))
        End Try

        ' The card terminal: its port, speed and wait come from the POSNETnn parameter.
        lblEstadoPosNet.Text = "SIN POSNET"
        lblEstadoPosNet.ForeColor = Color.Gray
        Try
            If comproConHelper IsNot Nothing AndAlso Not comproNoConfigurado AndAlso ConPosNet Then
                PosNetHelper = New BEPosNet(Ent.PH.TEXTO1_, Ent.PH.NUMER1_, Ent.PH.NUMER2_, NNInt32(Ent.PH.TEXTO2_))
                HayTarjetasPosnet = PosNetHelper.ProbarConexion()
                lblEstadoPosNet.Text = If(HayTarjetasPosnet, "POSNET OK", "POSNET SIN CONEXIÓN")
                lblEstadoPosNet.ForeColor = If(HayTarjetasPosnet, Color.Black, Color.Red)
            End If
        Catch ex As Exception
            lblEstadoPosNet.Text = "POSNET SIN CONEXIÓN"
            lblEstadoPosNet.ForeColor = Color.Red
        End Try

        txtCodigoArt.Select()
    End Sub

    ''' <summary>The query panel takes the grid's place while an article is looked up.</summary>
    Private Sub ConfigurarPanelConsulta()
        pInfoConsultandoArticulo.Dock = DockStyle.Fill
        pInfoConsultandoArticulo.BackColor = Color.White
        lblInfoConsultandoArticulo.Dock = DockStyle.Fill
        lblInfoConsultandoArticulo.TextAlign = ContentAlignment.MiddleCenter
    End Sub

    ''' <summary>On screens narrower than the layout, the large fonts are scaled down to fit.</summary>
    Private Sub ConfigurarResolucion()
        Dim ancho As Integer = Screen.FromControl(Me).WorkingArea.Width
        If ancho > 0 AndAlso ancho < 1280 Then
            Dim factor As Single = CSng(ancho / 1280)
            For Each lbl In New Label() {lblTotalMonto, lblArticuloDescri, lblComproNro, lblArticuloCantidad, lblArticuloPrecio}
                lbl.Font = New Font(lbl.Font.FontFamily, Math.Max(8, lbl.Font.Size * factor), lbl.Font.Style)
            Next
        End If
        WindowState = FormWindowState.Maximized
        txtCodigoArt.Select()
    End Sub

    ''' <summary>Lists of prices the sale may switch to (F6).</summary>
    Private Sub ConfigurarBuscadorListas()
        busListas = New BuscadorTextBox With {.BH = comproConHelper.GetBusHelperListas()}
    End Sub

    ''' <summary>Receipt books of the point of sale.</summary>
    Private Sub ConfigurarBuscadorTalonarios()
        busTalonarios = New BuscadorTextBox With {.BH = sis.GetBusHelperXVista("TALONARIOS", "NUMERO_", "NOMBRE_", "NUMERO_,NOMBRE_", "Número,Nombre")}
    End Sub

    ''' <summary>
    ''' Refreshes the cash register's shift: its current balance and, when the fiscal or shift
    ''' state of the register changed, the register's name on the shift label.
    ''' </summary>
    Private Sub ActualizarTurnoCaja()
        Try
            If comproConHelper.TurnoCaja = 0 Then Exit Sub
            Dim turno = comproConHelper.MCaja
            If turno IsNot Nothing Then
                montoEnCaja = turno.CMONE1_
                cMone1 = turno.CMONE1_
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

#End Region

#Region "Cache"

    ''' <summary>
    ''' A sale left open (the program closed mid-sale) is offered back once, when the form opens.
    ''' </summary>
    Private Sub CargarCache()
        If yaCargoCache OrElse comproNoConfigurado OrElse String.IsNullOrEmpty(fCache) Then Exit Sub
        yaCargoCache = True
        If Not IO.File.Exists(fCache) OrElse New IO.FileInfo(fCache).Length <= 100 OrElse yoGrabe Then Exit Sub
        If FrmBase.MsgBox("Hay una venta sin terminar, ¿la recupera?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
        Try
            enCarga = True
            Dim anterior As New DataTable()
            anterior.ReadXml(fCache)
            For Each r As DataRow In anterior.Rows
                cantidadAPickear = NNDecimal(r(St_Articulos.CANTID_))
                BuscarArticulo(NNString(r(St_Articulos.CODIGO_)))
            Next
        Catch ex As Exception
        Finally
            enCarga = False
            ActualizarPrecios()
        End Try
    End Sub

    Private Sub GrabarCache()
        If enCarga OrElse String.IsNullOrEmpty(fCache) OrElse dtVenta Is Nothing Then Exit Sub
        Try
            Dim copia = dtVenta.Copy()
            copia.Columns.Remove("FILA")
            copia.WriteXml(fCache, XmlWriteMode.WriteSchema)
            yoGrabe = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LimpiarCache()
        Try
            If Not String.IsNullOrEmpty(fCache) AndAlso IO.File.Exists(fCache) Then IO.File.Delete(fCache)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Controles antes de cobrar"

    ''' <summary>
    ''' Everything a sale needs before it is paid: lines, an open shift on a valid register, a
    ''' customer valid for AFIP, the credit limit and the fiscal printer.
    ''' </summary>
    Private Function ControlarTodo() As Boolean
        Dim errores As String = String.Empty
        If comproNoConfigurado Then
            errores = "El comprobante del punto de venta no está configurado."
        ElseIf dtVenta Is Nothing OrElse dtVenta.Rows.Count = 0 Then
            errores = "No hay artículos en la venta."
        ElseIf Not ControlarCaja(errores) Then
        ElseIf Not ControlarCtaAFIP(errores) Then
        ElseIf Not ControlarLimiteCredito(errores) Then
        ElseIf Not ControlarFiscal(errores) Then
        End If
        If errores <> String.Empty Then
            FrmBase.MsgBox(errores, MsgBoxStyle.Exclamation)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Vouchers that ask AFIP for their CAE need the company's certificate: when it expires within
    ''' thirty days the cashier is warned.
    ''' </summary>
    Private Sub ControlarVtoPFX()
        Try
            If comproConHelper Is Nothing OrElse Not comproConHelper.TieneCAE Then Exit Sub
            Dim cae = TryCast(CAEHelper, BE_Comprobantes.Cae)
            If cae Is Nothing OrElse Not Ent.PH.Setear(cae.ClavePFX) OrElse String.IsNullOrEmpty(Ent.PH.MEMO1_) Then Exit Sub
            Dim cert As New System.Security.Cryptography.X509Certificates.X509Certificate2(Convert.FromBase64String(Ent.PH.MEMO1_), NNString(Ent.PH.TEXTO2_))
            If cert.NotAfter < Today.AddDays(30) Then
                FrmBase.MsgBox("El certificado digital de AFIP vence el " & cert.NotAfter.ToShortDateString(), MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            ' A certificate that cannot be read is reported when the CAE is asked for.
        End Try
    End Sub

#End Region

#Region "Cobro y grabacion"

    ''' <summary>
    ''' Saves the sale paid with what the payment dialog holds (cash for the amount, or the whole
    ''' total), asks for its CAE when the voucher has one, prints it when asked and starts a new sale.
    ''' </summary>
    Private Function GrabarVenta(imprimir As Boolean) As Boolean
        If Grabando Then Return False
        Grabando = True
        Cursor.Current = Cursors.WaitCursor
        Try
            Dim importe As Decimal = comproConHelper.Cab.TOTAL_
            If dialog IsNot Nothing AndAlso dialog.Nombre = NOM_FRMPAGOINTEGRADO AndAlso dialog.DP IsNot Nothing Then
                Dim item = dialog.DP.items(C_IMPORTE)
                If item IsNot Nothing AndAlso item.ValDecimal > 0 Then importe = item.ValDecimal
                Dim obs = dialog.DP.items(C_OBSERVACIONES)
                If obs IsNot Nothing Then comproConHelper.Cab.OBSERV_ = obs.ValString
            End If
            If importe < comproConHelper.Cab.TOTAL_ AndAlso comproConHelper.Cab.FORPAG_ <> 2 Then
                FrmBase.MsgBox("El importe pagado (" & FormatCurrency(importe, 2) & ") no cubre el total (" & FormatCurrency(comproConHelper.Cab.TOTAL_, 2) & ").", MsgBoxStyle.Exclamation)
                Return False
            End If
            If comproConHelper.Cab.FORPAG_ <> 2 Then
                ' The change goes back in cash: only the total stays in the register.
                comproConHelper.DtEfe.Rows.Clear()
                comproConHelper.AddEfe("", comproConHelper.Cab.TOTAL_, 1, 1, 0, comproConHelper.TurnoCaja)
            End If

            strErr = String.Empty
            nroAsi = comproConHelper.Grabar(strErr)
            If nroAsi <= 0 Then
                FrmBase.MsgBox("No se pudo grabar la venta: " & strErr, MsgBoxStyle.Critical)
                Return False
            End If
            If comproConHelper.TieneCAE AndAlso String.IsNullOrEmpty(NNString(comproConHelper.Cab.NROCAE_)) Then
                CAEHelper.SolicitarCAE()
            End If
            If imprimir OrElse comproConHelper.SeImprime Then ImprimirVenta(nroAsi)
            Dim vuelto As Decimal = importe - comproConHelper.Cab.TOTAL_
            FrmBase.MsgBox("Venta grabada: " & comproConHelper.NroComMostrar & If(vuelto > 0, vbNewLine & "Vuelto: " & FormatCurrency(vuelto, 2), ""), MsgBoxStyle.Information)
            LimpiarCache()
            dtVenta.Rows.Clear()
            If dialog IsNot Nothing Then dialog.Cerrar()
            ReiniciarValores()
            SetNroComprobante()
            Return True
        Catch ex As Exception
            FrmBase.MsgBox("No se pudo grabar la venta: " & ex.Message, MsgBoxStyle.Critical)
            Excepciones.ProcesarExcepciones(ex)
            Return False
        Finally
            Grabando = False
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>Prints the saved voucher with its report (through the fiscal printer when it is fiscal).</summary>
    Private Sub ImprimirVenta(asiento As Integer)
        Try
            If comproConHelper.EsFiscal AndAlso comproConHelper.DriverFiscal IsNot Nothing Then Exit Sub
            If String.IsNullOrEmpty(comproConHelper.Reporte) Then Exit Sub
            Dim rpt As New BaseForms.IntelliReport With {.PH = Ent.PH}
            rpt.Rep.LoadFromString(comproConHelper.Reporte)
            rpt.Ds = sis.GetReportData(asiento, comproConHelper.Estilo, comproConHelper.Com.TABLA_, CShort(comproConHelper.Tipo))
            rpt.Print(comproConHelper.Tal.PUERTO_, comproConHelper.Tal.COPIAS_, comproConHelper.Tal.ELIIMP_)
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the register's shift (with the fiscal Z closing when asked) and leaves the form, as a
    ''' new shift must be opened for the next sale.
    ''' </summary>
    Private Sub CerrarTurno()
        Dim errores As String = String.Empty
        Try
            If conCierreZ AndAlso comproConHelper.DriverFiscal IsNot Nothing Then comproConHelper.DriverFiscal.CierreZ()
            resulCierre = comproConHelper.CerrarTurnoCaja(comproConHelper.TurnoCaja, conCierreZ, errores)
            If resulCierre Then
                DialogCierreTurno.Cerrar()
                FrmBase.MsgBox("Turno cerrado.", MsgBoxStyle.Information)
                Me.Close()
            Else
                FrmBase.MsgBox("No se pudo cerrar el turno: " & errores, MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            FrmBase.MsgBox("No se pudo cerrar el turno: " & ex.Message, MsgBoxStyle.Exclamation)
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

#End Region

#Region "Eventos"

    Private Sub timer_Tick(sender As Object, e As EventArgs) Handles timer.Tick
        Dim ahora = Date.Now
        lblFecha.Text = ahora.ToString("dddd dd/MM/yyyy").ToUpper()
        lblHora.Text = ahora.ToString("HH:mm")
        lblSegundos.Text = ahora.ToString("ss")
    End Sub

    ''' <summary>
    ''' While the MercadoPago wait is shown, asks every few seconds whether the QR payment came in;
    ''' paid, the wait closes and the sale is saved.
    ''' </summary>
    Private Sub timerMercadoPago_Tick(sender As Object, e As EventArgs) Handles timerMercadoPago.Tick
        If FrmProgresMercadoPago Is Nothing OrElse FrmProgresMercadoPago.IsDisposed Then
            timerMercadoPago.Stop()
            Exit Sub
        End If
        If pagoQROk Then
            timerMercadoPago.Stop()
            FrmProgresMercadoPago.Close()
            TotalEnMercadoPago += montoMercadoPagoQR
            GrabarVenta(False)
        End If
    End Sub

    Private Sub FrmProgresMercadoPago_Shown(sender As Object, e As EventArgs) Handles FrmProgresMercadoPago.Shown
        pagoQROk = False
        timerMercadoPago.Start()
    End Sub

    Private Sub FrmPtoVtaSuper_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Not resulCierre AndAlso dtVenta IsNot Nothing AndAlso dtVenta.Rows.Count > 0 Then
            If FrmBase.MsgBox("Hay una venta en curso, ¿sale igual? (queda guardada para la próxima vez)", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                e.Cancel = True
                Exit Sub
            End If
        End If
        timer.Stop()
        timerMercadoPago.Stop()
        If PosNetHelper IsNot Nothing Then PosNetHelper.Dispose()
    End Sub

    Private Sub PosNetHelper_DatosRecibidos(comando As FuncionesComunes.ComandosPosNet, datos As Object) Handles PosNetHelper.DatosRecibidos
        respuestaVtaTarjeta = TryCast(datos, SylaVel.ModelObjects.RespuestaTransaccionPosNet)
        lblEstadoPosNet.Text = "POSNET OK"
        lblEstadoPosNet.ForeColor = Color.Black
        If frmProgresPosNet IsNot Nothing AndAlso Not frmProgresPosNet.IsDisposed Then frmProgresPosNet.Close()
    End Sub

    Private Sub PosNetHelper_ErroresRecibidos(errores As String) Handles PosNetHelper.ErroresRecibidos
        lblEstadoPosNet.Text = "POSNET ERROR"
        lblEstadoPosNet.ForeColor = Color.Red
        If frmProgresPosNet IsNot Nothing AndAlso Not frmProgresPosNet.IsDisposed Then frmProgresPosNet.Close()
        FrmBase.MsgBox(errores, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub dgvArticulos_Enter(sender As Object, e As EventArgs) Handles dgvArticulos.Enter
        ' The scanner always writes into the code box: the grid never keeps the focus.
        txtCodigoArt.Select()
    End Sub

    ''' <summary>
    ''' A number followed by '*' is the quantity of the next article (3* then the code sells three).
    ''' </summary>
    Private Sub txtCodigoArt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCodigoArt.KeyPress
        If e.KeyChar = "*"c Then
            Dim cantidad As Decimal = NNDecimal(txtCodigoArt.Text.Replace(".", ","))
            If cantidad <= 0 Then cantidad = NNDecimal(txtCodigoArt.Text)
            If cantidad > 0 Then
                cantidadAPickear = cantidad
                ingresandoCantidad = True
                lblArticuloCantidad.Text = cantidad.ToString()
            End If
            txtCodigoArt.Text = String.Empty
            e.Handled = True
        ElseIf e.KeyChar = ChrW(Keys.Return) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter looks the code up; the arrows move along the lines; Delete removes the selected line;
    ''' the function keys press their buttons.
    ''' </summary>
    Private Sub txtCodigoArt_KeyUp(sender As Object, e As KeyEventArgs) Handles txtCodigoArt.KeyUp
        Select Case e.KeyCode
            Case Keys.Return
                BuscarArticulo(txtCodigoArt.Text)
            Case Keys.Up
                MoverSeleccionGrilla(DireccionMovimiento.arriba)
            Case Keys.Down
                MoverSeleccionGrilla(DireccionMovimiento.abajo)
            Case Keys.Delete
                If txtCodigoArt.Text = String.Empty Then BorrarLineaSeleccionada()
            Case Else
                Dim botones() As Button = {btn1, btn2, btn3, btn4, btn5, btn6, btn7, btn8, btn9, btn10, btn11, btn12}
                Dim codigos() As Integer = {kcBt1, kcBt2, kcBt3, kcBt4, kcBt5, kcBt6, kcBt7, kcBt8, kcBt9, kcBt10, kcBt11, kcBt12}
                For i As Integer = 0 To 11
                    If codigos(i) <> 0 AndAlso e.KeyCode = CType(codigos(i), Keys) Then
                        e.Handled = True
                        botones(i).PerformClick()
                        Exit For
                    End If
                Next
        End Select
    End Sub

    Private Sub btn1_Click(sender As Object, e As EventArgs) Handles btn1.Click
        AbrirBuscadorArticulos()
        txtCodigoArt.Select()
    End Sub

    Private Sub btn2_Click(sender As Object, e As EventArgs) Handles btn2.Click
        AbrirBuscadorCuentas()
        CalcularPrecios()
        txtCodigoArt.Select()
    End Sub

    Private Sub btn3_Click(sender As Object, e As EventArgs) Handles btn3.Click
        MostrarDialogCantidad()
        txtCodigoArt.Select()
    End Sub

    Private Sub btn4_Click(sender As Object, e As EventArgs) Handles btn4.Click
        CambiarFormaDePago()
        txtCodigoArt.Select()
    End Sub

    Private Sub btn5_Click(sender As Object, e As EventArgs) Handles btn5.Click
        If dtVenta Is Nothing OrElse dtVenta.Rows.Count = 0 Then Exit Sub
        MostrarDialogDescRec()
        txtCodigoArt.Select()
    End Sub

    Private Sub btn6_Click(sender As Object, e As EventArgs) Handles btn6.Click
        If busListas Is Nothing Then ConfigurarBuscadorListas()
        AbrirBuscadorListaPrecios()
        txtCodigoArt.Select()
    End Sub

    Private Sub btn7_Click(sender As Object, e As EventArgs) Handles btn7.Click
        AlternarModoConsulta(Not consultandoArticulo)
        If Not consultandoArticulo Then LimpiarArticuloPickeado()
        txtCodigoArt.Select()
    End Sub

    Private Sub btn8_Click(sender As Object, e As EventArgs) Handles btn8.Click
        If dtVenta IsNot Nothing AndAlso dtVenta.Rows.Count > 0 Then
            FrmBase.MsgBox("Termine o cancele la venta antes de cambiar el modo.", MsgBoxStyle.Information)
            Exit Sub
        End If
        CambiarModoVta()
        txtCodigoArt.Select()
    End Sub

    Private Sub btn9_Click(sender As Object, e As EventArgs) Handles btn9.Click
        MostrarDialogQR()
        txtCodigoArt.Select()
    End Sub

    Private Sub btn10_Click(sender As Object, e As EventArgs) Handles btn10.Click
        MostrarDialogGrabacion(True)
        txtCodigoArt.Select()
    End Sub

    Private Sub btn11_Click(sender As Object, e As EventArgs) Handles btn11.Click
        If dtVenta IsNot Nothing AndAlso dtVenta.Rows.Count > 0 Then
            FrmBase.MsgBox("Termine o cancele la venta antes de cerrar el turno.", MsgBoxStyle.Information)
            Exit Sub
        End If
        MostrarDialogCierreTurno()
    End Sub

    Private Sub btn12_Click(sender As Object, e As EventArgs) Handles btn12.Click
        If dtVenta Is Nothing OrElse dtVenta.Rows.Count = 0 Then Exit Sub
        If FrmBase.MsgBox("¿Cancela la venta en curso?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
        For Each fila As DataRow In dtVenta.Rows
            Dim detalle = TryCast(fila("FILA"), DataRow)
            If detalle IsNot Nothing AndAlso detalle.RowState <> DataRowState.Detached Then detalle.Delete()
        Next
        dtVenta.Rows.Clear()
        LimpiarCache()
        ReiniciarValores()
        txtCodigoArt.Select()
    End Sub

    ''' <summary>
    ''' The buttons of the form's dialogs: the quantity (its Aceptar takes the quantity for the next
    ''' article), the discount (its first button applies the general discount), and the payment
    ''' (confirm, cancel, confirm and print).
    ''' </summary>
    Private Sub dialog_BTOpciones_HizoClick(d As DataItem) Handles dialog.BTOpciones_HizoClick
        Select Case dialog.Nombre
            Case DLG_CANTIDAD
                If d.Nombre = BT_ACEPTAR Then
                    Dim cantidad = dialog.DP.items(DLG_CANTIDAD).ValDecimal
                    If cantidad > 0 Then
                        cantidadAPickear = cantidad
                        ingresandoCantidad = True
                        lblArticuloCantidad.Text = cantidad.ToString()
                    End If
                End If
                dialog.Cerrar()
            Case NOM_FRMPAGOINTEGRADO
                Select Case d.Nombre
                    Case C_F1_BT
                        GrabarVenta(False)
                    Case C_F3_BT
                        GrabarVenta(True)
                    Case Else
                        dialog.Cerrar()
                End Select
            Case Else
                If dialog.ItemsDG.Count > 0 Then
                    ' The card and plan dialogs: the first button takes the selected row.
                    If dialog.ItemsBT.IndexOf(d) = 0 Then
                        dialog_DG_CeldaDobleClick(dialog, EventArgs.Empty)
                    Else
                        dialog.Cerrar()
                    End If
                    Exit Sub
                End If
                ' The discount dialog: its first button accepts, the other cancels.
                If dialog.ItemsBT.IndexOf(d) = 0 Then
                    comproConHelper.Cab.PORDES_ = CalcularPorDtoGral()
                    comproConHelper.CalcTotArt()
                    SetTotales()
                End If
                dialog.Cerrar()
        End Select
        txtCodigoArt.Select()
    End Sub

    ''' <summary>A card (then its plan) chosen with a double click in the card dialogs.</summary>
    Private Sub dialog_DG_CeldaDobleClick(sender As Object, e As EventArgs) Handles dialog.DG_CeldaDobleClick
        If dialog.DG Is Nothing OrElse dialog.DG.FilaSeleccionada Is Nothing Then Exit Sub
        If drTarjetaSel Is Nothing Then
            drTarjetaSel = dialog.DG.FilaSeleccionada
            MostrarDialogPlanes()
        Else
            drPlanSel = dialog.DG.FilaSeleccionada
            dialog.Cerrar()
        End If
    End Sub

    ''' <summary>The currency combos of the payment dialog list the currencies.</summary>
    Private Sub dialog_DP_NecesitoComboBoxEvent(d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles dialog.DP_NecesitoComboBoxEvent
        If d.Nombre = C_MONEDA Then LlenarComboMonedas(cbo)
    End Sub

    ''' <summary>
    ''' The payment dialog opens with the sale's total to pay, a rate of 1 and the customer's balance.
    ''' </summary>
    Private Sub dialog_DP_NecesitoValorPorDefectoEvent(d As DataItem) Handles dialog.DP_NecesitoValorPorDefectoEvent
        Select Case d.Nombre
            Case C_IMPORTE
                d.Valor = comproConHelper.Cab.TOTAL_
            Case C_COTIZACION
                d.Valor = 1D
            Case C_SALDO
                d.Valor = If(comproConHelper.NroCtaCte = 0, 0D, comproConHelper.Saldo(Today, -2))
            Case C_MONEDA
                d.Valor = comproConHelper.MonedaXDefecto
        End Select
    End Sub

    Private Sub LlenarComboMonedas(cbo As Krypton.Toolkit.KryptonComboBox)
        Try
            cbo.DataSource = Ent.Query("SELECT NUMERO_, NOMBRE_ FROM MONEDAS ORDER BY NUMERO_")
            cbo.ValueMember = "NUMERO_"
            cbo.DisplayMember = "NOMBRE_"
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The shift-closing dialog's two buttons: the first closes the shift (with the Z closing when
    ''' the receipt books of the point of sale have one), the second leaves it open.
    ''' </summary>
    Private Sub DialogCierreTurno_BTOpciones_HizoClick(d As DataItem) Handles DialogCierreTurno.BTOpciones_HizoClick
        If DialogCierreTurno.ItemsBT.IndexOf(d) = 0 Then
            conCierreZ = dtTalonariosCierreZ IsNot Nothing AndAlso dtTalonariosCierreZ.Rows.Count > 0
            If FrmBase.MsgBox("¿Cierra el turno de la caja " & comproConHelper.Caja.NOMBRE_ & "?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                CerrarTurno()
            End If
        Else
            DialogCierreTurno.Cerrar()
        End If
    End Sub

    ''' <summary>The coupons counted per card add up to the manual coupon total of the shift.</summary>
    Private Sub DialogCierreTurno_DG_CambioCeldaEvent(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DialogCierreTurno.DG_CambioCeldaEvent
        Dim dt = DialogCierreTurno.Dt
        If dt Is Nothing Then Exit Sub
        Dim total As Decimal = 0
        Dim col = dt.Columns(dt.Columns.Count - 1)
        If col.DataType Is GetType(Decimal) Then
            For Each r As DataRow In dt.Rows
                total += NNDecimal(r(col))
            Next
        End If
        TotalCuponesManuales = total
    End Sub

    ''' <summary>The receipt books of the Z closing, for its combo.</summary>
    Private Sub DialogCierreTurno_DP_NecesitoComboBoxEvent(d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles DialogCierreTurno.DP_NecesitoComboBoxEvent
        If dtTalonariosCierreZ Is Nothing Then Exit Sub
        cbo.DataSource = dtTalonariosCierreZ
        If dtTalonariosCierreZ.Columns.Count > 1 Then
            cbo.ValueMember = dtTalonariosCierreZ.Columns(0).ColumnName
            cbo.DisplayMember = dtTalonariosCierreZ.Columns(1).ColumnName
        End If
    End Sub

    ''' <summary>
    ''' The shift's figures, in the order the dialog lists its text items: opening balance, cash of
    ''' the shift, and the balance to count.
    ''' </summary>
    Private Sub DialogCierreTurno_DP_NecesitoValorPorDefectoEvent(d As DataItem) Handles DialogCierreTurno.DP_NecesitoValorPorDefectoEvent
        Dim textos = DialogCierreTurno.ItemsDP.FindAll(Function(x) x.TipoControl = TiposDeControl.Texto)
        Dim valores() As Decimal = {salIni, montoEnCaja - salIni, montoEnCaja, TotalCuponesIntegrados, TotalCuponesManuales}
        Dim i = textos.IndexOf(d)
        If i >= 0 AndAlso i < valores.Length Then d.Valor = FormatCurrency(valores(i), 2)
    End Sub

#End Region

End Class
