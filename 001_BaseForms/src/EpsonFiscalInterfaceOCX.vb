' Implements IFiscal by driving a fiscal printer through the EF control. ImprimeComprobante is the
' main flow. It checks readiness with EstaLista, opens the document with InicioComprobante, sends
' every item row, then perceptions, discounts and payments, and closes with FinComprobante. Most
' methods choose between an invoice path and a ticket path by testing the shared CCon document:
' not a final consumer, or the FACTURA_PRESUPUESTO or VTOS_CORRIENTES label, and several also
' accept CCon.DiscrIVA(). For this reason CCon must be assigned before any of them runs. Status
' words from the printer are turned from hex into bits and reported through HayAviso or HayError,
' and a failed print is cancelled by writing a command straight to the serial port.
Imports System.IO.Ports
Imports BE_Comprobantes
Imports Comunes
Imports System.Text
Imports System.Text.RegularExpressions

Namespace BaseForms
Public Class EpsonFiscalInterfaceOCX
    Implements IFiscal


	''' <summary>
	''' Every printer command and status query goes through this single control instance, and the
	''' code reads its AnswerField_ values right after the command whose reply they hold.
	''' </summary>
	Private WithEvents EF As EPSON_Impresora_Fiscal.PrinterFiscal
    ''' <summary>
    ''' aplicacion carries a raw code (a hex status word, a column name or an exception source) and
    ''' descripcion carries the readable text built for it.
    ''' </summary>
    Public Event HayError(ByVal aplicacion As String, ByVal descripcion As String) Implements IFiscal.HayError
    Public Event HayAviso(ByVal aplicacion As String, ByVal descripcion As String) Implements IFiscal.HayAviso


    ''' <summary>
    ''' The control is created here, so Puerto and Velocidad can be set before any command is sent.
    ''' </summary>
    Public Sub New()

        EF = New EPSON_Impresora_Fiscal.PrinterFiscal
    End Sub

    Private TicketsEnFacturaB_ As Boolean = False
    Public Property TicketsEnFacturaB() As Boolean Implements IFiscal.TicketsEnFacturaB
        Get
            Return TicketsEnFacturaB_
        End Get
        Set(ByVal value As Boolean)
            TicketsEnFacturaB_ = value
        End Set
    End Property

    ''' <summary>
    ''' The port lives on EF as a number, so the text value is converted with NNInt16.
    ''' CancelaComprobante builds the serial port name from COM plus this value.
    ''' </summary>
    Public Property Puerto() As String Implements IFiscal.Puerto
        Get
            Return EF.PortNumber.ToString
        End Get
        Set(ByVal value As String)
            EF.PortNumber = NNInt16(value)
        End Set
    End Property

    ''' <summary>
    ''' EF keeps the baud rate as text, so the getter parses it with NNInt32 and the setter writes
    ''' value.ToString.
    ''' </summary>
    Public Property Velocidad() As Integer Implements IFiscal.Velocidad
        Get
            Return NNInt32(EF.BaudRate)
        End Get
        Set(ByVal value As Integer)
            EF.BaudRate = value.ToString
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
        'Vacio
    End Sub

    Public Sub GeneraReportesPendientes(ByVal strPath As String) Implements IFiscal.GeneraReportesPendientes
        'Vacio
    End Sub

    ''' <summary>
    ''' Holds the document being printed. Nearly every method below reads CCon.Com, Tit, Cab, EN or
    ''' Letra, so an unset value makes them throw.
    ''' </summary>
    Private CCon_ As BEComproCon
    Public Property CCon() As BEComproCon Implements IFiscal.CCon
        Get
            Return CCon_
        End Get
        Set(ByVal value As BEComproCon)
            CCon_ = value
        End Set
    End Property

    Private nroip_ As String = CONT0
    Public Property NroIP() As String Implements IFiscal.NroIP
        Get
            Return nroip_
        End Get
        Set(ByVal value As String)
            nroip_ = value
        End Set
    End Property

    ''' <summary>
    ''' X and Z closings send the same CloseJournal call and differ only in the type letter.
    ''' </summary>
    Public Sub CierreX() Implements IFiscal.CierreX '------------------------------------------------
        EF.CloseJournal("X", "1")
    End Sub

    Public Sub CierreZ() Implements IFiscal.CierreZ '------------------------------------------------
        EF.CloseJournal("Z", "1")
    End Sub

    ''' <summary>
    ''' ImprimeComprobante calls this at the start of a document when the
    ''' OPC_CONFIG_ABRIR_CAJON_PAGOCHEQUE option is set with BOOLE1_.
    ''' </summary>
    Public Sub AbroCajon() Implements IFiscal.AbroCajon '--------------------------------------------
        EF.OpenCashDrawer("115")
    End Sub

    Public Sub TiroComando(ByVal scomando As String) Implements IFiscal.TiroComando
        'Vacio
    End Sub

    ''' <summary>
    ''' Uses the invoice test without DiscrIVA. An invoice with the VTOS_CORRIENTES label reads a
    ''' credit note counter, and any other invoice reads an invoice counter; in both cases
    ''' CCon.Letra equal to LETRA_FACTURA_A selects the A variant. Final-consumer tickets read
    ''' UltimoTicket. ImprimeComprobante stores this value in CancelarCabeceraFiscal before it
    ''' throws.
    ''' </summary>
    Public Function NumeroActual() As Integer Implements IFiscal.NumeroActual
        'Devuelve el proximo numero de comprobante
        Dim n As Integer
        If (Not CCon.EsConsumidorFinal) Or (CCon.Com.ETIQUE_ = FACTURA_PRESUPUESTO) Or (CCon.Com.ETIQUE_ = VTOS_CORRIENTES) Then
            If CCon.Com.ETIQUE_ = VTOS_CORRIENTES Then
                If CCon.Letra = LETRA_FACTURA_A Then
                    n = UltimoNroNCRA()
                Else
                    n = UltimoNroNCRB()
                End If
            Else
                If CCon.Letra = LETRA_FACTURA_A Then
                    n = UltimoNroFacA()
                Else
                    n = UltimoNroFacB()
                End If
            End If
        Else
            n = UltimoTicket()
        End If
        Return n
    End Function

    ''' <summary>
    ''' Each Ultimo* query sends the same EF.Status request and then reads a different answer field
    ''' of the reply. PtoVta sends "P" instead.
    ''' </summary>
    Public Function UltimoNroFacA() As Integer Implements IFiscal.UltimoNroFacA
        'Devuelve el proximo numero de factura a
        EF.Status(LETRA_FACTURA_A)
        UltimoNroFacA = NNInt32(EF.AnswerField_6)
    End Function

    Public Function UltimoNroFacB() As Integer Implements IFiscal.UltimoNroFacB
        'Devuelve el proximo numero de factura b
        EF.Status(LETRA_FACTURA_A)
        UltimoNroFacB = NNInt32(EF.AnswerField_4)
    End Function


    Public Function UltimoNroNCRA() As Integer Implements IFiscal.UltimoNroNCRA
        'Devuelve el proximo numero de nota de credito a
        EF.Status(LETRA_FACTURA_A)
        UltimoNroNCRA = NNInt32(EF.AnswerField_11)
    End Function

    Public Function UltimoNroNCRB() As Integer Implements IFiscal.UltimoNroNCRB
        'Devuelve el proximo numero de nota de credito b
        EF.Status(LETRA_FACTURA_A)
        UltimoNroNCRB = NNInt32(EF.AnswerField_12)
    End Function


    Public Function UltimoTicket() As Integer Implements IFiscal.UltimoTicket
        'Devuelve el proximo numero de ticket 
        EF.Status(LETRA_FACTURA_A)
        UltimoTicket = NNInt32(EF.AnswerField_4)
    End Function

    Public Function PtoVta() As Integer Implements IFiscal.PtoVta
        'Devuelve el punto de venta
        EF.Status("P")
        PtoVta = NNInt32(EF.AnswerField_4)
    End Function

    ''' <summary>
    ''' The return variable is primed with CONT0 and passed as the third argument in G mode. The
    ''' text returned is whatever that call leaves in it, or CONT0 if nothing is written.
    ''' </summary>
    Public Function GetEncabezado(ByVal id As Integer) As String Implements IFiscal.GetEncabezado
        'Devuelve el texto de un encabezado
        GetEncabezado = CONT0
        EF.SetGetHeaderTrailer("G", id.ToString, GetEncabezado)
    End Function

    Public Sub SetEncabezado(ByVal id As Integer, ByVal texto As String) Implements IFiscal.SetEncabezado
        'Setea un encabezado
        EF.SetGetHeaderTrailer("S", id.ToString, texto)
    End Sub

    ''' <summary>
    ''' Trailers reuse the header calls, so GetCola(n) sends exactly the same command as
    ''' GetEncabezado(n), and SetCola(n) the same as SetEncabezado(n).
    ''' </summary>
    Public Function GetCola(ByVal id As Integer) As String Implements IFiscal.GetCola
        'Devuelve el texto de una cola
        Return GetEncabezado(id)
    End Function

    Public Sub SetCola(ByVal id As Integer, ByVal texto As String) Implements IFiscal.SetCola
        'Setea una cola
        SetEncabezado(id, texto)
    End Sub


    Public Function EstaLista() As Boolean Implements IFiscal.EstaLista
        ' Starts as ready. Only the listed I/O error patterns and printer bits 0 and 1 clear it.
        EstaLista = True
        ' Sends the "S" status query first, so FiscalStatus and PrinterStatus below describe a
        ' fresh reply.
        EF.Status("S")
        Dim Status1 As String = EF.FiscalStatus
        Dim stsB As New StringBuilder
        ' Each hex digit becomes four bits, left-padded with zeros; for example 'C' gives 12 and
        ' then "1100". A non-hex character makes Convert.ToInt32 throw. The substrings below need
        ' at least four digits (16 bits), or Substring throws.
        For Each Status1B As Char In Status1
            stsB.Append(Convert.ToString(Convert.ToInt32(Status1B, 16), 2).PadLeft(4, "0"))
        Next
        Dim estadoFiscal As String = CONT0

        Dim FS As String = stsB.ToString
        ' The first two bits pick the base state. A word starting with '8' gives "1000", so "10"
        ' selects EST_FIN_PAPEL.
        Select Case FS.Substring(0, 2)
            Case "00" : estadoFiscal = EST_OK
            Case "01" : estadoFiscal = EST_CERRADO
            Case "10" : estadoFiscal = EST_FIN_PAPEL
            Case "11" : estadoFiscal = EST_INICIO_TKM
        End Select

        ' Bits 3 and 4-5 only add error texts to the description and do not affect readiness.
        If FS.Substring(3, 1) = "1" Then estadoFiscal += EST_ERR1_SI Else estadoFiscal += EST_ERR1_NO
        Select Case FS.Substring(4, 2)
            Case "00" : estadoFiscal += EST_ERR2_NO
            Case "01" : estadoFiscal += EST_ERR2_CMDO_DESC
            Case "10" : estadoFiscal += EST_ERR2_CMDO_NOEX
            Case "11" : estadoFiscal += EST_ERR2_DATO_INV
        End Select
        If FS.Substring(8, 1) = "1" Then estadoFiscal += EST_ERR7_SI Else estadoFiscal += EST_ERR7_NO
        ' Patterns not listed, such as "001", add no text.
        Select Case FS.Substring(9, 3)
            Case "000" ' no se informa
            Case "010" : estadoFiscal += EST_ERR8_010
            Case "011" : estadoFiscal += EST_ERR8_011
            Case "100" : estadoFiscal += EST_ERR8_100
            Case "101" : estadoFiscal += EST_ERR8_101
        End Select

        ' Among the fiscal bits, only the last four decide readiness. Every listed pattern except
        ' "0000" clears it, while unlisted ones such as "1000" add nothing and keep it.
        Select Case FS.Substring(12, 4)
            Case "0000" : estadoFiscal += EST_IO_ERR0000
            Case "0001" : estadoFiscal += EST_IO_ERR_DESC : EstaLista = False
            Case "0010" : estadoFiscal += EST_IO_ERR0010 : EstaLista = False
            Case "0011" : estadoFiscal += EST_IO_ERR0011 : EstaLista = False
            Case "0100" : estadoFiscal += EST_IO_ERR0100 : EstaLista = False
            Case "0101" : estadoFiscal += EST_IO_ERR0101 : EstaLista = False
            Case "0110" : estadoFiscal += EST_IO_ERR0110 : EstaLista = False
            Case "0111", "1001", "1010" : estadoFiscal += EST_IO_ERR0111 : EstaLista = False
        End Select

        ' Printer Status 

        Dim staPrn As String = EF.PrinterStatus
        Dim sbPrn As New StringBuilder
        ' The printer word gets the same hex-to-bits expansion and also needs four hex digits.
        For Each staPrnB As Char In staPrn
            sbPrn.Append(Convert.ToString(Convert.ToInt32(staPrnB, 16), 2).PadLeft(4, "0"))
        Next
        Dim estadoImpresora As String = CONT0
        FS = sbPrn.ToString
        ' In a single-line If, everything after Else up to the end of the line runs only in the
        ' Else case, including the statement after the colon. So readiness drops only when bit 0
        ' or bit 1 is 0. Bits 2 and 3 change only the text.
        If FS.Substring(0, 1) = "1" Then estadoImpresora = EST_PRN_OK Else estadoImpresora = EST_PRN_ERR1 : EstaLista = False
        If FS.Substring(1, 1) = "1" Then estadoImpresora += EST_PRN_OK2 Else estadoImpresora += EST_PRN_ERR2 : EstaLista = False
        If FS.Substring(2, 1) = "1" Then estadoImpresora += EST_PRN_OK3 Else estadoImpresora += EST_PRN_ERR3
        If FS.Substring(3, 1) = "1" Then estadoImpresora += EST_PRN_OK4 Else estadoImpresora += EST_PRN_ERR4
        ' The remaining checks only append EST_PRN_OK5, once for each condition that holds, so
        ' that text can appear several times.
        If FS.Substring(7, 2) <> "00" Then estadoImpresora += EST_PRN_OK5
        If FS.Substring(9, 1) = "1" Then estadoImpresora += EST_PRN_OK5
        If FS.Substring(10, 1) = "1" Then estadoImpresora += EST_PRN_OK5
        If FS.Substring(11, 1) = "1" Then estadoImpresora += EST_PRN_OK5
        If FS.Substring(12, 2) <> "00" Then estadoImpresora += EST_PRN_OK5
        If FS.Substring(14, 2) <> "00" Then estadoImpresora += EST_PRN_OK5

        ' Both descriptions go to the same event, warnings when ready and errors otherwise, each
        ' paired with its raw hex word.
        If EstaLista Then
            RaiseEvent HayAviso(Status1, estadoFiscal)
            RaiseEvent HayAviso(staPrn, estadoImpresora)
        Else
            RaiseEvent HayError(Status1, estadoFiscal)
            RaiseEvent HayError(staPrn, estadoImpresora)
        End If

        Return EstaLista
    End Function

    Public Function EstaEnProceso() As Boolean Implements IFiscal.EstaEnProceso
        EstaEnProceso = False
        ' Reads FiscalStatus without sending a new EF.Status request first.
        Dim Status1 As String = EF.FiscalStatus
        Dim stsB As New StringBuilder
        For Each Status1B As Char In Status1
            stsB.Append(Convert.ToString(Convert.ToInt32(Status1B, 16), 2).PadLeft(4, "0"))
        Next

        Select Case stsB.ToString.Substring(12, 4)
            Case "0000" : 'No Io Errors
                EstaEnProceso = True
            Case Else
                EstaEnProceso = True
        End Select

    End Function

    ''' <summary>
    ''' Chooses the invoice or ticket subtotal command by the same test as NumeroActual. The printer
    ''' writes the amount into subtotal, which NNDecimal converts.
    ''' </summary>
    Private Function ObtenerSubtotal(ByVal subtotal_bruto As Boolean) As Decimal
        Dim subtotal As String = Nothing
        If (Not CCon.EsConsumidorFinal) Or (CCon.Com.ETIQUE_ = FACTURA_PRESUPUESTO) Or (CCon.Com.ETIQUE_ = VTOS_CORRIENTES) Then
            EF.GetInvoiceSubtotal(BRUTO, subtotal)
        Else
            EF.GetTicketSubtotal(BRUTO, subtotal)
        End If
        Return NNDecimal(subtotal)
    End Function

    Function SubtotalNeto() As Decimal Implements IFiscal.SubtotalNeto
        SubtotalNeto = ObtenerSubtotal(False)
    End Function

    Function Total() As Decimal Implements IFiscal.Total
        Total = ObtenerSubtotal(True)
    End Function

    Function IniciarConexion() As Boolean Implements IFiscal.IniciarConexion
        IniciarConexion = EstaLista() ' Y EstaEnProceso() --- no iniciar porque cancela la operacion.
    End Function

    ''' <summary>
    ''' Maps the holder's IDENTI_ code 1-7 to a document id constant. Any other code, including 0 or
    ''' a negative, falls back to DOC_ID_DNI.
    ''' </summary>
    Private Function TipDoc(ByVal t As Integer) As String 'Solo se usa la Impresion de Facturas
        Select Case t
            Case 1 : TipDoc = DOC_ID_CUIL
            Case 2 : TipDoc = DOC_ID_LID
            Case 3 : TipDoc = DOC_ID_DNI
            Case 4 : TipDoc = DOC_ID_PASAPORTE
            Case 5 : TipDoc = DOC_ID_CEDULA
            Case 6 : TipDoc = DOC_ID_CUIT
            Case 7 : TipDoc = DOC_ID_LIBRETA_CIVICA_UY
            Case Else : TipDoc = DOC_ID_DNI
        End Select
    End Function

    ''' <summary>
    ''' Applied to both the company's and the holder's REGIVA_. Codes 1 and 5 both give RIVA_RI, and
    ''' anything outside 1-8 gives RIVA_EXE.
    ''' </summary>
    Private Function RespIVA(ByVal t As Integer) As String 'Solo se usa la Impresion de Facturas
        Select Case t
            Case 1 : RespIVA = RIVA_RI
            Case 2 : RespIVA = RIVA_EXE
            Case 3 : RespIVA = RIVA_NO
            Case 4 : RespIVA = RIVA_MONO
            Case 5 : RespIVA = RIVA_RI
            Case 6 : RespIVA = LETRA_FACTURA_B
            Case 7 : RespIVA = RIVA_CF
            Case 8 : RespIVA = RIVA_SF
            Case Else : RespIVA = RIVA_EXE
        End Select
    End Function

    Public Function DatosCliente() As Boolean Implements IFiscal.DatosCliente
        Return True 'Las facturas solo son reimpresas luego de facturar y tomo los datos del cliente del array
    End Function


    ''' <summary>
    ''' VTOS_CORRIENTES documents use CANC_CTACTE as the id passed to OpenInvoice and CloseInvoice.
    ''' Every other label uses LETRA_FACTURA_B.
    ''' </summary>
    Private Function GetIDComprobante() As String
        Select Case CCon.Com.ETIQUE_
            Case VTOS_CORRIENTES : GetIDComprobante = CANC_CTACTE
            Case Else : GetIDComprobante = LETRA_FACTURA_B
        End Select

    End Function

    Public Function InicioComprobante() As Boolean Implements IFiscal.InicioComprobante
        If (Not CCon.EsConsumidorFinal) Or (CCon.Com.ETIQUE_ = FACTURA_PRESUPUESTO) Or (CCon.Com.ETIQUE_ = VTOS_CORRIENTES) Then
            ' CONT4 and PUNTO characters are stripped from the CUIT. An empty result is replaced
            ' by CONT1, so a blank id is never sent.
            Dim tID As String = CCon.Tit.CUIT_.Replace(CONT4, CONT0)
            tID = tID.Replace(PUNTO, CONT0).Trim
            If tID.Trim = CONT0 Then tID = CONT1

            ' Address and neighbourhood are joined with SEPAR_COMA and cleaned by AlphaDescri. A
            ' blank result becomes SEPAR_PUNTO.
            Dim dd As String = AlphaDescri(CCon.Tit.DOMICI_ & SEPAR_COMA & CCon.Tit.BARRIO_)
            If dd.Trim = CONT0 Then dd = SEPAR_PUNTO

            Dim ccc As String = CONT1
            If CCon.Com.ETIQUE_ = VTOS_CORRIENTES Then
                ccc = CANC_CTACTE
            End If

            ' After the open, answer field 3 of the reply overwrites CCon.Letra. NumeroActual,
            ' FinComprobante and CancelaComprobante's callers therefore work with the letter the
            ' printer returned, not the one set before.
            InicioComprobante = EF.OpenInvoice(GetIDComprobante, "V", CCon.Letra, "R", RespIVA(CCon.EN.Empresa.REGIVA_),
                                      CONT0, RespIVA(CCon.Tit.REGIVA_), AlphaDescri(CCon.Tit.NOMBRE_), CONT0, _
                                       TipDoc(CCon.Tit.IDENTI_), tID, BRUTO, _
                                       dd, CONT0, CONT0, CONT0, ccc, CONT0, EF.AnswerField_4)

            CCon.Letra = EF.AnswerField_3
        Else
            ' The ticket path takes no customer data.
            InicioComprobante = EF.OpenTicket("1")
        End If

    End Function


    Dim fisTot As Decimal
    Dim redTot As Decimal
    Public Function ImprimeItem(ByVal r As DataRow) As Boolean Implements IFiscal.ImprimeItem
        Dim precioUnitario As Decimal = 0

        ' The code (CODI) and the cleaned description are joined and cut to 18 characters. For
        ' example, "AB" with "TORNILLOLARGOACERO", if AlphaDescri leaves it unchanged, gives
        ' "ABTORNILLOLARGOACE". Left returns shorter strings whole.
        Dim d As String = Left(NNString(r.Item(CL_CODI_)).Trim & AlphaDescri(NNString(r.Item(CL_DESCRI_)).Trim), 18)
        Dim c As String = AlphaCodigo(NNString(r.Item(CL_CODIGO_)).Trim)
        ' Math.Abs makes negative row quantities print as positive, formatted by Fmt3 with width
        ' 5.
        Dim qty As String = Fmt3(Math.Abs(NNDecimal(r.Item(CL_CANT_))), 5)

        ' AndAlso binds tighter than OrElse, so the code is prefixed when either option is set
        ' together with its own flag (BOOLE1_ for the first, BOOLE2_ for the second). The prefix
        ' is added after the 18-character cut, so the final text can be longer.
        If CCon.EN.PH.Setear(OPC_CONFIG_RENGLON_IMPRIME_CODIGO_DESCRIPCION) AndAlso CCon.EN.PH.BOOLE1_ _
           OrElse CCon.EN.PH.Setear(OPC_CONFIG_RENGLON_IMPRIME_CODIGO_DESCRIPCION_EN_FAC_B) AndAlso CCon.EN.PH.BOOLE2_ _
           Then d = c & SEPAR_PUNTO & d


        ' The code, description and quantity are echoed as warnings, keyed by column name, before
        ' the item is sent.
        RaiseEvent HayAviso(CL_CODIGO_, ANSWER_PREFIX_CODI & c)
        RaiseEvent HayAviso(CL_DESCRI_, ANSWER_PREFIX_DESC & d)
        RaiseEvent HayAviso(CL_CANT_, ANSWER_PREFIX_CANT & qty)


        ' The invoice path is taken for DiscrIVA documents even when they fail the consumer test
        ' used by InicioComprobante.
        If CCon.DiscrIVA() OrElse (Not CCon.EsConsumidorFinal) Or (CCon.Com.ETIQUE_ = FACTURA_PRESUPUESTO) Or (CCon.Com.ETIQUE_ = VTOS_CORRIENTES) Then
            'SOLO FACTURA A luego DiscinvaB pasa a ser FACTURA_B
            If CCon.DiscrIVA() Then
                precioUnitario = Math.Abs(NNDecimal(r.Item(CL_IVA_IMP_)))
            Else
                ' Adding the line discount back gives the price before discount. For example, IMPO
                ' 90 with DESC 10 sends 100, formatted by Fmt2 with width 7.
                precioUnitario = Math.Abs(NNDecimal(r.Item(CL_IMPO_)) + NNDecimal(r.Item(CL_DESC_)))
            End If

            Dim up As String = Fmt2(precioUnitario, 7)

            'PREGUNTA POR EL PRECIO UNITARIO CON IVA INCLUIDO
            RaiseEvent HayAviso(CL_UNITARIO_, ANSWER_PREFIX_UNIT & precioUnitario)


            ' The rate column is formatted with width 2. The remaining arguments are fixed and the
            ' result of the item call becomes the method's result.
            ImprimeItem = EF.SendInvoiceItem(d,
                                            qty,
                                            up,
                                            Fmt2(NNDecimal(r.Item(CL_ALIC_)), 2),
                                            LETRA_FACTURA_B,
                                            CONT0,
                                            CONT0,
                                            CONT0,
                                            CONT0,
                                            CONT0,
                                            CONT0,
                                            Nothing _
                                            )
        Else
            ' The ticket path uses the same pre-discount price but formats it with Fmt4.
            precioUnitario = Math.Abs(NNDecimal(r.Item(CL_IMPO_)) + NNDecimal(r.Item(CL_DESC_)))
            Dim unit As String = Fmt4(precioUnitario, 7)
            RaiseEvent HayAviso(CL_UNITARIO_, ANSWER_PREFIX_UNIT & precioUnitario)


            ImprimeItem = EF.SendTicketItem(d,
                                            qty,
                                            unit,
                                            Fmt2(NNDecimal(r.Item(CL_ALIC_)), 2),
                                            LETRA_FACTURA_B,
                                            CONT0,
                                            CONT0,
                                            Nothing)

        End If

    End Function

    ''' <summary>
    ''' Every match of the CARACTERES_NO_VALIDOS pattern is replaced by RAYA.
    ''' </summary>
    Private Function AlphaDescri(ByVal s As String) As String
        Return Regex.Replace(s, CARACTERES_NO_VALIDOS, RAYA)
    End Function

    ''' <summary>
    ''' PUNTO is used here as a regular expression pattern, and every match is removed.
    ''' </summary>
    Private Function AlphaCodigo(ByVal s As String) As String
        Return Regex.Replace(s, PUNTO, CONT0)
    End Function

    ''' <summary>
    ''' Empty text is skipped. True is returned whatever SendExtraDescription replies.
    ''' </summary>
    Public Function ImprimeTextoExtra(ByVal s As String) As Boolean Implements IFiscal.ImprimeTextoExtra
        If s <> CONT0 Then EF.SendExtraDescription(s)
        Return True
    End Function

    Public Function ImprimoPercepciones() As Boolean Implements IFiscal.ImprimoPercepciones
        'Send Invoice Perception Field 1: Message 'Percepción a las Ganancias'
        'Field 3: Tax Type - codigo AFIP GAN Percepcion de ganancias
        'Field 2: Percept Order 01, Perc Values 1233, 00000001.2345,3
        'Field 2: Percept Order 02, Perc Values 9999 000010.3456, 10.345 
        'Field 3: Tax Type - codigo AFIP IIBB Percepcion Ing. Brutos
        'Field 2: Percept Order 10, Perc Values 9999, 00001011.1456,33
        'Field 3: Tax Type - codigo AFIP IVA Percepcion de Iva

        'La coincidencia debe ser exacta. Para ganacias debe ser "Percepción a las Ganancias". Para IB deber ser "Percepción a los Ingresos Brutos" y para Percepcion de Iva "Percepción a los Responsables al IVA". La idea es que el mensaje que va en el Field 1 tiene que coincidir con el de la AFIP.

        If CCon.Cab.RETDGR_ > 0 Then
            ' The perceptions are sent in the order IIBB, IVA, GAN, each only when its Cab amount
            ' is positive and formatted by Fmt4 without a width. The method returns True
            ' regardless of the replies.
            EF.SendInvoicePerception(IIBB, CONT0, Fmt4(CCon.Cab.RETDGR_), Nothing)
        End If
        If CCon.Cab.RETIVA_ > 0 Then
            EF.SendInvoicePerception(IVA, CONT0, Fmt4(CCon.Cab.RETIVA_), Nothing)
        End If
        If CCon.Cab.RETGAN_ > 0 Then
            EF.SendInvoicePerception(GAN, CONT0, Fmt4(CCon.Cab.RETGAN_), Nothing)
        End If

        Return True

    End Function

    ''' <summary>
    ''' With canceros above 0, the format string is canceros spaces (after the RAYA to CONT1
    ''' replacement) followed by CANTFMT4. CONT4 in the result becomes PUNTO in both forms.
    ''' </summary>
    Private Function Fmt4(ByVal n As Object, Optional ByVal canceros As Integer = 0) As String
        If canceros = 0 Then
            Fmt4 = Format(n, CANTFMT4).Replace(CONT4, PUNTO)
        Else
            Fmt4 = Format(n, Space(canceros).Replace(RAYA, CONT1) & CANTFMT4).Replace(CONT4, PUNTO)
        End If
    End Function

    Private Function Fmt3(ByVal n As Object, Optional ByVal canceros As Integer = 0) As String
        If canceros = 0 Then
            Fmt3 = Format(n, CANTFMT3).Replace(CONT4, PUNTO)
        Else
            ' With a width, Fmt3 and Fmt2 replace CONT4 by CONT0, while their plain forms and Fmt4
            ' replace it by PUNTO.
            Fmt3 = Format(n, Space(canceros).Replace(RAYA, CONT1) & CANTFMT3).Replace(CONT4, CONT0)
        End If
    End Function

    Private Function Fmt2(ByVal n As Object, Optional ByVal canceros As Integer = 0) As String
        If canceros = 0 Then
            Fmt2 = Format(n, CANTFMT2).Replace(CONT4, PUNTO)
        Else
            Fmt2 = Format(n, Space(canceros).Replace(RAYA, CONT1) & CANTFMT2).Replace(CONT4, CONT0)
        End If
    End Function

    Public Function ImprimoDescuentos() As Boolean Implements IFiscal.ImprimoDescuentos
        'Los descuentos en las facturas solo a items

        If CCon.Cab.PORDES_ > 0 And CCon.Cab.STRDES_ <> CONT0 Then
            If CCon.DiscrIVA() OrElse (Not CCon.EsConsumidorFinal) Or (CCon.Com.ETIQUE_ = FACTURA_PRESUPUESTO) Or (CCon.Com.ETIQUE_ = VTOS_CORRIENTES) Then
                EF.SendInvoicePayment(DTO, Fmt2(CCon.Cab.DESCUE_, 9), LETRA_FACTURA_B)
            Else
                EF.SendTicketPayment(DTO, Fmt2(CCon.Cab.DESCUE_, 9), LETRA_FACTURA_B)
            End If

        End If

        If CCon.Cab.PORDES_ < 0 And CCon.Cab.STRDES_ <> CONT0 Then
            If CCon.DiscrIVA() OrElse (Not CCon.EsConsumidorFinal) Or (CCon.Com.ETIQUE_ = FACTURA_PRESUPUESTO) Or (CCon.Com.ETIQUE_ = VTOS_CORRIENTES) Then
                EF.SendInvoicePayment(REC, Fmt2(CCon.Cab.DESCUE_, 9), LETRA_FACTURA_A)
            Else
                EF.SendTicketPayment(REC, Fmt2(CCon.Cab.DESCUE_, 9), LETRA_FACTURA_A)
            End If
        End If

        Return True

    End Function

    Public Function ImprimoRedondeo(monto As Decimal) As Boolean
        ' A negative amount goes with LETRA_FACTURA_B and a positive one with LETRA_FACTURA_A,
        ' both as ESTOT_DTO. Zero sends nothing.
        If monto < 0 Then
            If CCon.DiscrIVA() OrElse (Not CCon.EsConsumidorFinal) Or (CCon.Com.ETIQUE_ = FACTURA_PRESUPUESTO) Or (CCon.Com.ETIQUE_ = VTOS_CORRIENTES) Then
                EF.SendInvoicePayment(ESTOT_DTO, Fmt2(monto, 9), LETRA_FACTURA_B)
            Else
                EF.SendTicketPayment(ESTOT_DTO, Fmt2(monto, 9), LETRA_FACTURA_B)
            End If
        End If
        If monto > 0 Then
            If CCon.DiscrIVA() OrElse (Not CCon.EsConsumidorFinal) Or (CCon.Com.ETIQUE_ = FACTURA_PRESUPUESTO) Or (CCon.Com.ETIQUE_ = VTOS_CORRIENTES) Then
                EF.SendInvoicePayment(ESTOT_DTO, Fmt2(monto, 9), LETRA_FACTURA_A)
            Else
                EF.SendTicketPayment(ESTOT_DTO, Fmt2(monto, 9), LETRA_FACTURA_A)
            End If
        End If
        Return True
    End Function

    Public Function ImprimoPagos() As Boolean Implements IFiscal.ImprimoPagos
        ' Payments are sent only when FORPAG_ is 1. Cash, credit and debit follow in that order,
        ' each only when its amount is positive.
        If CCon.Cab.FORPAG_ = 1 Then
            If CCon.DiscrIVA() OrElse (Not CCon.EsConsumidorFinal) Or (CCon.Com.ETIQUE_ = FACTURA_PRESUPUESTO) Or (CCon.Com.ETIQUE_ = VTOS_CORRIENTES) Then
                If CCon.Cab.EFECTI_ > 0 Then EF.SendInvoicePayment(CASH, Fmt2(CCon.Cab.EFECTI_, 9), LETRA_FACTURA_B)
                If CCon.Cab.TARCRE_ > 0 Then EF.SendInvoicePayment(CREDIT_CARD, Fmt2(CCon.Cab.TARCRE_, 9), LETRA_FACTURA_B)
                If CCon.Cab.TARDEB_ > 0 Then EF.SendInvoicePayment(DEBIT_CARD, Fmt2(CCon.Cab.TARDEB_, 9), LETRA_FACTURA_B)
            Else
                If CCon.Cab.EFECTI_ > 0 Then EF.SendTicketPayment(CASH, Fmt2(CCon.Cab.EFECTI_, 9), LETRA_FACTURA_B)
                If CCon.Cab.TARCRE_ > 0 Then EF.SendTicketPayment(CREDIT_CARD, Fmt2(CCon.Cab.TARCRE_, 9), LETRA_FACTURA_B)
                If CCon.Cab.TARDEB_ > 0 Then EF.SendTicketPayment(DEBIT_CARD, Fmt2(CCon.Cab.TARDEB_, 9), LETRA_FACTURA_B)
            End If
        End If
        Return True
    End Function

    Public Function FinComprobante() As Boolean Implements IFiscal.FinComprobante
        If CCon.DiscrIVA() OrElse (Not CCon.EsConsumidorFinal) Or (CCon.Com.ETIQUE_ = FACTURA_PRESUPUESTO) Or (CCon.Com.ETIQUE_ = VTOS_CORRIENTES) Then
            ' Uses the letter stored from the OpenInvoice reply and ASIENT_ prefixed with CONT0.
            EF.CloseInvoice(GetIDComprobante, CCon.Letra, CONT0 & CCon.Cab.ASIENT_.ToString)
        Else
            EF.CloseTicket()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Sends nothing to the printer, so the check in ImprimeComprobante always passes.
    ''' </summary>
    Public Function FinConexion() As Boolean Implements IFiscal.FinConexion
        'Corta la conexion con la impresora fiscal
        Return True
    End Function


    Public Function CancelaComprobante() As Boolean Implements IFiscal.CancelaComprobante
        Try
            ' The port is opened directly, not through EF. It is closed, set to a fixed 9600 baud
            ' with 8 data bits, no parity and one stop bit (Velocidad is ignored), then opened
            ' again so the settings apply. If opening fails, the catch swallows the error, no
            ' cancel command is written, and False is returned.
            Using sp As SerialPort = My.Computer.Ports.OpenSerialPort(COM & Puerto.ToString)
                If sp.IsOpen Then sp.Close()
                sp.PortName = COM & Puerto.ToString
                sp.BaudRate = 9600
                sp.Parity = Parity.None
                sp.DataBits = 8
                sp.StopBits = StopBits.One
                sp.RtsEnable = True
                sp.Handshake = Handshake.None
                If sp.IsOpen = True Then sp.Close()
                sp.Open()
                ' FACTURA_PRESUPUESTO invoices get CANCELAR_FACTURA, other invoice cases including
                ' VTOS_CORRIENTES get CANCELAR_NCRED, and tickets get CANCELAR_TICKET.
                If (Not CCon.EsConsumidorFinal) Or (CCon.Com.ETIQUE_ = FACTURA_PRESUPUESTO) Or (CCon.Com.ETIQUE_ = VTOS_CORRIENTES) Then
                    If CCon.Com.ETIQUE_ = FACTURA_PRESUPUESTO Then
                        sp.WriteLine(CANCELAR_FACTURA)
                    Else
                        sp.WriteLine(CANCELAR_NCRED)
                    End If
                Else
                    sp.WriteLine(CANCELAR_TICKET)
                End If
                ' If WriteLine throws, End Using still releases the port before the catch returns
                ' False.
                sp.Close()
            End Using
        Catch e As Exception
            ' e.g. the port is closed already, etc. etc.
            ' the cancel command was not sent, so report it to the caller
            Return False
        End Try
        Return True
    End Function

    Public Function ImprimeComprobante() As Boolean Implements IFiscal.ImprimeComprobante
        Try
            ' IniciarConexion runs EstaLista again, so a printer that is not ready is queried
            ' twice and raises its status events twice before this throws.
            If Not EstaLista() AndAlso Not IniciarConexion() Then Throw New Exception(NOHAYCONEXION)

            ' The message carries the COMPRO_ and NROCOM_ of the document that failed to open.
            If Not InicioComprobante() Then Throw New Exception(ERRORINICIOFISCAL & CCon.Cab.COMPRO_ & SEPAR_PREFIJO_COMPRO & CCon.Cab.NROCOM_)

            If EstaEnProceso() Then

                If CCon.EN.PH.Setear(OPC_CONFIG_ABRIR_CAJON_PAGOCHEQUE) AndAlso CCon.EN.PH.BOOLE1_ Then AbroCajon()


                ' The totals are reset for each document.
                fisTot = 0
                redTot = 0
                ' The detail rows are fetched by the document's ASIENT_ and printed in table
                ' order.
                Dim dtItems As DataTable = CCon.ObtenerDetalleDeImpresion(CCon.Cab.ASIENT_)

                ' This block runs once per document, so TEXTO1_ and OBSERV_ are printed only
                ' before the first item.
                If CCon.EN.PH.Setear(OPC_PRINT_TEXTO1) Then
                    ' This block runs once per document, before any item. OBSERV_ is printed only
                    ' when BOOLE1_ is set and OBSERV_ is not empty.
                    If CCon.EN.PH.TEXTO1_ <> CONT0 Then ImprimeTextoExtra(CCon.EN.PH.TEXTO1_)
                    If CCon.EN.PH.BOOLE1_ AndAlso CCon.Cab.OBSERV_ <> CONT0 Then ImprimeTextoExtra(CCon.Cab.OBSERV_)
                End If

                For Each oRow As DataRow In dtItems.Rows

                    If Not ImprimeItem(oRow) Then
                        ' Each failure branch stores the current counter from NumeroActual in
                        ' CancelarCabeceraFiscal before it throws, so the catch below cancels the
                        ' document.
                        CCon.CancelarCabeceraFiscal = NumeroActual()
                        Throw New Exception(ERRORIMPIMIENDOARTICULO & NNString(oRow.Item(CL_DESCRI_)))
                    End If
                Next
                If Not ImprimoPercepciones() Then
                    CCon.CancelarCabeceraFiscal = NumeroActual()
                    Throw New Exception(ERRORIMPIMIENDOPERCEPCIONES)

                End If

                If Not ImprimoDescuentos() Then
                    CCon.CancelarCabeceraFiscal = NumeroActual()
                    Throw New Exception(ERRORIMPIMIENDODESCUENTO)
                End If

                If Not ImprimoPagos() Then
                    CCon.CancelarCabeceraFiscal = NumeroActual()
                    Throw New Exception(ERRORIMPIMIENDOPAGO)
                End If

                If Not FinComprobante() Then
                    CCon.CancelarCabeceraFiscal = NumeroActual()
                    Throw New Exception(ERRORIMPIMIENDOCIERRE)
                End If
            End If

            If Not FinConexion() Then
                CCon.CancelarCabeceraFiscal = NumeroActual()
                Throw New Exception(ERRORIMPIMIENDOENDRECEIVE)
            End If

            Return True
        Catch ex As Exception
            ' OBSERV_ records the reason. The error text adds answer fields 3 to 18 of the last
            ' reply, with SEPAR_PUNTO between groups. The serial cancel then runs; its result is
            ' ignored and False is returned. If CCon itself is unset, this line throws out of the
            ' catch.
            CCon.Cab.OBSERV_ = RAZON_CANCELACION & ex.Message
            RaiseEvent HayError(ex.Source, ex.Message & ERRORUI & EF.AnswerField_3 & SEPAR_PUNTO & EF.AnswerField_4 & EF.AnswerField_5 & SEPAR_PUNTO & EF.AnswerField_6 & EF.AnswerField_7 & SEPAR_PUNTO & EF.AnswerField_8 & EF.AnswerField_9 & SEPAR_PUNTO & EF.AnswerField_10 & EF.AnswerField_11 & SEPAR_PUNTO & EF.AnswerField_12 & EF.AnswerField_13 & SEPAR_PUNTO & EF.AnswerField_14 & EF.AnswerField_15 & SEPAR_PUNTO & EF.AnswerField_16 & EF.AnswerField_17 & SEPAR_PUNTO & EF.AnswerField_18)
            CancelaComprobante()
            FinConexion()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True without sending anything to the printer.
    ''' </summary>
    Function ImprimeComprobanteNoFiscal() As Boolean Implements IFiscal.ImprimeComprobanteNoFiscal
        Return True
    End Function

End Class
End Namespace
