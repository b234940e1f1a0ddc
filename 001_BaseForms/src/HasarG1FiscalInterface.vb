' Connects a serial Hasar fiscal controller, driven through FiscalPrinterLib.HASAR, to the IFiscal
' interface so that fiscal and non-fiscal documents can be printed from a BEComproCon. The
' constructor and IniciarConexion both autodetect the controller and its model.
' resultadoAutodetect tells IniciarConexion whether detection must be repeated before Comenzar.
' ImprimeComprobante runs the whole sequence: header lines from parameters, opening the document,
' items, perceptions, discounts, payments, a total check and a number check, closing, then
' finishing the connection. CCon must be assigned before any document method is called, because
' almost every step reads it, and driver status and error events are forwarded as HayError or
' HayAviso.
Imports Comunes
Imports Comunes.FuncionesComunes

Namespace BaseForms
Public Class HasarG1FiscalInterface
    Implements BE_Comprobantes.IFiscal

    ''' <summary>
    ''' Declared WithEvents so that the handlers in the region at the end can receive the driver's
    ''' status, error and paper events.
    ''' </summary>
    Private WithEvents Ofh As FiscalPrinterLib.HASAR

    Private puerto_ As String = a.am.뀟끙()
    Private nroip_ As String = a.am.뀟끲()
    Private velocidad_ As Integer = 9600
    Private CCon_ As BE_Comprobantes.BEComproCon
    ''' <summary>
    ''' When True, InicioComprobante sends customer data even when CCon is a final consumer.
    ''' </summary>
    Private ticketsEnFacturaB_ As Boolean = False
    ''' <summary>
    ''' Read only by CierreZ, and only when both this and LimiteFacturaA_ are nonzero.
    ''' </summary>
    Private LimiteTicketB_ As Decimal
    Private LimiteFacturaA_ As Decimal
    ''' <summary>
    ''' Set True only after autodetection succeeds, either in the constructor or in IniciarConexion.
    ''' A failure in either place sets it to False, so the next IniciarConexion repeats detection
    ''' before starting.
    ''' </summary>
    Private resultadoAutodetect As Boolean = False

    Public Event HayError(ByVal codigo As String, ByVal descri As String) Implements BE_Comprobantes.IFiscal.HayError
    Public Event HayAviso(ByVal codigo As String, ByVal descri As String) Implements BE_Comprobantes.IFiscal.HayAviso


    ''' <summary>
    ''' The port and serial transport are set before detection because AutodetectarControlador and
    ''' AutodetectarModelo probe that port. Any exception is reported through HayError and does not
    ''' escape the constructor.
    ''' </summary>
    Public Sub New(ByVal Puerto As String)

        Try
            Me.puerto_ = Puerto
            Ofh = New FiscalPrinterLib.HASAR With {
                .Puerto = Puerto,
                .Transporte = FiscalPrinterLib.TiposDeTransporte.PUERTO_SERIE
            }
            Ofh.AutodetectarControlador()
            Ofh.AutodetectarModelo()
            resultadoAutodetect = True
        Catch ex As Exception
            RaiseEvent HayError(ex.Source, ex.Message)
            resultadoAutodetect = False
        End Try

    End Sub

    Property Puerto() As [String] Implements BE_Comprobantes.IFiscal.Puerto
        Get
            Return Me.puerto_
        End Get
        Set(ByVal Value As String)
            Me.puerto_ = Value
        End Set
    End Property

    Property Velocidad() As Integer Implements BE_Comprobantes.IFiscal.Velocidad
        Get
            Return Me.velocidad_
        End Get
        Set(ByVal Value As Integer)
            Me.velocidad_ = Value
        End Set
    End Property

    Property TicketsEnFacturaB() As Boolean Implements BE_Comprobantes.IFiscal.TicketsEnFacturaB
        Get
            Return Me.ticketsEnFacturaB_
        End Get
        Set(ByVal Value As Boolean)
            Me.ticketsEnFacturaB_ = Value
        End Set
    End Property

    Property LimiteTicketB() As Decimal Implements BE_Comprobantes.IFiscal.LimiteTicketB
        Get
            Return Me.LimiteTicketB_
        End Get
        Set(ByVal Value As Decimal)
            Me.LimiteTicketB_ = Value
        End Set
    End Property

    Property LimiteFacturaA() As Decimal Implements BE_Comprobantes.IFiscal.LimiteFacturaA
        Get
            Return Me.LimiteFacturaA_
        End Get
        Set(ByVal Value As Decimal)
            Me.LimiteFacturaA_ = Value
        End Set
    End Property

    Public Sub GeneraReportesPorFechas(desde As Date, hasta As Date, strPath As String) Implements BE_Comprobantes.IFiscal.GeneraReportesPorFechas

    End Sub

    Public Sub GeneraReportesPendientes(strPath As String) Implements BE_Comprobantes.IFiscal.GeneraReportesPendientes

    End Sub

    Property CCon() As BE_Comprobantes.BEComproCon Implements BE_Comprobantes.IFiscal.CCon
        Get
            Return Me.CCon_
        End Get
        Set(ByVal Value As BE_Comprobantes.BEComproCon)
            Me.CCon_ = Value
        End Set
    End Property

    Property NroIP() As [String] Implements BE_Comprobantes.IFiscal.NroIP
        Get
            Return Me.nroip_
        End Get
        Set(ByVal Value As String)
            Me.nroip_ = Value
        End Set
    End Property

    Public Sub SetEncabezado(ByVal linea As Integer, ByVal texto As String) Implements BE_Comprobantes.IFiscal.SetEncabezado
        ' Writes straight into the driver's header line array with no check of its own, so linea
        ' must be a line number the controller accepts.
        Ofh.Encabezado(linea) = texto

    End Sub

    ''' <summary>
    ''' Trailer lines live in the same Encabezado array, offset by 10. For example, SetCola(2, x)
    ''' writes Encabezado(12), and GetCola reads back with the same offset.
    ''' </summary>
    Public Sub SetCola(ByVal linea As Integer, ByVal texto As String) Implements BE_Comprobantes.IFiscal.SetCola
        Ofh.Encabezado(10 + linea) = texto

    End Sub

    Public Sub CierreX() Implements BE_Comprobantes.IFiscal.CierreX
        Ofh.ReporteX()

    End Sub

    Public Sub CierreZ() Implements BE_Comprobantes.IFiscal.CierreZ
        Ofh.ReporteZ()
        ' The Z report is printed first. Reconfiguration with both limits, each formatted and with
        ' one substring replaced, happens only when both limits are nonzero. Any exception from
        ' that reconfiguration is discarded, so CierreZ still returns normally after the report.
        If LimiteFacturaA <> 0 And LimiteTicketB <> 0 Then
            Try
                Ofh.ConfigurarControladorCompleto(True, True, Format(LimiteTicketB, a.am.뀧뀟()).Replace(a.am.뀟끁(), a.am.뀟뀞()), Format(LimiteFacturaA, a.am.뀧뀟()).Replace(a.am.뀟끁(), a.am.뀟뀞()))
            Catch ex As Exception

            End Try
        End If

    End Sub

    Public Sub TiroComando(strcmd As String) Implements BE_Comprobantes.IFiscal.TiroComando
        Ofh.Enviar(strcmd)

    End Sub

    Public Sub AbroCajon() Implements BE_Comprobantes.IFiscal.AbroCajon
        Ofh.AbrirCajonDeDinero()

    End Sub

    Public Function UltimoNroFacA() As Integer Implements BE_Comprobantes.IFiscal.UltimoNroFacA
        Return Ofh.UltimoDocumentoFiscalA

    End Function

    Public Function UltimoNroFacB() As Integer Implements BE_Comprobantes.IFiscal.UltimoNroFacB
        Return Ofh.UltimoDocumentoFiscalBC

    End Function

    Public Function UltimoNroNCRA() As Integer Implements BE_Comprobantes.IFiscal.UltimoNroNCRA
        Return Ofh.UltimaNotaCreditoA

    End Function

    Public Function UltimoNroNCRB() As Integer Implements BE_Comprobantes.IFiscal.UltimoNroNCRB
        Return Ofh.UltimaNotaCreditoBC

    End Function

    Public Function UltimoTicket() As Integer Implements BE_Comprobantes.IFiscal.UltimoTicket
        Return Ofh.UltimoDocumentoFiscalBC

    End Function

    ''' <summary>
    ''' Combines GetIDComprobante, which also resets two driver flags, with NroCompro, which picks
    ''' the controller counter for that code. The second argument is built from CCon.Codigo and
    ''' CCon.Letra.
    ''' </summary>
    Public Function NumeroActual() As Integer Implements BE_Comprobantes.IFiscal.NumeroActual
        'Trae el numero actual del DF Habilitado   
        Return NroCompro(GetIDComprobante, CCon.Codigo & a.am.뀟뀓() & CCon.Letra)

    End Function

    ''' <summary>
    ''' Only the fifth output of ObtenerDatosDeInicializacion is requested. pv starts from
    ''' a.am.뀟끲(), and whatever the driver writes there is converted to Integer on return.
    ''' </summary>
    Public Function PtoVta() As Integer Implements BE_Comprobantes.IFiscal.PtoVta
        Dim pv As Object = a.am.뀟끲()
        Ofh.ObtenerDatosDeInicializacion(, , , , pv)

        Return pv

    End Function

    ''' <summary>
    ''' Returns False when Ofh.Transporte compares equal to False. Otherwise the controller counts
    ''' as ready in every EstadoControlador state except 2.
    ''' </summary>
    Public Function EstaLista() As Boolean Implements BE_Comprobantes.IFiscal.EstaLista
        Dim blnResult As Boolean = False

        If Ofh.Transporte = False Then
            Return False
        Else
            If Ofh.EstadoControlador <> 2 Then
                blnResult = True
            Else
                'Antes en caso de LISTA_PARA_CERRAR
                'Hasar no admite más pagos (CerrarComprobanteFiscal o CerrarDNFH)
                'Si los rubros no fueron ingresados al comprobante mediante el
                'método ImprimirComprobante
                'En caso de ser NCDF si se ingresó el subtotal y se imprimieron
                'los pagos, el comprobante fiscal está LISTO DEJA DE SER EditingNCDF
                blnResult = False
            End If
            Return blnResult
        End If

    End Function

    ''' <summary>
    ''' Any state other than S_RECEIPT_NOT_OPENED counts as in process. Both print methods call this
    ''' right after opening a document, to confirm the controller actually opened one.
    ''' </summary>
    Public Function EstaEnProceso() As Boolean Implements BE_Comprobantes.IFiscal.EstaEnProceso
        If Estado() = FiscalPrinterLib.StateNibble.S_RECEIPT_NOT_OPENED Then 'comprobante no abierto
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' total is handed to Subtotal to receive the net subtotal, and it stays 0 if the driver writes
    ''' nothing into it.
    ''' </summary>
    Public Function SubtotalNeto() As Decimal Implements BE_Comprobantes.IFiscal.SubtotalNeto
        Dim total As Decimal = 0
        Ofh.Subtotal(False, , total)
        Return total

    End Function

    Public Function Total() As Decimal Implements BE_Comprobantes.IFiscal.Total
        Dim montoTotal As Decimal = 0

        ' The summary type is set before LeerMontoTotal. The document kind then follows the same
        ' ETIQUE_ test used by InicioComprobante and FinComprobante, so the total is read from the
        ' kind of document that was opened.
        Ofh.ResumenIVA = FiscalPrinterLib.TiposDeResumenIVA.RESUMEN_IVA_DOCUMENTO

        If CCon.Com.ETIQUE_ = a.am.꿿뀑() Then
            Ofh.LeerMontoTotal(FiscalPrinterLib.DocumentosIVA.DOCUMENTO_NO_FISCAL, montoTotal)
        Else
            Ofh.LeerMontoTotal(FiscalPrinterLib.DocumentosIVA.DOCUMENTO_FISCAL, montoTotal)
        End If

        Return montoTotal

    End Function

    Public Function GetEncabezado(ByVal linea As Integer) As String Implements BE_Comprobantes.IFiscal.GetEncabezado
        Return Ofh.Encabezado(linea)

    End Function

    Public Function GetCola(ByVal linea As Integer) As String Implements BE_Comprobantes.IFiscal.GetCola
        Return Ofh.Encabezado(10 + linea)

    End Function

    ''' <summary>
    ''' Returns True when the controller starts. If any step throws, it raises HayError, clears
    ''' resultadoAutodetect and returns False.
    ''' </summary>
    Public Function IniciarConexion() As Boolean Implements BE_Comprobantes.IFiscal.IniciarConexion
        Try

            'Se arma la llamada
            If resultadoAutodetect = True Then
                ' Detection already succeeded, so only Comenzar is needed.
                Ofh.Comenzar()
            Else
                ' Repeats the constructor's setup using the current Puerto property, which may
                ' have been changed since construction, then starts the controller and records the
                ' success so that later calls skip detection.
                Ofh.Puerto = Puerto
                Ofh.Transporte = FiscalPrinterLib.TiposDeTransporte.PUERTO_SERIE
                Ofh.AutodetectarControlador()
                Ofh.AutodetectarModelo()
                Ofh.Comenzar()
                resultadoAutodetect = True
            End If

            Return True
        Catch ex As Exception
            RaiseEvent HayError(ex.Source, ex.Message)
            resultadoAutodetect = False
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Always returns True; driver errors surface as exceptions to the caller.
    ''' </summary>
    Public Function DatosCliente() As Boolean Implements BE_Comprobantes.IFiscal.DatosCliente
        'Nombre, CUIT y Documento si esta configurado
        Dim strDom As String = a.am.뀟끲()
        With CCon.Tit
            ' The address is DOMICI_ and BARRIO_ joined by a separator, with the phone appended
            ' only when TELEFO_ differs from a.am.뀟끲().
            strDom = .DOMICI_ + a.am.뀟뀓() + .BARRIO_ + _
            FuncionesComunes.IIf(.TELEFO_ <> a.am.뀟끲(), a.am.뀧끑() & .TELEFO_, a.am.뀟끲())

            ' One substring is removed from the CUIT, and the identity type and IVA condition are
            ' translated through TipDoc and RespIVA before being sent.
            Ofh.DatosCliente(CCon.Cab.TITULA_, .CUIT_.Replace(a.am.꿿뀧(), a.am.뀟끲()), TipDoc(.IDENTI_), RespIVA(.REGIVA_), strDom)
        End With

        Return True

    End Function

    Public Function InicioComprobante() As Boolean Implements BE_Comprobantes.IFiscal.InicioComprobante
        ' Clears anything still open on the controller before the new document starts, so that
        ' leftover state from an interrupted document is not carried into this one.
        Ofh.TratarDeCancelarTodo()
        'Incluir Cliente
        If Not CCon.EsConsumidorFinal Or TicketsEnFacturaB Or CCon.Com.ETIQUE_ = a.am.꿿뀑() Or CCon.Com.ETIQUE_ = a.am.꿿끭() Then
            DatosCliente()
        End If

        If CCon.Com.ETIQUE_ = a.am.꿿뀑() Then
            'Imprimimos el Comprobante NO Fiscal
            Ofh.DocumentoDeReferencia(1) = Format(GetIDComprobante(), a.am.꿿끇()) & a.am.꿿뀧() & Format(CCon.PtoVta, a.am.꿿끡()) & a.am.꿿뀧() & Format(CCon.Numero, a.am.꿿뀀())
            Ofh.AbrirDNFH(GetIDComprobante())
        Else
            'Imprimimos el Comprobante Fiscal
            Ofh.AbrirComprobanteFiscal(GetIDComprobante())
        End If

        Return True

    End Function

    Public Function ImprimeItem(r As DataRow) As Boolean Implements BE_Comprobantes.IFiscal.ImprimeItem
        ' The amount sent is the absolute value of the sum of two columns. For example, 100 and 5
        ' give 105, and -120 and 0 give 120. The second of those columns is also sent on its own
        ' as impInterno.
        Dim impte As Decimal = Math.Abs(NNDecimal(r(a.am.꿿뀽())) + NNDecimal(r(a.am.꿿끬())))
        Dim campoA As String = NNString(r(a.am.꿿끚())).Trim() & NNString(r(a.am.꿿끒())).Trim()
        Dim campoB As String = NNString(r(a.am.꿿끪())).Trim()
        ' Quantity is sent as a positive value, so -3 becomes 3, while importe keeps its sign.
        Dim Cantidad As Decimal = Math.Abs(NNDecimal(r(a.am.꿿뀬())))
        Dim importe As Decimal = NNDecimal(r(a.am.꿿뀱()))
        Dim impInterno As Double = NNDecimal(r(a.am.꿿끬()))

        'Agregado para ponerle el codigo al adelante del item
        If CCon.EN.PH.Setear(a.am.꿿뀐()) Then
            If CCon.EN.PH.BOOLE1_ Then
                campoA = campoB & a.am.뀟뀓() & campoA
            End If
        End If

        ' The item is announced before it is sent, so the class's own HayAviso handler and any
        ' outside listener see it even if ImprimirItem then throws.
        RaiseEvent HayAviso(a.am.뀧뀖(), a.am.꿿끵() & campoB & a.am.뀧뀔() & campoA & a.am.뀧끜() & Cantidad.ToString & a.am.뀧뀰() & impte.ToString)

        Ofh.ImprimirItem(campoA, Cantidad, impte, importe, impInterno)

        Return True

    End Function

    Public Function ImprimeTextoExtra(s As String) As Boolean Implements BE_Comprobantes.IFiscal.ImprimeTextoExtra
        Ofh.ImprimirTextoFiscal(s)
        Return True

    End Function

    Public Function ImprimoPercepciones() As Boolean Implements BE_Comprobantes.IFiscal.ImprimoPercepciones
        ' Nothing is sent when DtDetImp returns Nothing or an empty table.
        If CCon.DtDetImp() IsNot Nothing AndAlso CCon.DtDetImp().Rows.Count > 0 Then
            For Each r As DataRow In CCon.DtDetImp().Rows
                ' Rows whose amount column is 0 are skipped. Each row that is sent carries a
                ' description made of its trimmed name, a separator, its rate and a suffix.
                If NNDecimal(r(a.am.뀧끴())) <> 0 Then
                    Ofh.EspecificarPercepcionGlobal(NNString(r(a.am.뀧끦())).Trim & a.am.뀟뀓() & NNDecimal(r(a.am.뀧끎())).ToString & a.am.뀧뀸(), NNDecimal(r(a.am.뀧끴())))
                End If
            Next
        End If
        Return True

    End Function

    Public Function ImprimoDescuentos() As Boolean Implements BE_Comprobantes.IFiscal.ImprimoDescuentos
        ' The sign of PORDES_ decides which call runs, with the last argument True for positive
        ' and False for negative. Both calls send DESCUE_ as the amount. A zero PORDES_, or a
        ' STRDES_ equal to a.am.뀟끲(), sends nothing.
        If CCon.Cab.PORDES_ > 0 And CCon.Cab.STRDES_ <> a.am.뀟끲() Then
            Ofh.DescuentoGeneral(a.am.뀧꿿(), CCon.Cab.DESCUE_, True)
        End If
        If CCon.Cab.PORDES_ < 0 And CCon.Cab.STRDES_ <> a.am.뀟끲() Then
            Ofh.DescuentoGeneral(a.am.뀧뀾(), CCon.Cab.DESCUE_, False)
        End If

        Return True

    End Function

    Public Function ImprimoPagos() As Boolean Implements BE_Comprobantes.IFiscal.ImprimoPagos
        Dim Ultimo As Decimal = 0

        'En asientos compuestos pone el código de la forma de pagos solamente 
        If CCon.Cab.FORPAG_ = 1 Then
            ' Payments are printed only when FORPAG_ is 1. EFECTI_, TARCRE_ and TARDEB_ are each
            ' sent only if positive, in that order, and the same Ultimo variable is passed to
            ' every call.
            If CCon.Cab.EFECTI_ > 0 Then
                Ofh.ImprimirPago(a.am.뀧끣(), CCon.Cab.EFECTI_, a.am.뀟끲(), Ultimo)
            End If

            If CCon.Cab.TARCRE_ > 0 Then
                Ofh.ImprimirPago(a.am.뀧뀣(), CCon.Cab.TARCRE_, a.am.뀟끲(), Ultimo)
            End If

            If CCon.Cab.TARDEB_ > 0 Then
                Ofh.ImprimirPago(a.am.뀧끆(), CCon.Cab.TARDEB_, a.am.뀟끲(), Ultimo)
            End If
        End If

        Return True

    End Function

    Public Function FinComprobante() As Boolean Implements BE_Comprobantes.IFiscal.FinComprobante
        If CCon.Com.ETIQUE_ = a.am.꿿뀑() Then
            Ofh.CerrarDNFH()
        Else
            If CCon.EN.PH.Setear(a.am.뀧끌()) Then
                If CCon.EN.PH.NUMER1_ = 27743 Then
                    If CCon.Letra = a.am.꿿꿺() Then
                        Dim impteiva As Decimal = (CCon.Cab.IVA1_ + CCon.Cab.IVA2_).ToString
                        Dim impteper As Decimal = (CCon.Cab.RETDGR_ + CCon.Cab.RETGAN_ + CCon.Cab.RETIVA_)
                        Dim texto As String = a.am.뀧꿸()
                        Dim importeiva As String = a.am.뀧뀲() & impteiva.ToString(a.am.뀧뀒())
                        Dim importeper As String = a.am.뀧꿼() & impteper.ToString(a.am.뀧뀒())

                        SetCola(1, texto)
                        SetCola(2, importeiva)
                        SetCola(3, importeper)

                    End If
                End If
            End If

            Ofh.CerrarComprobanteFiscal()
            SetCola(1, a.am.뀟끲())
            SetCola(2, a.am.뀟끲())
            SetCola(3, a.am.뀟끲())
        End If

        Return True

    End Function

    Public Function CancelaComprobante() As Boolean Implements BE_Comprobantes.IFiscal.CancelaComprobante
        ' A controller that cannot cancel, such as a disconnected one, gives False.
        Try
            Ofh.CancelarComprobante()
        Catch
            Return False
        End Try

        Return True

    End Function

    Public Function FinConexion() As Boolean Implements BE_Comprobantes.IFiscal.FinConexion
        ' Always returns True when Finalizar completes; an exception from Finalizar propagates to
        ' the caller.
        Ofh.Finalizar()

        Return True

    End Function

    ''' <summary>
    ''' Returns True only when every step completes. The header lines are written before
    ''' InicioComprobante so that they print on this document. Each helper step returns True when it
    ''' runs, and driver failures arrive as exceptions in the Catch.
    ''' </summary>
    Public Function ImprimeComprobante() As Boolean Implements BE_Comprobantes.IFiscal.ImprimeComprobante
        Try
            ' A connection is started only when EstaLista reports that the controller is not
            ' ready.
            If Not EstaLista() Then
                If Not IniciarConexion() Then
                    Throw New Exception("Error Iniciando conexión")
                End If
            End If

            ' Each of the four header blocks calls Setear with its own key and reads the PH fields
            ' only when Setear returns True. With BOOLE1_ set, TEXTO1_ goes to header line
            ' NUMER1_. The first block also appends the total kilos for ASIENT_ when BOOLE2_ is
            ' set.
            If CCon.EN.PH.Setear(a.am.뀧끩()) Then
                If CCon.EN.PH.BOOLE1_ Then
                    If CCon.EN.PH.BOOLE2_ Then
                        SetEncabezado(CCon.EN.PH.NUMER1_, CCon.EN.PH.TEXTO1_ & CCon.ObtenerTotalKilos(CCon.Cab.ASIENT_).ToString())
                    Else
                        SetEncabezado(CCon.EN.PH.NUMER1_, CCon.EN.PH.TEXTO1_)
                    End If
                End If
            End If

            If CCon.EN.PH.Setear(a.am.뀧뀫()) Then
                If CCon.EN.PH.BOOLE1_ Then
                    SetEncabezado(CCon.EN.PH.NUMER1_, CCon.EN.PH.TEXTO1_)
                End If
            End If

            If CCon.EN.PH.Setear(a.am.뀧끂()) Then
                If CCon.EN.PH.BOOLE1_ Then
                    SetEncabezado(CCon.EN.PH.NUMER1_, CCon.EN.PH.TEXTO1_)
                End If
            End If

            If CCon.EN.PH.Setear(a.am.뀧끏()) Then
                If CCon.EN.PH.BOOLE1_ Then
                    SetEncabezado(CCon.EN.PH.NUMER1_, CCon.EN.PH.TEXTO1_)
                End If
            End If

            If Not InicioComprobante() Then
                Throw New Exception(a.am.뀧뀆() & CCon.Cab.COMPRO_ & a.am.꿿뀧() & CCon.Cab.NROCOM_)
            End If

            ' If opening left the controller in S_RECEIPT_NOT_OPENED, no items are printed and an
            ' exception is thrown instead.
            If Me.EstaEnProceso() Then

                If CCon.EN.PH.Setear(a.am.뀟끈()) Then
                    If CCon.EN.PH.BOOLE1_ Then
                        AbroCajon()
                    End If
                End If

                Dim dt_det As DataTable = CCon.ObtenerDetalleDeImpresion(CCon.Cab.ASIENT_)
                For Each row As DataRow In dt_det.Rows
                    If Not Me.ImprimeItem(row) Then
                        ' Every failure path from here on first stores the controller's current
                        ' counter for this document type in CCon.CancelarCabeceraFiscal, then
                        ' throws into the Catch.
                        CCon.CancelarCabeceraFiscal = NumeroActual()
                        Throw New Exception(a.am.뀧끊() & NNString(row(a.am.꿿끒())))

                    End If
                Next

                If Not ImprimoPercepciones() Then
                    CCon.CancelarCabeceraFiscal = NumeroActual()
                    Throw New Exception(a.am.뀧끛())

                End If

                If Not ImprimoDescuentos() Then
                    CCon.CancelarCabeceraFiscal = NumeroActual()
                    Throw New Exception(a.am.뀧뀝())

                End If

                If Not ImprimoPagos() Then
                    CCon.CancelarCabeceraFiscal = NumeroActual()
                    Throw New Exception(a.am.뀧끋())

                End If

                Dim importeHasar As Decimal = Total()
                ' The totals must agree within 2 after the difference is rounded to two decimals.
                ' For example, 1000.00 against 997.50 gives 2.50 and cancels, while 1000.00
                ' against 998.10 gives 1.90 and continues.
                If Math.Abs(Math.Round(CCon.Cab.TOTAL_ - importeHasar, 2)) > 2 Then
                    CCon.CancelarCabeceraFiscal = NumeroActual()
                    Throw New Exception(a.am.뀧뀿() & CCon.Cab.TOTAL_.ToString(a.am.뀧뀦()) & a.am.뀧뀯() & importeHasar.ToString(a.am.뀧뀦()))

                End If

                ' CCon.Numero must equal the controller's counter, read through NumeroActual,
                ' before the document is closed; otherwise the document is cancelled.
                If CCon.Numero <> NumeroActual() Then
                    CCon.CancelarCabeceraFiscal = NumeroActual()
                    Throw New Exception(a.am.뀧끤())

                End If

                If Not FinComprobante() Then
                    CCon.CancelarCabeceraFiscal = NumeroActual()
                    Throw New Exception(a.am.뀧뀥())

                End If

            Else
                Throw New Exception(a.am.뀧끖())

            End If

            If Not FinConexion() Then
                CCon.CancelarCabeceraFiscal = NumeroActual()
                Throw New Exception(a.am.뀧끉())

            End If

            Return True

        Catch ex As Exception
            ' The prefixed message is kept in OBSERV_ for the caller. CancelaComprobante returns
            ' False rather than throwing if cancelling fails, so FinConexion still runs
            ' afterwards.
            CCon.Cab.OBSERV_ = a.am.뀟끪() & ex.Message
            RaiseEvent HayError(ex.Source, ex.Message)
            CancelaComprobante()
            FinConexion()

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Uses the same connection and error handling as ImprimeComprobante, but prints plain text
    ''' lines on the ticket station. It neither stores CancelarCabeceraFiscal nor writes OBSERV_.
    ''' </summary>
    Public Function ImprimeComprobanteNoFiscal() As Boolean Implements BE_Comprobantes.IFiscal.ImprimeComprobanteNoFiscal
        Try
            If Not EstaLista() Then
                If Not IniciarConexion() Then
                    Throw New Exception("Error Iniciando conexión")
                End If
            End If

            Ofh.AbrirComprobanteNoFiscal(FiscalPrinterLib.TiposDeEstacion.ESTACION_TICKET)

            If Me.EstaEnProceso() Then

                ' The lines come from ObtenerLineasDeTextoNoFiscal for ASIENT_ and are sent to the
                ' controller one at a time, in list order.
                Dim line As List(Of String) = CCon.ObtenerLineasDeTextoNoFiscal(CCon.Cab.ASIENT_)
                For Each w As String In line
                    Ofh.ImprimirTextoNoFiscal(w)
                Next

                Ofh.CerrarComprobanteNoFiscal(1)

            Else
                Throw New Exception(a.am.뀧끖())

            End If

            If Not FinConexion() Then
                Throw New Exception(a.am.뀧끉())

            End If

            Return True

        Catch ex As Exception
            RaiseEvent HayError(ex.Source, ex.Message)
            CancelaComprobante()
            FinConexion()

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Translates the program's identity document type into the driver's code. Types 1 to 5 have
    ''' their own codes, and anything else, including 0, gets 32.
    ''' </summary>
    Private Function TipDoc(t As Integer) As Integer
        Select Case t
            Case 1 'CUIT
                Return 67
            Case 2 'LIBRETA CIVICA
                Return 76
            Case 3 'LIBRETA DE ENROLAMIENTO
                Return 50
            Case 4 'DNI 
                Return 49
            Case 5 'Pasaporte
                Return 48
            Case Else
                Return 32
        End Select

    End Function

    ''' <summary>
    ''' Translates the IVA condition into the driver's code. Values 5, 8 and any unknown value all
    ''' give 0, so the driver receives the same code for all of them.
    ''' </summary>
    Private Function RespIVA(t As Integer) As Integer
        Select Case t
            Case 1
                'Responsable Inscripto, 
                Return 73
            Case 2
                'Resp. no inscripto, 
                Return 78
            Case 3
                Return 67
            Case 4
                'Resp. exento,
                Return 69
            Case 5
                'No responsable,
                Return 0
            Case 6
                'No responsable Monotributo,
                Return 77
            Case 7
                'Responsable Monotributo Testimonial
                Return 84
            Case 8
                'Mediador Aduanero
                Return 0
            Case Else
                '"No Identificado"
                Return 0
        End Select
    End Function

    Private Function Fmt2(ByVal n) As String
        Return Format(n, "#0.00").Replace(".", ",")
    End Function

    ''' <summary>
    ''' Casts the raw EstadoControlador value to StateNibble for EstaEnProceso.
    ''' </summary>
    Private Function Estado() As FiscalPrinterLib.StateNibble
        Return CType(Ofh.EstadoControlador, FiscalPrinterLib.StateNibble)

    End Function

    ''' <summary>
    ''' Only codes 50, 51, 52, 53, 65, 66 and 84 are mapped; anything else gives -1.
    ''' Tickets and B invoices read the same controller counter, and 50 and 51 read the A and B
    ''' document counters.
    ''' </summary>
    Private Function NroCompro(tipo As Integer, nombre As String) As Integer
        Select Case tipo
            Case 50
                Return UltimoNroFacA()

            Case 51
                Return UltimoNroFacB()

            Case 52
                Return UltimoNroNCRA()

            Case 53
                Return UltimoNroNCRB()

            Case 84
                Return UltimoTicket()

            Case 65
                Return UltimoNroFacA()

            Case 66
                Return UltimoNroFacB()

            Case Else
                Return -1

        End Select
    End Function

    ''' <summary>
    ''' Every call also sets PrecioBase to False and ImpuestoInternoPorMonto to True, so each call
    ''' from InicioComprobante or NumeroActual leaves those driver flags set for the chosen code.
    ''' For example, ETIQUE_ matching a.am.꿿끭() with letter a.am.꿿뀛() gives 50, which NroCompro
    ''' reads as UltimoDocumentoFiscalA. An unmatched letter gives -1 under every tag.
    ''' </summary>
    Private Function GetIDComprobante() As Integer
        Ofh.PrecioBase = False
        Ofh.ImpuestoInternoPorMonto = True

        Select Case CCon.Com.ETIQUE_
            Case a.am.꿿뀑()
                Select Case CCon.Letra
                    Case a.am.꿿뀛()
                        Return 52
                    Case a.am.꿿꿺()
                        Return 53
                    Case Else
                        Return -1
                End Select

            Case a.am.꿿끭()
                Select Case CCon.Letra
                    Case a.am.꿿뀛()
                        Return 50
                    Case a.am.꿿꿺()
                        Return 51
                    Case Else
                        Return -1
                End Select

            Case Else

                Select Case CCon.Letra
                    Case a.am.꿿뀛()
                        Return 65
                    Case a.am.꿿꿺()
                        ' Only this branch sets ImpuestoInternoPorMonto back to False before
                        ' returning 66.
                        Ofh.ImpuestoInternoPorMonto = False
                        Return 66
                    Case Else
                        Return -1
                End Select

        End Select

    End Function

#Region " Eventos del control "

    Private Sub Ofh_ProgresoDeteccion(ByVal Puerto As Integer, ByVal Velocidad As Integer) Handles Ofh.ProgresoDeteccion
    End Sub

    Private Sub Ofh_ImpresoraOK() Handles Ofh.ImpresoraOK
    End Sub

    Private Sub Ofh_ImpresoraOcupada() Handles Ofh.ImpresoraOcupada
    End Sub

    Private Sub Ofh_EventoImpresora(ByVal Flags As Integer) Handles Ofh.EventoImpresora
        ' The description is computed here and not forwarded; only the error, paper and
        ' no-response handlers below raise events.
        Ofh.DescripcionStatusImpresor(Flags)
    End Sub

    Private Sub Ofh_EventoFiscal(ByVal Flags As Integer) Handles Ofh.EventoFiscal
        Ofh.DescripcionStatusFiscal(Flags)
    End Sub

    Private Sub Ofh_EventoCajon(ByVal Opened As Integer) Handles Ofh.EventoCajon

    End Sub

    ''' <summary>
    ''' Printer error flags become HayError, with the flags as the code and the driver's text as the
    ''' description. ErrorFiscal below does the same using the fiscal status text.
    ''' </summary>
    Private Sub Ofh_ErrorImpresora(ByVal Flags As Integer) Handles Ofh.ErrorImpresora
        Dim descri As String = a.am.뀟끲()
        descri = Ofh.DescripcionStatusImpresor(Flags)
        RaiseEvent HayError(Flags.ToString, descri)

    End Sub

    Private Sub Ofh_ErrorFiscal(ByVal Flags As Integer) Handles Ofh.ErrorFiscal
        Dim descri As String = a.am.뀟끲()
        descri = Ofh.DescripcionStatusFiscal(Flags)
        RaiseEvent HayError(Flags.ToString, descri)

    End Sub

    ''' <summary>
    ''' A paper shortage is raised as a warning through HayAviso, not as an error.
    ''' </summary>
    Private Sub Ofh_FaltaPapel() Handles Ofh.FaltaPapel
        Dim descri As String = a.am.뀟끲()
        descri = a.am.뀧뀃()
        RaiseEvent HayAviso(a.am.뀧뀄(), descri)

    End Sub

    ''' <summary>
    ''' The retry count is appended to both the code and the description.
    ''' </summary>
    Private Sub Ofh_ImpresoraNoResponde(ByVal CantidadReintentos As Integer) Handles Ofh.ImpresoraNoResponde
        Dim descri As String = a.am.뀟끲()
        descri = a.am.뀧뀕() & CantidadReintentos.ToString
        RaiseEvent HayError(a.am.뀧뀁() & CantidadReintentos.ToString, descri)

    End Sub

#End Region

    ''' <summary>
    ''' Handles the class's own HayAviso, so raising that event always reaches at least this
    ''' handler, whose body does nothing.
    ''' </summary>
    Private Sub HasarG1FiscalInterface_HayAviso(codigo As String, descri As String) Handles Me.HayAviso

    End Sub

End Class
End Namespace
