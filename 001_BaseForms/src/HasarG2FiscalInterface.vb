Imports System.Data
Imports hfl.argentina
Imports BE_Comprobantes
Imports Comunes

Namespace BaseForms
Public Class HasarG2FiscalInterface
#Disable Warning
  Implements IFiscal
#Enable Warning

  Dim WithEvents Ofh As HasarImpresoraFiscalRG3561

  Sub New(ByVal NroIP As String)
    Try
      nroip_ = NroIP
      Ofh = New HasarImpresoraFiscalRG3561
    Catch ex As Exception
      ' Any failure while creating the library object is rethrown with the original as the inner
      ' exception.
      Throw New Exception("No se ha encontrado la interfase con la Controladora fiscal", ex)
    End Try
  End Sub

  ' Ofh_EventoImpresora
  Private Sub Ofh_EventoImpresora(ByVal printer As Estados_Fiscales_RG3561.EstadoImpresora) _
    Handles Ofh.eventoImpresora
    Dim s As String = ""
    If (printer.getCajonAbierto) Then s &= "Gaveta Abierta."
    If (printer.getErrorImpresora) Then s &= "Error Impresora."
    If (printer.getFaltaPapelJournal Or printer.getFaltaPapelReceipt) Then s &= "Falta Papel."
    If (printer.getImpresoraOcupada) Then s &= "Impresora Ocupada."
    If (printer.getImpresoraOffLine) Then s &= "Impresora Off line."
    If (printer.getTapaAbierta) Then s &= "Tapa Abierta."
    ' Messages are joined with no separator, for example "Gaveta Abierta.Tapa Abierta.". HayError
    ' is raised only when at least one flag is set.
    If (s <> "") Then RaiseEvent HayError("Impresora", s)
  End Sub

  Private Sub Ofh_ComandoEnProceso() _
  Handles Ofh.eventoComandoEnProceso
  End Sub

  Private Sub Ofh_ComandoProcesado() _
Handles Ofh.eventoComandoProcesado
  End Sub

  Public Event HayError(ByVal source As String, ByVal mensaje As String) Implements IFiscal.HayError
  Public Event HayAviso(ByVal source As String, ByVal mensaje As String) Implements IFiscal.HayAviso

  Private puerto_ As String = "" 'puerto
  Private nroip_ As String = ""
  Private velocidad_ As Integer = 9600 'velocidad
  Private CCon_ As BEComproCon

  Public Property Puerto() As String Implements IFiscal.Puerto
    Get
      Return puerto_
    End Get
    Set(ByVal value As String)
      puerto_ = value
    End Set
  End Property

  Public Property Velocidad() As Integer Implements IFiscal.Velocidad
    Get
      Return velocidad_
    End Get
    Set(ByVal value As Integer)
      velocidad_ = value
    End Set
  End Property

  Private TicketsEnFacturaB_ As Boolean = False

  Public Property TicketsEnFacturaB() As Boolean Implements IFiscal.TicketsEnFacturaB
    Get
      Return TicketsEnFacturaB_
    End Get
    Set(ByVal value As Boolean)
      TicketsEnFacturaB_ = value
    End Set
  End Property

  Private LimiteTicketB_ As Decimal
  Public Property LimiteTicketB() As Decimal Implements IFiscal.LimiteTicketB
    Get
      Return LimiteTicketB_
    End Get
    Set(ByVal value As Decimal)
      LimiteTicketB_ = value
    End Set
  End Property

  Private LimiteFacturaA_ As Decimal
  Public Property LimiteFacturaA() As Decimal Implements IFiscal.LimiteFacturaA
    Get
      Return LimiteFacturaA_
    End Get
    Set(ByVal value As Decimal)
      LimiteFacturaA_ = value
    End Set
  End Property

  Public Sub GeneraReportesPorFechas(ByVal desde As Date, ByVal hasta As Date, ByVal strPath As String) Implements IFiscal.GeneraReportesPorFechas

  End Sub

  Public Sub GeneraReportesPendientes(ByVal strPath As String) Implements IFiscal.GeneraReportesPendientes

  End Sub

  Public Property CCon() As BEComproCon Implements IFiscal.CCon
    Get
      Return CCon_
    End Get
    Set(ByVal value As BEComproCon)
      CCon_ = value
    End Set
  End Property

  Public Property NroIP() As String Implements IFiscal.NroIP
    Get
      Return nroip_
    End Get
    Set(ByVal value As String)
      nroip_ = value
    End Set
  End Property

  Public Sub SetEncabezado(ByVal linea As Integer, ByVal texto As String) Implements IFiscal.SetEncabezado
    ' Header lines are bold, not centered, and go to the ticket station.
    Dim attr As New hfl.argentina.Hasar_Funcs.AtributosDeTexto()
    attr.setNegrita(True)
    attr.setCentrado(False)

    Ofh.ConfigurarZona(linea, attr, texto, HasarImpresoraFiscalRG3561.TiposDeEstacion.TFT_Ticket, HasarImpresoraFiscalRG3561.ZonasDeLineasDeUsuario.Header)
  End Sub

  Public Sub SetCola(ByVal linea As Integer, ByVal texto As String) Implements IFiscal.SetCola
    ' Footer lines use the same attributes as the header and go to the ticket station.
    Dim attr As New hfl.argentina.Hasar_Funcs.AtributosDeTexto()
    attr.setNegrita(True)
    attr.setCentrado(False)

    Ofh.ConfigurarZona(linea, attr, texto, HasarImpresoraFiscalRG3561.TiposDeEstacion.TFT_Ticket, HasarImpresoraFiscalRG3561.ZonasDeLineasDeUsuario.Footer)
  End Sub

  Public Sub CierreX() Implements IFiscal.CierreX
    Ofh.CerrarJornadaFiscal(HasarImpresoraFiscalRG3561.TipoReporte.CierreX)
  End Sub

  Public Sub CierreZ() Implements IFiscal.CierreZ
    Ofh.CerrarJornadaFiscal(HasarImpresoraFiscalRG3561.TipoReporte.CierreZ)
  End Sub

  Public Sub TiroComando(ByVal strcmd As String) Implements IFiscal.TiroComando
  End Sub

  Public Sub AbroCajon() Implements IFiscal.AbroCajon
    'ESTO NUNCA DEBE DEJAR DE FUNCIONAR,SINO PODEMOS MATAR A ALGUIEN
    Ofh.AbrirCajonDinero()
  End Sub

  Public Function UltimoNroFacA() As Integer Implements IFiscal.UltimoNroFacA
    Return Ofh.ConsultarEstado(HasarImpresoraFiscalRG3561.TiposComprobante.Factura_A).getNumeroUltimoComprobante
  End Function

  Public Function UltimoNroFacB() As Integer Implements IFiscal.UltimoNroFacB
    Return Ofh.ConsultarEstado(HasarImpresoraFiscalRG3561.TiposComprobante.Factura_B).getNumeroUltimoComprobante
  End Function

  Public Function UltimoNroNCRA() As Integer Implements IFiscal.UltimoNroNCRA
    Return Ofh.ConsultarEstado(HasarImpresoraFiscalRG3561.TiposComprobante.NotaCreditoA).getNumeroUltimoComprobante
  End Function

  Public Function UltimoNroNCRB() As Integer Implements IFiscal.UltimoNroNCRB
     Return Ofh.ConsultarEstado(HasarImpresoraFiscalRG3561.TiposComprobante.Nota_De_Credito_B).getNumeroUltimoComprobante
  End Function
  Public Function UltimoTicket() As Integer Implements IFiscal.UltimoTicket
     Return Ofh.ConsultarEstado(HasarImpresoraFiscalRG3561.TiposComprobante.Tique).getNumeroUltimoComprobante
  End Function

  Public Function NumeroActual() As Integer Implements IFiscal.NumeroActual
    Dim n As Long
    ' NroCompro returns -1 for any type other than the five it lists. GetIDComprobante returns -1
    ' when the letter is neither A nor B. CCon must be set before this is called.
    n = NroCompro(Me.GetIDComprobante(), Me.CCon.Codigo & " " & Me.CCon.Letra)
    Dim estadoFiscal As HasarImpresoraFiscalRG3561.RespuestaConsultarEstado = Ofh.ConsultarEstado()
    NumeroActual = n
  End Function

  Public Function PtoVta() As Integer Implements IFiscal.PtoVta
    'ESTO NUNCA DEBE DEJAR DE FUNCIONAR,SINO PODEMOS MATAR A ALGUIEN 
    Dim c As String = ""
    Return Ofh.ConsultarDatosInicializacion.getNumeroPos
  End Function

  Public Function EstaLista() As Boolean Implements IFiscal.EstaLista
    Dim EstadoImpreora As Estados_Fiscales_RG3561.EstadoImpresora
    EstadoImpreora = Ofh.ObtenerUltimoEstadoImpresora
    ' Only the error and offline flags block printing. Missing paper, an open cover or a busy
    ' printer still report ready. This reads ObtenerUltimoEstadoImpresora rather than issuing
    ' ConsultarEstado.
    If EstadoImpreora.getErrorImpresora() = False AndAlso EstadoImpreora.getImpresoraOffLine = False Then
      EstaLista = True
    Else
      EstaLista = False
    End If
  End Function

  Public Function EstaEnProceso() As Boolean Implements IFiscal.EstaEnProceso
    Dim EstadoFiscal As HasarImpresoraFiscalRG3561.RespuestaConsultarEstado

    EstadoFiscal = Ofh.ConsultarEstado()
    EstaEnProceso = EstadoFiscal.getEstadoInterno() = HasarImpresoraFiscalRG3561.EstadosFiscales.ComprobanteEnCurso
  End Function

  Public Function SubtotalNeto() As Decimal Implements IFiscal.SubtotalNeto
    ' Same scaling as Total: a base of 50000 becomes 500.00.
    Return NNDecimal(Ofh.ConsultarSubtotal.getMontoBase() / 100.0)
  End Function

  Public Function Total() As Decimal Implements IFiscal.Total
    ' The printer subtotal is divided by 100, so a reading of 123456 becomes 1234.56.
    Return NNDecimal(Ofh.ConsultarSubtotal.getSubtotal() / 100.0)
  End Function


  Public Function GetEncabezado(ByVal linea As Integer) As String Implements IFiscal.GetEncabezado
    Return Me.Ofh.ConsultarZona(linea, HasarImpresoraFiscalRG3561.TiposDeEstacion.TFT_Ticket, HasarImpresoraFiscalRG3561.ZonasDeLineasDeUsuario.Header).getDescripcion()
  End Function

  Public Function GetCola(ByVal linea As Integer) As String Implements IFiscal.GetCola
    Return Me.Ofh.ConsultarZona(linea, HasarImpresoraFiscalRG3561.TiposDeEstacion.TFT_Ticket, HasarImpresoraFiscalRG3561.ZonasDeLineasDeUsuario.Footer).getDescripcion()
  End Function

  Public Function IniciarConexion() As Boolean Implements IFiscal.IniciarConexion
    'Abre la conexion con la impresora
    'durante todo el dia de atencion sigue el dialogo con el monitor

    If NNInt32(Me.Puerto) > 0 Then
      ' The port is passed only when Puerto converts to a positive integer. Otherwise the
      ' library's own conectar overload without a port is used.
      Ofh.conectar(Me.NroIP, CInt(Me.Puerto))
    Else
      Ofh.conectar(Me.NroIP)
    End If

    ' True is returned whenever conectar returns.
    IniciarConexion = True
  End Function

  Public Function DatosCliente() As Boolean Implements IFiscal.DatosCliente
    Dim d As String = ""
    With Me.CCon.Tit
      ' ",Tel:" and the phone are appended only when a phone is present.
      d = .DOMICI_ & " " & .BARRIO_ & IIf(.TELEFO_ <> "", ",Tel:" & .TELEFO_, "")
      ' Hyphens are stripped from the CUIT, so "20-12345678-9" is sent as "20123456789".
      Ofh.CargarDatosCliente(Me.CCon.Cab.TITULA_, .CUIT_.Replace("-", ""), RespIVA(.REGIVA_), TipDoc(.IDENTI_), d, "", "", "")
    End With
    DatosCliente = True
  End Function

  Public Function InicioComprobante() As Boolean Implements IFiscal.InicioComprobante
    'verificamos que venga un comprobante de cliente 9, o que sea un ticket en factura b y que exista un cliente, si estan completos los datos del cliente
    Dim GrabaCliente As Boolean
    GrabaCliente = False
    ' Customer data is sent for any non-final-consumer, when TicketsEnFacturaB is on, or for FC-B
    ' and NC-B labels. A final consumer on any other label opens the document with no customer
    ' loaded.
    If Not Me.CCon.EsConsumidorFinal Or Me.TicketsEnFacturaB Or (Me.CCon.Com.ETIQUE_ = "FC-B") Or (Me.CCon.Com.ETIQUE_ = "NC-B") Then
      GrabaCliente = True
    End If
    If GrabaCliente = True Then
      'ARMAR el string para dir
      DatosCliente()
    End If
    Ofh.AbrirDocumento(GetIDComprobante())
    InicioComprobante = True
  End Function

  Private Function AlphaDescri(ByVal s As String) As String
    ' Every character outside A-Z, a-z, 0-9, hyphen, dot and space becomes a space. For example,
    ' "Año 2%" becomes "A o 2 ".
    AlphaDescri = System.Text.RegularExpressions.Regex.Replace(s, "[^a-zA-Z0-9-. ]{1}", " ")
  End Function

  Public Function ImprimeItem(ByVal r As DataRow) As Boolean Implements IFiscal.ImprimeItem
    Dim importe As Decimal
    Dim str As String, strcod As String
    Dim Cantidad As String, Precio As Decimal, Ali As Double

    ' The gross amount IMPBRU is sent when IVA is discriminated, the customer is not a final
    ' consumer, TicketsEnFacturaB is on or the label is FC-B or NC-B. Otherwise PRECIO plus IVA1
    ' is sent.
    If Me.CCon.DiscrIVA() Or Not Me.CCon.EsConsumidorFinal() Or TicketsEnFacturaB = True Or Me.CCon.Com.ETIQUE_ = "FC-B" Or Me.CCon.Com.ETIQUE_ = "NC-B" Then
      importe = NNDecimal(r.Item("IMPBRU"))
    Else
      importe = NNDecimal(r.Item("PRECIO")) + NNDecimal(r.Item("IVA1"))
    End If
    ' The amount and quantity are always sent as absolute values, so a negative row is printed
    ' with a positive sign.
    importe = Math.Abs(importe)
    ' DESCRI and the filtered DETALL are joined with no separator between them.
    str = NNString(r.Item("DESCRI")).Trim & AlphaDescri(NNString(r.Item("DETALL")).Trim)
    strcod = NNString(r.Item("CODDET")).Trim
    Cantidad = System.Math.Abs(NNDecimal(r.Item("CANTID")))
    Precio = NNDecimal(r.Item("PRECIO"))
    Ali = CDbl(NNDecimal(r.Item("IVA1")))


    ' These notices are raised before ImprimirItem, so listeners still see the item data if
    ' printing it throws.
    RaiseEvent HayAviso("DESCRI", "CItm>" + strcod)
    RaiseEvent HayAviso("DETALL", "item>" + str)
    RaiseEvent HayAviso("CANTID", "Cantidad>" + Cantidad)
    RaiseEvent HayAviso("ImprimeItem", "importe>" + CStr(importe))

    Ofh.ImprimirItem(str, CDbl(Cantidad), CDbl(importe), HasarImpresoraFiscalRG3561.CondicionesIVA.IVA_INCLUIDO, CDbl(Precio), HasarImpresoraFiscalRG3561.ModosDeMonto.Estandard, _
      HasarImpresoraFiscalRG3561.ModosDeImpuestosInternos.Neto, Ali, HasarImpresoraFiscalRG3561.ModosDeDisplay.Estandard, HasarImpresoraFiscalRG3561.ModosDePrecio.Unitario, strcod)

    ImprimeItem = True
  End Function

  Public Function ImprimeTextoExtra(ByVal s As String) As Boolean Implements IFiscal.ImprimeTextoExtra
    Dim attr As New hfl.argentina.Hasar_Funcs.AtributosDeTexto()
    attr.setNegrita(False)
    ' Extra fiscal text is centered and not bold.
    attr.setCentrado(True)

    Ofh.ImprimirTextoFiscal(attr, s)

    ImprimeTextoExtra = True
  End Function

  Public Function ImprimoPercepciones() As Boolean Implements IFiscal.ImprimoPercepciones
    'IMPRIMIR OTRO TRIBUTO
    If Me.CCon.Cab.RETIVA_ > 0 Then
      Ofh.ImprimirOtrosTributos(HasarImpresoraFiscalRG3561.TiposTributos.ImpuestosNacionales, "Imp.Nac.", CDbl(Me.CCon.Cab.DEDNOG_), CDbl(Me.CCon.Cab.RETIVA_))
    End If
    If Me.CCon.Cab.RETDGR_ > 0 Then
      Ofh.ImprimirOtrosTributos(HasarImpresoraFiscalRG3561.TiposTributos.ImpuestosProvinciales, "Imp.Pcial.", CDbl(Me.CCon.Cab.DEDNET_), CDbl(Me.CCon.Cab.RETDGR_))
    End If
    If Me.CCon.Cab.RETGAN_ > 0 Then
      Ofh.ImprimirOtrosTributos(HasarImpresoraFiscalRG3561.TiposTributos.ImpuestosMunicipales, "Imp.Muni.", CDbl(Me.CCon.Cab.DEDNE2_), CDbl(Me.CCon.Cab.RETGAN_))
    End If
    ImprimoPercepciones = True
  End Function

  Public Function ImprimoDescuentos() As Boolean Implements IFiscal.ImprimoDescuentos
    ' The sign of PORDES_ picks the label: positive is "Desc." and negative is "Rec.". Zero or an
    ' empty STRDES_ prints nothing, and DESCUE_ is passed unchanged in both cases.
    If Me.CCon.Cab.PORDES_ > 0 And Me.CCon.Cab.STRDES_ <> "" Then
      Ofh.ImprimirDescuentoItem("Desc.", CDbl(Me.CCon.Cab.DESCUE_), HasarImpresoraFiscalRG3561.ModosDeDisplay.Estandard, HasarImpresoraFiscalRG3561.ModosDePrecio.Unitario)
    End If
    If Me.CCon.Cab.PORDES_ < 0 And Me.CCon.Cab.STRDES_ <> "" Then
      Ofh.ImprimirDescuentoItem("Rec.", CDbl(Me.CCon.Cab.DESCUE_), HasarImpresoraFiscalRG3561.ModosDeDisplay.Estandard, HasarImpresoraFiscalRG3561.ModosDePrecio.Unitario)
    End If
    ImprimoDescuentos = True
  End Function

  Public Function ImprimoPagos() As Boolean Implements IFiscal.ImprimoPagos
    ' FORPAG_ 1 prints up to three payments, each only when its amount is above zero. If all three
    ' are zero, no payment is printed. Any other FORPAG_ prints a single "Cta" payment for TOTAL_.
    If Me.CCon.Cab.FORPAG_ = 1 Then
      If Me.CCon.Cab.EFECTI_ > 0 Then
        Ofh.ImprimirPago("Efe", CDbl(Me.CCon.Cab.EFECTI_), HasarImpresoraFiscalRG3561.ModosDePago.Ultimo_vuelto_en_efectivo)
      End If
      If Me.CCon.Cab.TARCRE_ > 0 Then
        Ofh.ImprimirPago("Ckc", CDbl(Me.CCon.Cab.TARCRE_), HasarImpresoraFiscalRG3561.ModosDePago.Ultimo_vuelto_en_efectivo)
      End If
      If Me.CCon.Cab.TARDEB_ > 0 Then
        Ofh.ImprimirPago("Ckd", CDbl(Me.CCon.Cab.TARDEB_), HasarImpresoraFiscalRG3561.ModosDePago.Ultimo_vuelto_en_efectivo)
      End If
    Else
      Ofh.ImprimirPago("Cta", CDbl(Me.CCon.Cab.TOTAL_), HasarImpresoraFiscalRG3561.ModosDePago.Ultimo_vuelto_en_efectivo)
    End If
    ImprimoPagos = True
  End Function

  Public Function FinComprobante() As Boolean Implements IFiscal.FinComprobante
    Dim s1, s2, s3 As String, tbc As Decimal

    Dim tbasecero As Decimal, ret As Decimal


    If Me.CCon.EN.PH.Setear("CAJFIS") Then
      ' These lines are written only when the CAJFIS parameter has NUMER1_ 27743 and the letter is
      ' B.
      If (Me.CCon.EN.PH.NUMER1_ = 27743) AndAlso (Me.CCon.Letra = "B") Then
        'si imprimo una comprobante B en la 27743 es para hacer impresiones de pruebas.
        tbasecero = Decimal.Add(Me.CCon.Cab.IVA1_, Me.CCon.Cab.IVA2_)
        tbc = CDec(tbasecero.ToString)

        ret = Decimal.Add(Decimal.Add(Me.CCon.Cab.RETDGR_, Me.CCon.Cab.RETGAN_), Me.CCon.Cab.RETIVA_)
        'tasa cero
        s1 = "Base 2,5"
        ' IVA1 plus IVA2 of 1234.5 and 0 gives "Base=0001234.50". The decimal separator follows
        ' the current culture.
        s2 = "Base=" & tbc.ToString("0000000.00")
        s3 = "Per=" & ret.ToString("0000000.00")
        SetCola(1, s1)
        SetCola(2, s2)
        SetCola(3, s3)

      End If
    End If
    ' The footer lines are cleared only after CerrarDocumento returns, so the test lines stay off
    ' the next document. If the close throws, the clearing does not run.
    Ofh.CerrarDocumento()

    Me.SetCola(1, "")
    Me.SetCola(2, "")
    Me.SetCola(3, "")
    FinComprobante = True
  End Function

  Public Function CancelaComprobante() As Boolean Implements IFiscal.CancelaComprobante
    ' A printer that cannot cancel, such as a disconnected one, gives False.
    Try
      Ofh.Cancelar()
    Catch
      Return False
    End Try
    CancelaComprobante = True
  End Function

  Public Function FinConexion() As Boolean Implements IFiscal.FinConexion
    Return True
  End Function

  Public Function ImprimeComprobante() As Boolean Implements IFiscal.ImprimeComprobante
    'todo aquello que es necesario para dar por terminado el comprobante y que no puede fallar
    Dim Det As DataTable, c As DataRow
    Dim ImpRec As Decimal


    Try

      'debe primero conectarse
      'no siempre es cuya conexion porque hay impresoras fiscales que estan siempre
      'enchufadas - todo lo que hay que hacer es el inicio de comprobante
      If EstaLista = False Then
        Throw New Exception("Error impresora no conectada")
      End If

      'verifico que la impresora fiscalhasar este lista
      If Not InicioComprobante() Then
        Throw New Exception("Error en beginComprobante " + vbCr + CCon.Cab.COMPRO_ + "-" + CCon.Cab.NROCOM_)
      End If

      ' Items, tributes, discounts, payments and the close run only when the printer reports
      ' ComprobanteEnCurso after InicioComprobante. Otherwise this whole block is skipped and the
      ' method still returns True. When the SACVUE parameter is set with BOOLE1_ true, the drawer
      ' opens here, before any item is printed.
      If EstaEnProceso = True Then
        'esto es para ejecutar cuando estamos imprimiendo, 
        'pero cuando hay una imposibilidad de conexion con la epson, pasamos de largo
        'esto para que guarde la factura.
        'bloque de abrir cajon
        If CCon.EN.PH.Setear("SACVUE") Then
          'necesito tomar una decision
          'si la forma de pago es efectivo, abro el cajon al finalizar el comprobante
          If CCon.EN.PH.BOOLE1_ Then
            'me han indicado que en este caso debo abrir el cajon
            'cambio de modalidad, ahora siempre abro el cajon registradora
            AbroCajon()
          End If
        End If

        Det = CCon.ObtenerDetalleDeImpresion(CCon.Cab.ASIENT_)
        For Each c In Det.Rows
          If Not ImprimeItem(c) Then
            CCon.CancelarCabeceraFiscal = NumeroActual()
            'sino se imprime algun item, anulamos todo el comprobante
            Throw New Exception("Error al imprimir el item" + vbCr + NNString(c.Item("DETALL")))
          End If
        Next

        'vamos a ver las percepciones en este caso a abrimos un dialogo especial
        If Not ImprimoPercepciones() Then
          CCon.CancelarCabeceraFiscal = NumeroActual()
          Throw New Exception("Error al ingresar percepciones")
        End If

        If ImprimoDescuentos() = False Then
          CCon.CancelarCabeceraFiscal = NumeroActual()
          Throw New Exception("Error al ingresar descuento")
        End If

        If Not ImprimoPagos() Then
          CCon.CancelarCabeceraFiscal = NumeroActual()
          Throw New Exception("Error al ingresar forma de pago")
        End If

        'el total calculado por la impresora no siempre coincide con el total del archivo
        'porque el total del archivo se calcula en el detalle, aqui en el ciclo me entero
        'si se imprimio el mismo total
        'se hace el redondeo porque el punto 00 de la impresora no es preciso
        ImpRec = Me.Total
        ' Both totals are rounded to whole units with .NET's default banker's rounding before
        ' comparing. For example, 1234.40 and 1234.49 both become 1234 and pass, while 1234.49 and
        ' 1234.51 become 1234 and 1235 and cancel the document. A midpoint such as 1234.5 rounds
        ' to 1234.
        If System.Math.Round(CCon.Cab.TOTAL_, 0) <> System.Math.Round(ImpRec, 0) Then
          CCon.CancelarCabeceraFiscal = NumeroActual()
          Throw New Exception("El total de la fiscal no coincide con el total del sistema")
        End If

        'verifico que el numero de comprobante impreso sea igual al numero del
        'comprobante fiscal de la impresora
        If CCon.Numero <> NumeroActual() Then
          ' Each failure path records NumeroActual in CancelarCabeceraFiscal before throwing. That
          ' call queries the printer again, so if it fails, the catch block still runs.
          CCon.CancelarCabeceraFiscal = NumeroActual()
          Throw New Exception("El numero del comprobante de CtaCte difrerir del numero del comprobante Fiscal")
        End If

        If FinComprobante() = False Then
          CCon.CancelarCabeceraFiscal = NumeroActual()
          Throw New Exception("Error al finalizar comprobate")
        End If
      End If
      'conserve este proceso en particular sin borrarlo aqui mas abajo para darnos cuenta que este no es un proceso exclusivo de
      'impresoras faciles o impresoras Hasar, es un proceso aplicable a todo comprobante  y a toda impresora
      If Not FinConexion() Then
        CCon.CancelarCabeceraFiscal = NumeroActual()
        Throw New Exception("Error al FinConexion")
      End If

      'en qué impresora fiscal puede fallar finConexión, esto es un error grave. Si puede fallar posiblemente no
      'es necesario incluir esta llamada final, que puede fallar y además apurar al usuario, pues si falla los de soporte
      'le dirían que hay que apagar la impresora, para que vuelva a ser reconectada cuando no tenga nada que imprimir


      ImprimeComprobante = True
    Catch ex As Exception
      ' Every failure above lands here. The message goes into OBSERV_ prefixed with
      ' "PrnFiscalHsr>", HayError is raised and the open document is cancelled. An exception
      ' thrown by Cancelar makes CancelaComprobante give False, so the caller gets the False result.
      CCon.Cab.OBSERV_ = "PrnFiscalHsr>" + ex.Message
      RaiseEvent HayError(ex.Source, ex.Message)
      CancelaComprobante()
      FinConexion()
      ImprimeComprobante = False
    End Try
  End Function

  Public Function ImprimeComprobanteNoFiscal() As Boolean Implements IFiscal.ImprimeComprobanteNoFiscal

    ImprimeComprobanteNoFiscal = True
  End Function

#Region "Utilidades"

  Private Function TipDoc(ByVal t As Integer) As Integer
    Select Case t
      Case 1
        TipDoc = hfl.argentina.Hasar_Funcs.TiposDeDocumentoCliente.CUIT
      Case 2
        TipDoc = hfl.argentina.Hasar_Funcs.TiposDeDocumentoCliente.LibretaCivica
      Case 3
        TipDoc = hfl.argentina.Hasar_Funcs.TiposDeDocumentoCliente.Cedula_De_Identidad
      Case 4
        TipDoc = hfl.argentina.Hasar_Funcs.TiposDeDocumentoCliente.LibretaEnrolamiento
      Case 5
        TipDoc = hfl.argentina.Hasar_Funcs.TiposDeDocumentoCliente.Documento_Nacional_de_Identidad
      Case Else
        ' Document codes outside 1 to 5 are sent as Sin_calificador.
        TipDoc = hfl.argentina.Hasar_Funcs.TiposDeDocumentoCliente.Sin_calificador
    End Select
  End Function

  Private Function RespIVA(ByVal t As Integer) As Integer
    Select Case t
      Case 1
        RespIVA = hfl.argentina.Hasar_Funcs.TiposDeResponsabilidadesCliente.ResponsableInscripto
      Case 2
        RespIVA = hfl.argentina.Hasar_Funcs.TiposDeResponsabilidadesCliente.ResponsableNoInscripto
      Case 3
        RespIVA = hfl.argentina.Hasar_Funcs.TiposDeResponsabilidadesCliente.ConsumidorFinal
      Case 4
        RespIVA = hfl.argentina.Hasar_Funcs.TiposDeResponsabilidadesCliente.NoResponsable
      Case 5
        ' Codes 5, 8 and any unlisted value are sent as 0.
        RespIVA = 0 'No se que carajos
      Case 6
        RespIVA = hfl.argentina.Hasar_Funcs.TiposDeResponsabilidadesCliente.ResponsableMonotributista
      Case 7
        RespIVA = hfl.argentina.Hasar_Funcs.TiposDeResponsabilidadesCliente.ResponsableNoCategorizado
      Case 8
        RespIVA = 0 ' Nuevo responsable no inscripto
      Case Else
        RespIVA = 0 'No se que carajos
    End Select
  End Function

  Private Function Fmt2(ByVal n As Object) As String
    ' The dot from the format is replaced by a comma. For example, 12.5 becomes "000012,50" in a
    ' culture that formats with a dot.
    Return Format(n, "000000.00").Replace(".", ",")
  End Function

  Private Function Estado() As HasarImpresoraFiscalRG3561.RespuestaConsultarEstado
    Return Ofh.ConsultarEstado()
  End Function

  Private Function NroCompro(ByVal tipo As Integer, ByVal nombre As String) As Integer
    Select Case tipo
      Case HasarImpresoraFiscalRG3561.TiposComprobante.Tique_Nota_Credito_A
        NroCompro = Me.UltimoNroNCRA
      Case HasarImpresoraFiscalRG3561.TiposComprobante.Tique_Nota_Credito_B
        NroCompro = Me.UltimoNroNCRB
      Case HasarImpresoraFiscalRG3561.TiposComprobante.Tique
        NroCompro = Me.UltimoTicket
      Case HasarImpresoraFiscalRG3561.TiposComprobante.Tique_Factura_A
        NroCompro = Me.UltimoNroFacA
      Case HasarImpresoraFiscalRG3561.TiposComprobante.Tique_Factura_B
        NroCompro = Me.UltimoNroFacB
      Case Else
        NroCompro = -1
    End Select
  End Function

  Private Function GetIDComprobante() As Integer
    Select Case CCon.Com.ETIQUE_
      Case "FC-B"
        Select Case CCon.Letra
          Case "A"
            Return HasarImpresoraFiscalRG3561.TiposComprobante.Tique_Factura_A
          Case "B"
            Return HasarImpresoraFiscalRG3561.TiposComprobante.Tique_Factura_B
          Case Else
            ' This returns -1 when the letter is neither A nor B, and NroCompro maps -1 to -1.
            Return -1
        End Select
      Case "NC-B"
        Select Case CCon.Letra
          Case "A"
            Return HasarImpresoraFiscalRG3561.TiposComprobante.Tique_Nota_Credito_A
          Case "B"
            Return HasarImpresoraFiscalRG3561.TiposComprobante.Tique_Nota_Credito_B
          Case Else
            Return -1
        End Select
      Case Else
        'SELECCIONO dentro de A y B 
        Select Case CCon.Letra
          Case "A"
            Return HasarImpresoraFiscalRG3561.TiposComprobante.Tique_Factura_A
          Case "B"
            Return HasarImpresoraFiscalRG3561.TiposComprobante.Tique_Factura_B
          Case Else
            Return -1
        End Select
    End Select
  End Function

#End Region

End Class
End Namespace
