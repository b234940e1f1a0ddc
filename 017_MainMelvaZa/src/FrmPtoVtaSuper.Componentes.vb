Partial Public Class FrmPtoVtaSuper

    ''' <summary>
    ''' Builds the point-of-sale screen with the controls the form's code uses: the header (voucher,
    ''' date and time, printer and terminal state, company logo), the customer panel, the picked
    ''' article, the article grid (or the query panel in its place), quantity and price, the totals,
    ''' the item count and the twelve function-key buttons with their captions.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.timer = New System.Windows.Forms.Timer(Me.components) With {.Interval = 1000}
        Me.timerMercadoPago = New System.Windows.Forms.Timer(Me.components) With {.Interval = 3000}
        Me.dialog = New BaseForms.Dialogos(Me.components)
        Me.FastReportes1 = New BaseForms.FastReportes(Me.components)

        Me.SuspendLayout()

        ' Header: voucher number and receipt book, date and time, device states, company logo.
        Me.lblComproNro = NuevaEtiqueta("lblComproNro", "0000-00000000", 18, True)
        Me.lblTalonario = NuevaEtiqueta("lblTalonario", "Talonario:", 10, False)
        Me.lblNombreTalonario = NuevaEtiqueta("lblNombreTalonario", "", 10, True)
        Me.TableLayoutPanel4 = NuevaTabla("TableLayoutPanel4", 2, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.lblComproNro, 0, 0)
        Me.TableLayoutPanel4.SetColumnSpan(Me.lblComproNro, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.lblTalonario, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.lblNombreTalonario, 1, 1)
        Me.pComprobante = NuevoPanel("pComprobante", Me.TableLayoutPanel4)

        Me.lblFecha = NuevaEtiqueta("lblFecha", "", 12, True)
        Me.lblHora = NuevaEtiqueta("lblHora", "", 18, True)
        Me.lblSegundos = NuevaEtiqueta("lblSegundos", "", 10, False)
        Me.tlpFechaHora = NuevaTabla("tlpFechaHora", 2, 2)
        Me.tlpFechaHora.Controls.Add(Me.lblFecha, 0, 0)
        Me.tlpFechaHora.SetColumnSpan(Me.lblFecha, 2)
        Me.tlpFechaHora.Controls.Add(Me.lblHora, 0, 1)
        Me.tlpFechaHora.Controls.Add(Me.lblSegundos, 1, 1)
        Me.pFechaHora = NuevoPanel("pFechaHora", Me.tlpFechaHora)

        Me.lblEstadoImpresora = NuevaEtiqueta("lblEstadoImpresora", "IMPRESORA", 10, True)
        Me.lblEstadoPosNet = NuevaEtiqueta("lblEstadoPosNet", "POSNET", 10, True)
        Me.tlpEstado = NuevaTabla("tlpEstado", 1, 2)
        Me.tlpEstado.Controls.Add(Me.lblEstadoImpresora, 0, 0)
        Me.tlpEstado.Controls.Add(Me.lblEstadoPosNet, 0, 1)
        Me.pEstado = NuevoPanel("pEstado", Me.tlpEstado)

        Me.imgEmpresa = New PictureBox With {.Name = "imgEmpresa", .Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom}
        Me.tlpInfo = NuevaTabla("tlpInfo", 4, 1)
        Me.tlpInfo.Controls.Add(Me.pComprobante, 0, 0)
        Me.tlpInfo.Controls.Add(Me.pFechaHora, 1, 0)
        Me.tlpInfo.Controls.Add(Me.pEstado, 2, 0)
        Me.tlpInfo.Controls.Add(Me.imgEmpresa, 3, 0)

        ' Customer.
        Me.lblNombre = NuevaEtiqueta("lblNombre", "Cliente:", 10, False)
        Me.lblClienteNombre = NuevaEtiqueta("lblClienteNombre", "", 12, True)
        Me.lblDomicilio = NuevaEtiqueta("lblDomicilio", "Domicilio:", 10, False)
        Me.lblClienteDomicilio = NuevaEtiqueta("lblClienteDomicilio", "", 10, False)
        Me.lblTelefono = NuevaEtiqueta("lblTelefono", "Teléfono:", 10, False)
        Me.lblClienteTelefono = NuevaEtiqueta("lblClienteTelefono", "", 10, False)
        Me.LblCuit = NuevaEtiqueta("LblCuit", "CUIT:", 10, False)
        Me.lblClienteCUIT = NuevaEtiqueta("lblClienteCUIT", "", 10, False)
        Me.lblClienteIVA = NuevaEtiqueta("lblClienteIVA", "", 10, True)
        Me.lblSaldo = NuevaEtiqueta("lblSaldo", "Saldo:", 10, False)
        Me.lblClienteSaldo = NuevaEtiqueta("lblClienteSaldo", "", 10, True)
        Me.lblLimite = NuevaEtiqueta("lblLimite", "Límite:", 10, False)
        Me.lblClienteLimite = NuevaEtiqueta("lblClienteLimite", "", 10, True)
        Me.Label1 = NuevaEtiqueta("Label1", "Lista:", 10, False)
        Me.lblLista = NuevaEtiqueta("lblLista", "", 10, True)
        Me.lblFormaPago = NuevaEtiqueta("lblFormaPago", "Forma de pago:", 10, False)
        Me.lblFormaPagoValor = NuevaEtiqueta("lblFormaPagoValor", "", 12, True)
        Me.tlpCliente = NuevaTabla("tlpCliente", 6, 3)
        Dim cliente() As Control = {Me.lblNombre, Me.lblClienteNombre, Me.lblDomicilio, Me.lblClienteDomicilio, Me.lblClienteIVA, Me.lblFormaPagoValor,
                                    Me.lblTelefono, Me.lblClienteTelefono, Me.LblCuit, Me.lblClienteCUIT, Me.lblFormaPago, Me.Label1,
                                    Me.lblSaldo, Me.lblClienteSaldo, Me.lblLimite, Me.lblClienteLimite, Me.lblLista, New Label}
        For i As Integer = 0 To cliente.Length - 1
            Me.tlpCliente.Controls.Add(cliente(i), i Mod 6, i \ 6)
        Next
        Me.pCliente = NuevoPanel("pCliente", Me.tlpCliente)

        ' Picked article.
        Me.lblCodigo = NuevaEtiqueta("lblCodigo", "Código:", 10, False)
        Me.lblArticuloCodigo = NuevaEtiqueta("lblArticuloCodigo", "", 12, True)
        Me.lblArticuloDescri = NuevaEtiqueta("lblArticuloDescri", "NADA PICKEADO", 16, True)
        Me.lblStock = NuevaEtiqueta("lblStock", "Stock:", 10, False)
        Me.lblArticuloStock = NuevaEtiqueta("lblArticuloStock", "", 12, True)
        Me.lblPrecioUni = NuevaEtiqueta("lblPrecioUni", "Precio unitario:", 10, False)
        Me.lblArticuloPreUni = NuevaEtiqueta("lblArticuloPreUni", "", 12, True)
        Me.lblSerial = NuevaEtiqueta("lblSerial", "", 10, False)
        Me.txtCodigoArt = New TextBox With {.Name = "txtCodigoArt", .Dock = DockStyle.Fill, .Font = New Font("Microsoft Sans Serif", 16, FontStyle.Bold)}
        Me.tlpArticulo = NuevaTabla("tlpArticulo", 4, 3)
        Me.tlpArticulo.Controls.Add(Me.txtCodigoArt, 0, 0)
        Me.tlpArticulo.SetColumnSpan(Me.txtCodigoArt, 2)
        Me.tlpArticulo.Controls.Add(Me.lblCodigo, 2, 0)
        Me.tlpArticulo.Controls.Add(Me.lblArticuloCodigo, 3, 0)
        Me.tlpArticulo.Controls.Add(Me.lblArticuloDescri, 0, 1)
        Me.tlpArticulo.SetColumnSpan(Me.lblArticuloDescri, 4)
        Me.tlpArticulo.Controls.Add(Me.lblStock, 0, 2)
        Me.tlpArticulo.Controls.Add(Me.lblArticuloStock, 1, 2)
        Me.tlpArticulo.Controls.Add(Me.lblPrecioUni, 2, 2)
        Me.tlpArticulo.Controls.Add(Me.lblArticuloPreUni, 3, 2)
        Me.gpArticulo = NuevoGradiente("gpArticulo", Me.tlpArticulo)

        ' Article grid, bound by the form to the voucher's lines; the query panel takes its place
        ' while an article is being looked up.
        Me.CODIGO = NuevaColumna("CODIGO", "Código", 15)
        Me.DESCRI = NuevaColumna("DESCRI", "Descripción", 45)
        Me.PREUNI = NuevaColumna("PREUNI", "Precio", 14)
        Me.CANTID = NuevaColumna("CANTID", "Cantidad", 12)
        Me.SUBTOT = NuevaColumna("SUBTOT", "Subtotal", 14)
        Me.dgvArticulos = New DataGridView With {.Name = "dgvArticulos", .Dock = DockStyle.Fill, .AllowUserToAddRows = False,
                                                  .AllowUserToDeleteRows = False, .ReadOnly = True, .MultiSelect = False,
                                                  .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .RowHeadersVisible = False,
                                                  .AutoGenerateColumns = False, .BackgroundColor = Color.White}
        Me.dgvArticulos.Columns.AddRange(New DataGridViewColumn() {Me.CODIGO, Me.DESCRI, Me.PREUNI, Me.CANTID, Me.SUBTOT})
        Me.lblInfoConsultandoArticulo = NuevaEtiqueta("lblInfoConsultandoArticulo", "CONSULTA DE ARTÍCULO: pase el código para ver su precio y stock", 14, False)
        Me.lblInfoConsultandoArticulo.TextAlign = ContentAlignment.MiddleCenter
        Me.pInfoConsultandoArticulo = NuevoPanel("pInfoConsultandoArticulo", Me.lblInfoConsultandoArticulo)
        Me.pInfoConsultandoArticulo.Visible = False

        ' Quantity and price of the picked article.
        Me.lblCantidad = NuevaEtiqueta("lblCantidad", "Cantidad:", 12, False)
        Me.lblArticuloCantidad = NuevaEtiqueta("lblArticuloCantidad", "", 20, True)
        Me.lblSubtotal = NuevaEtiqueta("lblSubtotal", "Importe:", 12, False)
        Me.lblArticuloPrecio = NuevaEtiqueta("lblArticuloPrecio", "", 20, True)
        Me.lblArticuloSubTotal = NuevaEtiqueta("lblArticuloSubTotal", "", 10, False)
        Me.tlpCantidadPrecio = NuevaTabla("tlpCantidadPrecio", 4, 1)
        Me.tlpCantidadPrecio.Controls.Add(Me.lblCantidad, 0, 0)
        Me.tlpCantidadPrecio.Controls.Add(Me.lblArticuloCantidad, 1, 0)
        Me.tlpCantidadPrecio.Controls.Add(Me.lblSubtotal, 2, 0)
        Me.tlpCantidadPrecio.Controls.Add(Me.lblArticuloPrecio, 3, 0)
        Me.gpCantidadPrecio = NuevoGradiente("gpCantidadPrecio", Me.tlpCantidadPrecio)

        ' Totals.
        Me.lblSubtotalMonto = NuevaEtiqueta("lblSubtotalMonto", "", 14, True)
        Me.lblImpuestos = NuevaEtiqueta("lblImpuestos", "Impuestos:", 12, False)
        Me.lblImpuestosMonto = NuevaEtiqueta("lblImpuestosMonto", "", 14, True)
        Me.lblDescRec = NuevaEtiqueta("lblDescRec", "Desc./Rec.:", 12, False)
        Me.lblDescRecMonto = NuevaEtiqueta("lblDescRecMonto", "", 14, True)
        Me.lblTotal = NuevaEtiqueta("lblTotal", "TOTAL:", 20, True)
        Me.lblTotalMonto = NuevaEtiqueta("lblTotalMonto", "", 30, True)
        Me.tlpTotal = NuevaTabla("tlpTotal", 2, 4)
        Me.tlpTotal.Controls.Add(NuevaEtiqueta("lblSubtotalTitulo", "Subtotal:", 12, False), 0, 0)
        Me.tlpTotal.Controls.Add(Me.lblSubtotalMonto, 1, 0)
        Me.tlpTotal.Controls.Add(Me.lblImpuestos, 0, 1)
        Me.tlpTotal.Controls.Add(Me.lblImpuestosMonto, 1, 1)
        Me.tlpTotal.Controls.Add(Me.lblDescRec, 0, 2)
        Me.tlpTotal.Controls.Add(Me.lblDescRecMonto, 1, 2)
        Me.tlpTotal.Controls.Add(Me.lblTotal, 0, 3)
        Me.tlpTotal.Controls.Add(Me.lblTotalMonto, 1, 3)
        Me.gpTotal = NuevoGradiente("gpTotal", Me.tlpTotal)

        ' Item count and logo.
        Me.lblItems = NuevaEtiqueta("lblItems", "Items:", 12, False)
        Me.lblItemsCantidad = NuevaEtiqueta("lblItemsCantidad", "0", 20, True)
        Me.tlpItems = NuevaTabla("tlpItems", 2, 1)
        Me.tlpItems.Controls.Add(Me.lblItems, 0, 0)
        Me.tlpItems.Controls.Add(Me.lblItemsCantidad, 1, 0)
        Me.gpItems = NuevoGradiente("gpItems", Me.tlpItems)
        Me.PictureBox1 = New PictureBox With {.Name = "PictureBox1", .Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom}
        Me.tlpItemsYSabioLogo = NuevaTabla("tlpItemsYSabioLogo", 2, 1)
        Me.tlpItemsYSabioLogo.Controls.Add(Me.gpItems, 0, 0)
        Me.tlpItemsYSabioLogo.Controls.Add(Me.PictureBox1, 1, 0)

        ' Function keys: a button and a caption for each of F1 to F12, in two rows of six.
        Me.btn1 = NuevoBoton("btn1") : Me.btn2 = NuevoBoton("btn2") : Me.btn3 = NuevoBoton("btn3") : Me.btn4 = NuevoBoton("btn4")
        Me.btn5 = NuevoBoton("btn5") : Me.btn6 = NuevoBoton("btn6") : Me.btn7 = NuevoBoton("btn7") : Me.btn8 = NuevoBoton("btn8")
        Me.btn9 = NuevoBoton("btn9") : Me.btn10 = NuevoBoton("btn10") : Me.btn11 = NuevoBoton("btn11") : Me.btn12 = NuevoBoton("btn12")
        Me.lblBtn1 = NuevaEtiqueta("lblBtn1", "", 8, True) : Me.lblBtn2 = NuevaEtiqueta("lblBtn2", "", 8, True)
        Me.lblBtn3 = NuevaEtiqueta("lblBtn3", "", 8, True) : Me.lblBtn4 = NuevaEtiqueta("lblBtn4", "", 8, True)
        Me.lblBtn5 = NuevaEtiqueta("lblBtn5", "", 8, True) : Me.lblBtn6 = NuevaEtiqueta("lblBtn6", "", 8, True)
        Me.lblBtn7 = NuevaEtiqueta("lblBtn7", "", 8, True) : Me.lblBtn8 = NuevaEtiqueta("lblBtn8", "", 8, True)
        Me.lblBtn9 = NuevaEtiqueta("lblBtn9", "", 8, True) : Me.lblBtn10 = NuevaEtiqueta("lblBtn10", "", 8, True)
        Me.lblBtn11 = NuevaEtiqueta("lblBtn11", "", 8, True) : Me.lblBtn12 = NuevaEtiqueta("lblBtn12", "", 8, True)
        Dim botones() As Button = {btn1, btn2, btn3, btn4, btn5, btn6, btn7, btn8, btn9, btn10, btn11, btn12}
        Dim leyendas() As Label = {lblBtn1, lblBtn2, lblBtn3, lblBtn4, lblBtn5, lblBtn6, lblBtn7, lblBtn8, lblBtn9, lblBtn10, lblBtn11, lblBtn12}
        Me.tlpBotonera = NuevaTabla("tlpBotonera", 6, 4)
        For i As Integer = 0 To 11
            botones(i).Text = "F" & (i + 1).ToString
            Me.tlpBotonera.Controls.Add(botones(i), i Mod 6, (i \ 6) * 2)
            Me.tlpBotonera.Controls.Add(leyendas(i), i Mod 6, (i \ 6) * 2 + 1)
            leyendas(i).TextAlign = ContentAlignment.TopCenter
        Next
        Me.pBotonera = NuevoPanel("pBotonera", Me.tlpBotonera)

        ' The whole screen: left column with header, customer, article, grid and quantity; right
        ' column with totals, items and keys.
        Me.tlpPrincipal = New TableLayoutPanel With {.Name = "tlpPrincipal", .Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 5}
        Me.tlpPrincipal.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 65))
        Me.tlpPrincipal.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 35))
        Me.tlpPrincipal.RowStyles.Add(New RowStyle(SizeType.Absolute, 80))
        Me.tlpPrincipal.RowStyles.Add(New RowStyle(SizeType.Absolute, 90))
        Me.tlpPrincipal.RowStyles.Add(New RowStyle(SizeType.Absolute, 110))
        Me.tlpPrincipal.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Me.tlpPrincipal.RowStyles.Add(New RowStyle(SizeType.Absolute, 60))
        Dim grilla As New Panel With {.Name = "pGrilla", .Dock = DockStyle.Fill}
        grilla.Controls.Add(Me.dgvArticulos)
        grilla.Controls.Add(Me.pInfoConsultandoArticulo)
        Me.tlpPrincipal.Controls.Add(Me.tlpInfo, 0, 0)
        Me.tlpPrincipal.SetColumnSpan(Me.tlpInfo, 2)
        Me.tlpPrincipal.Controls.Add(Me.pCliente, 0, 1)
        Me.tlpPrincipal.SetColumnSpan(Me.pCliente, 2)
        Me.tlpPrincipal.Controls.Add(Me.gpArticulo, 0, 2)
        Me.tlpPrincipal.Controls.Add(Me.gpTotal, 1, 2)
        Me.tlpPrincipal.SetRowSpan(Me.gpTotal, 2)
        Me.tlpPrincipal.Controls.Add(grilla, 0, 3)
        Me.tlpPrincipal.Controls.Add(Me.gpCantidadPrecio, 0, 4)
        Me.tlpPrincipal.Controls.Add(Me.tlpItemsYSabioLogo, 1, 4)

        Dim derecha As New TableLayoutPanel With {.Name = "tlpDerecha", .Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 2}
        derecha.RowStyles.Add(New RowStyle(SizeType.Percent, 45))
        derecha.RowStyles.Add(New RowStyle(SizeType.Percent, 55))
        Me.tlpPrincipal.Controls.Remove(Me.gpTotal)
        derecha.Controls.Add(Me.gpTotal, 0, 0)
        derecha.Controls.Add(Me.pBotonera, 0, 1)
        Me.tlpPrincipal.Controls.Add(derecha, 1, 2)
        Me.tlpPrincipal.SetRowSpan(derecha, 2)

        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(1280, 760)
        Me.Panel1.Controls.Add(Me.tlpPrincipal)
        Me.KeyPreview = True
        Me.Name = "FrmPtoVtaSuper"
        Me.Text = "Punto de venta"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Every label fills its cell with AutoSize off, so its size comes from its cell and not its
    ''' text. The font size comes from the caller, and negrita picks bold over regular. Text sits
    ''' middle-left unless the caller changes TextAlign afterwards.
    ''' </summary>
    Private Shared Function NuevaEtiqueta(nombre As String, texto As String, tamaño As Single, negrita As Boolean) As Label
        Return New Label With {.Name = nombre, .Text = texto, .Dock = DockStyle.Fill, .AutoSize = False,
                               .TextAlign = ContentAlignment.MiddleLeft,
                               .Font = New Font("Microsoft Sans Serif", tamaño, If(negrita, FontStyle.Bold, FontStyle.Regular))}
    End Function

    ''' <summary>
    ''' Splits the table into equal percentage shares. For 6 columns and 4 rows, each column gets
    ''' 100/6 ≈ 16.67% and each row 25%.
    ''' </summary>
    Private Shared Function NuevaTabla(nombre As String, columnas As Integer, filas As Integer) As TableLayoutPanel
        Dim t As New TableLayoutPanel With {.Name = nombre, .Dock = DockStyle.Fill, .ColumnCount = columnas, .RowCount = filas}
        For i As Integer = 1 To columnas
            t.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F / columnas))
        Next
        For i As Integer = 1 To filas
            t.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F / filas))
        Next
        Return t
    End Function

    ''' <summary>
    ''' Wraps one control in a bordered panel that fills its cell. The header, customer, grid-query
    ''' and key boxes use it, unlike the borderless gradient boxes below.
    ''' </summary>
    Private Shared Function NuevoPanel(nombre As String, contenido As Control) As Panel
        Dim p As New Panel With {.Name = nombre, .Dock = DockStyle.Fill, .BorderStyle = BorderStyle.FixedSingle}
        p.Controls.Add(contenido)
        Return p
    End Function

    Private Shared Function NuevoGradiente(nombre As String, contenido As Control) As BaseForms.GradientPanel
        Dim p As New BaseForms.GradientPanel With {.Name = nombre, .Dock = DockStyle.Fill}
        p.Controls.Add(contenido)
        Return p
    End Function

    ''' <summary>
    ''' FillWeight is relative among Fill columns. The grid's weights 15, 45, 14, 12 and 14 add to
    ''' 100, so the description takes 45% of the width.
    ''' </summary>
    Private Shared Function NuevaColumna(nombre As String, titulo As String, peso As Single) As DataGridViewTextBoxColumn
        Return New DataGridViewTextBoxColumn With {.Name = nombre, .HeaderText = titulo, .FillWeight = peso,
                                                   .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill, .ReadOnly = True}
    End Function

    ''' <summary>
    ''' TabStop is off, so tabbing never lands on the function-key buttons.
    ''' </summary>
    Private Shared Function NuevoBoton(nombre As String) As Button
        Return New Button With {.Name = nombre, .Dock = DockStyle.Fill, .TabStop = False,
                                .Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)}
    End Function

End Class
