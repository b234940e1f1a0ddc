' Reads a weight from a serial-port scale and returns it as a ResultadoPeso holding a value and a
' status text. GetPeso is the entry point and picks a reader by Modelo. Each reader that uses the
' port opens it with this instance's settings, polls until a frame parses or time runs out, and
' closes the port in a Finally, so no port stays open between calls. The EL05B/GSE350 path gathers
' bytes and hands them to TryParseEL05B after each byte. The generic path runs an ENQ/ACK exchange
' and checks each frame with an XOR byte, and CapturarCrudo dumps raw traffic for diagnosis.
Imports System.Globalization
Imports System.IO.Ports
Imports System.Text
Imports System.Threading

Namespace BaseForms
Public Class Balanza

    Public Enum ModeloBalanza
        Generico = 0
        EL05B = 1           ' Bizerba EL05B — protocolo CONDEC
        Manual = 2          ' No usa puerto.
        GSE350 = 3          ' Bizerba GSE 350 — usa el mismo protocolo que EL05B.
    End Enum

    ' The states of ResultadoPeso.Estado that callers test: a stable reading, and no data from the port.
    Public NotInheritable Class EstadoBalanza
        Public Const Ok As String = "Estable"
        Public Const Error_Conectar As String = "Sin dato"
    End Class

    ''' <summary>
    ''' Estado is free text, and EsEstable is true only for exactly "Estable", so "Manual",
    ''' "Timeout", "Error: ..." and the generic reader's "Unstable" all count as not stable.
    ''' </summary>
    Public Class ResultadoPeso
        Public Property Peso As Decimal
        Public Property Estado As String   ' "Estable", "Inestable", "Sobrecarga", "Error"
        Public ReadOnly Property EsEstable As Boolean
            Get
                Return Estado = "Estable"
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Puerto is appended to "COM" to form the port name, so 3 opens "COM3".
    ''' </summary>
    Public Property Puerto As Integer = 1
    ''' <summary>
    ''' Divide scales raw integer readings in the fixed seven-byte layout and in the generic reader,
    ''' but not in STX…CR frames, and 0 is treated as 1; for example, raw "012345" with Divide 10
    ''' gives 1234.5.
    ''' </summary>
    Public Property Divide As Integer = 10
    Public Property Modelo As ModeloBalanza = ModeloBalanza.Generico
    Public Property BaudRate As Integer = 9600
    Public Property Paridad As Parity = Parity.None
    Public Property Bits As Integer = 8
    Public Property BitsDeParada As StopBits = StopBits.One
    ''' <summary>
    ''' TimeoutMs bounds only the EL05B/GSE350 read, while the generic reader uses its own fixed
    ''' timings and always opens at 9600 baud, 8N1.
    ''' </summary>
    Public Property TimeoutMs As Integer = 2500

    ''' <summary>
    ''' The input is trimmed and upper-cased first, so matching ignores case and padding, and null
    ''' becomes empty and, like any unknown text, yields Generico.
    ''' </summary>
    Public Shared Function ParseModelo(s As String) As ModeloBalanza
        Select Case (If(s, "")).Trim().ToUpperInvariant()
            Case "EL05B", "EL05", "BIZERBA": Return ModeloBalanza.EL05B
            Case "MANUAL", "CALIBRACION", "CALIBRACION MANUAL": Return ModeloBalanza.Manual
            Case "GSE350", "GSE 350", "GSE-350": Return ModeloBalanza.GSE350
            Case Else: Return ModeloBalanza.Generico
        End Select
    End Function

    ''' <summary>
    ''' Only even and odd can be chosen, so any other text, null included, gives no parity.
    ''' </summary>
    Public Shared Function ParseParidad(s As String) As Parity
        Select Case (If(s, "")).Trim().ToUpperInvariant()
            Case "EVEN", "PAR": Return Parity.Even
            Case "ODD", "IMPAR": Return Parity.Odd
            Case Else: Return Parity.None
        End Select
    End Function


    ''' <summary>
    ''' Stop bits from the number kept in the settings: 0 none, 2 two, 15 one and a half; any other
    ''' number gives one.
    ''' </summary>
    Public Shared Function ParseStopBits(n As Integer) As StopBits
        Select Case n
            Case 0 : Return StopBits.None
            Case 2 : Return StopBits.Two
            Case 15 : Return StopBits.OnePointFive
            Case Else : Return StopBits.One
        End Select
    End Function

    ''' <summary>The port settings in one line, and whether the port exists on this machine.</summary>
    Public Function DescribirPuerto() As String
        ' The existence check compares the exact name built here against GetPortNames, so the
        ' description is returned either way and only gains a note when the port is absent.
        Dim nombre As String = "COM" & Puerto
        Dim existe As Boolean = SerialPort.GetPortNames().Contains(nombre)
        Return nombre & " " & BaudRate.ToString & " baudios, paridad " & Paridad.ToString & ", " & Bits.ToString & " bits, parada " &
               BitsDeParada.ToString & ", modelo " & Modelo.ToString & ", divisor " & Divide.ToString &
               If(existe, "", " (el puerto no existe en este equipo)")
    End Function

    ''' <summary>
    ''' Manual returns weight 0 with status "Manual" and never opens the port.
    ''' </summary>
    Public Function GetPeso() As ResultadoPeso
        Select Case Modelo
            Case ModeloBalanza.EL05B : Return GetPesoEL05B()
            Case ModeloBalanza.GSE350 : Return GetPesoGSE350()
            Case ModeloBalanza.Manual : Return New ResultadoPeso() With {.Peso = 0, .Estado = "Manual"}
            Case Else : Return GetPesoGenerico()
        End Select
    End Function

    ''' <summary>
    ''' Records every byte that arrives for ms milliseconds with no framing, then returns one line
    ''' of hex and printable ASCII; for example, byte 0x41 shows as "41" and "A", and non-printable
    ''' bytes show as ".". A failure to open returns "ERROR: " text instead of throwing.
    ''' </summary>
    Public Function CapturarCrudo(Optional ms As Integer = 3000) As String
        Dim sp As SerialPort = Nothing
        Dim bytes As New List(Of Byte)()
        Try
            sp = New SerialPort("COM" & Puerto, BaudRate, Paridad, Bits, BitsDeParada) With {
            .ReadTimeout = 300, .Encoding = Encoding.ASCII
        }
            sp.Open()
            Dim fin = Environment.TickCount + ms
            While Environment.TickCount < fin
                If sp.BytesToRead > 0 Then
                    bytes.Add(CByte(sp.ReadByte()))
                Else
                    System.Threading.Thread.Sleep(10)
                End If
            End While
        Catch ex As Exception
            Return "ERROR: " & ex.Message
        Finally
            If sp IsNot Nothing AndAlso sp.IsOpen Then sp.Close()
        End Try
        ' This runs after the Finally, so the port is already closed while the text is built.
        If bytes.Count = 0 Then Return "(sin bytes)"

        Dim sbHex As New StringBuilder()
        Dim sbAsc As New StringBuilder()
        For Each b As Byte In bytes
            sbHex.Append(b.ToString("X2")).Append(" ")
            sbAsc.Append(If(b >= 32 AndAlso b < 127, ChrW(b), "."c))
        Next
        Return "Bytes (" & bytes.Count & "): " & sbHex.ToString().Trim() & "   ASCII: " & sbAsc.ToString()
    End Function

    Private Function GetPesoGSE350() As ResultadoPeso
        Return GetPesoEL05B()
    End Function

    Private Function GetPesoEL05B() As ResultadoPeso
        Dim resultado As New ResultadoPeso() With {.Peso = 0, .Estado = "Sin dato"}
        Dim sp As SerialPort = Nothing
        Try
            sp = New SerialPort("COM" & Puerto, BaudRate, Paridad, Bits, BitsDeParada) With {
                .ReadTimeout = 300, .Encoding = Encoding.ASCII
            }
            sp.Open()

            Dim buffer As New List(Of Byte)()
            Dim limite = Environment.TickCount + TimeoutMs
            While Environment.TickCount < limite
                If sp.BytesToRead > 0 Then
                    buffer.Add(CByte(sp.ReadByte()))
                    ' Parsing is tried after every byte, so a result returns as soon as its
                    ' terminating CR arrives, and the Return still passes through the Finally that
                    ' closes the port.
                    Dim r = TryParseEL05B(buffer)
                    If r IsNot Nothing Then Return r
                    ' Noise that never parses is capped: at 513 bytes, 257 are removed from the
                    ' front and the newest 256 are kept.
                    If buffer.Count > 512 Then buffer.RemoveRange(0, buffer.Count - 256)
                Else
                    Thread.Sleep(10)
                End If
            End While

            ' Only reached when the deadline passes with no parsed frame.
            resultado.Estado = "Timeout"
        Catch ex As Exception
            resultado.Peso = 0
            resultado.Estado = "Error: " & ex.Message
        Finally
            If sp IsNot Nothing AndAlso sp.IsOpen Then sp.Close()
        End Try
        Return resultado
    End Function

    ''' <summary>
    ''' Works on the caller's list in place and removes consumed bytes from it. When an STX is
    ''' present, only the STX…CR frame is tried, and the fixed layout below is skipped. If no CR
    ''' follows yet, it returns Nothing and leaves the buffer intact to keep waiting. A frame that
    ''' fails to parse is dropped through its CR so the next one can be found.
    ''' </summary>
    Private Function TryParseEL05B(buf As List(Of Byte)) As ResultadoPeso
        Dim idx = buf.IndexOf(&H2)
        If idx >= 0 Then
            Dim fin = buf.IndexOf(&HD, idx + 1)
            If fin > idx Then
                Dim contenido = Encoding.ASCII.GetString(buf.ToArray(), idx + 1, fin - idx - 1)
                Dim rc = ParsearCondec(contenido)
                If rc Is Nothing Then buf.RemoveRange(0, fin + 1)
                Return rc
            End If
            Return Nothing
        End If


        ' Fixed layout: the seven bytes before a CR are one status byte and six weight characters.
        ' For example, S '0' '0' '1' '2' '5' '0' CR gives status S and weight "001250". Shorter
        ' lines, and lines that do not parse, are discarded with their CR.
        Dim cr As Integer = buf.IndexOf(&HD)
        While cr >= 0
            If cr >= 7 Then
                Dim estatus As Byte = buf(cr - 7)
                Dim peso = Encoding.ASCII.GetString(buf.ToArray(), cr - 6, 6)
                Dim r = ParsearEl05(estatus, peso)
                If r IsNot Nothing Then Return r
            End If
            buf.RemoveRange(0, cr + 1)
            cr = buf.IndexOf(&HD)
        End While
        Return Nothing
    End Function

    ''' <summary>
    ''' Needs at least 8 characters. The last character sets the status: 'M' unstable, 'O' overload,
    ''' anything else stable. Then digits, '.' and '-' are collected from the whole content and
    ''' parsed with invariant culture, so text such as "12.345 kg" ends in 'g', counts as stable and
    ''' weighs 12.345. Two points or signs make TryParse fail and return Nothing.
    ''' </summary>
    Private Function ParsearCondec(contenido As String) As ResultadoPeso
        Dim r As New ResultadoPeso() With {.Peso = 0, .Estado = "Inestable"}
        If contenido Is Nothing OrElse contenido.Length < 8 Then Return Nothing
        Select Case contenido(contenido.Length - 1)
            Case "M"c : r.Estado = "Inestable"
            Case "O"c : r.Estado = "Sobrecarga"
            Case Else : r.Estado = "Estable"
        End Select

        Dim sb As New StringBuilder()
        For Each c As Char In contenido
            If Char.IsDigit(c) OrElse c = "." OrElse c = "-"c Then sb.Append(c)
        Next

        Dim dec As Decimal
        If Decimal.TryParse(sb.ToString(), NumberStyles.Any, CultureInfo.InvariantCulture, dec) Then
            r.Peso = dec
            Return r
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Keeps only the digits, so a sign or decimal point among the six characters is dropped and
    ''' scale comes only from Divide. Bit 0x10 wins over 0x4, so status 0x14 with "001250" and
    ''' Divide 10 gives 125 and "Sobrecarga".
    ''' </summary>
    Private Function ParsearEl05(estatus As Byte, peso As String) As ResultadoPeso
        Dim r As New ResultadoPeso() With {.Peso = 0, .Estado = "Inestable"}
        Dim digitos = New String(peso.Where(Function(c) Char.IsDigit(c)).ToArray())
        If digitos.Length = 0 Then Return Nothing
        Dim val As Decimal
        If Not Decimal.TryParse(digitos, NumberStyles.Any, CultureInfo.InvariantCulture, val) Then Return Nothing
        r.Peso = val / CDec(If(Divide = 0, 1, Divide))
        If (estatus And &H10) <> 0 Then
            r.Estado = "Sobrecarga"
        ElseIf (estatus And &H4) <> 0 Then
            r.Estado = "Estable"
        Else
            r.Estado = "Inestable"
        End If
        Return r
    End Function

    ''' <summary>
    ''' Makes up to three attempts, each clearing pending input, sending ENQ and waiting 500 ms for
    ''' one reply byte. ACK leads to a second ENQ and a framed read. DC1 or NAK waits 150 ms before
    ''' retrying, and NAK also records "Rejected". STX means a frame is already arriving and is read
    ''' directly, and any other reply simply moves to the next attempt. The status returned is
    ''' whatever the last attempt left, or "Sin dato" if nothing answered.
    ''' </summary>
    Private Function GetPesoGenerico() As ResultadoPeso
        Dim r As New ResultadoPeso() With {.Peso = 0, .Estado = "Sin dato"}
        Dim sp As SerialPort = Nothing
        Try
            sp = New SerialPort("COM" & Puerto, 9600, Parity.None, 8, StopBits.One) With {
            .ReadTimeout = 1000, .WriteTimeout = 1000, .Encoding = Encoding.ASCII
        }
            sp.Open()

            For intento As Integer = 1 To 3
                sp.DiscardInBuffer()
                sp.Write(New Byte() {&H5}, 0, 1)
                Dim b = LeerByte(sp, 500)
                If b = -1 Then Continue For

                Select Case b
                    Case 6
                        sp.Write(New Byte() {&H5}, 0, 1)
                        Dim trama = LeerTrama(sp, 1500)
                        If trama Is Nothing Then Continue For
                        ' The check byte is the XOR of every byte before the last, STX and ETX
                        ' included; for example, frame 02 31 03 needs check 0x30.
                        Dim crc As Byte = 0
                        For j As Integer = 0 To trama.Length - 2
                            crc = CByte(crc Xor trama(j))
                        Next
                        If trama.Last() <> crc Then r.Estado = "CRC" : Continue For
                        Dim ini = Array.IndexOf(trama, CByte(2)), fin = Array.IndexOf(trama, CByte(3), ini + 1)
                        ' Requires at least one byte between STX and ETX.
                        If ini >= 0 AndAlso fin >= 0 AndAlso fin > ini + 1 Then
                            Dim contenido = Encoding.ASCII.GetString(trama, ini + 1, fin - ini - 1).Trim()
                            ' Letters A and B are stripped, and a comma becomes the decimal point
                            ' only when no dot is present, so "12,5" with Divide 10 gives 1.25.
                            contenido = contenido.Replace("A", "").Replace("B", "")
                            If contenido.Contains(",") AndAlso Not contenido.Contains(".") Then contenido = contenido.Replace(","c, "."c)

                            Dim valor As Decimal
                            If Decimal.TryParse(contenido, NumberStyles.Any, CultureInfo.InvariantCulture, valor) Then
                                r.Peso = valor / CDec(If(Divide = 0, 1, Divide)) : r.Estado = "Estable" : Exit For
                            Else
                                r.Estado = "Unstable"
                            End If
                        End If
                    Case 17 : Thread.Sleep(150)
                    Case 21 : r.Estado = "Rejected" : Thread.Sleep(150)
                    Case 2
                        Dim buf As New List(Of Byte) From {2}
                        If LeerHastaEtxCrc(sp, buf, 1500) Then
                            Dim arr = buf.ToArray(), crc As Byte = 0
                            For j As Integer = 0 To arr.Length - 2
                                crc = CByte(crc Xor arr(j))
                            Next

                            If arr.Last() <> crc Then r.Estado = "CRC" : Continue For
                            ' LeerHastaEtxCrc returns True only after seeing an ETX, so it is
                            ' found here; empty content then fails to parse and sets "Unstable".
                            Dim fin = Array.IndexOf(arr, CByte(3), 1)
                            Dim contenido = Encoding.ASCII.GetString(arr, 1, fin - 1).Trim()
                            If contenido.Contains(",") AndAlso Not contenido.Contains(".") Then contenido = contenido.Replace(","c, "."c)
                            Dim valor As Decimal

                            If Decimal.TryParse(contenido, NumberStyles.Any, CultureInfo.InvariantCulture, valor) Then
                                r.Peso = valor / CDec(If(Divide = 0, 1, Divide)) : r.Estado = "Estable" : Exit For
                            Else
                                r.Estado = "Unstable"
                            End If
                        End If
                End Select
            Next
        Catch ex As Exception
            r.Peso = 0 : r.Estado = "Error: " & ex.Message
        Finally
            If sp IsNot Nothing AndAlso sp.IsOpen Then sp.Close()
        End Try
        Return r
    End Function

    ''' <summary>
    ''' Polls every 5 ms and returns 0 to 255, or -1 on timeout, so -1 can never be mistaken for
    ''' data.
    ''' </summary>
    Private Function LeerByte(sp As SerialPort, timeoutMs As Integer) As Integer
        Dim fin As Integer = Environment.TickCount + timeoutMs
        While Environment.TickCount < fin
            If sp.BytesToRead > 0 Then
                Return sp.ReadByte()
            End If
            Thread.Sleep(5)
        End While
        Return -1
    End Function

    ''' <summary>
    ''' Discards bytes until an STX arrives, then gives LeerHastaEtxCrc a fresh full timeoutMs, so a
    ''' call can last about twice timeoutMs. A returned frame starts with STX and ends with the
    ''' check byte.
    ''' </summary>
    Private Function LeerTrama(sp As SerialPort, timeoutMs As Integer) As Byte()
        Dim buf As New List(Of Byte)()
        Dim fin = Environment.TickCount + timeoutMs
        While Environment.TickCount < fin
            Dim b = LeerByte(sp, 50)
            If b = -1 Then Continue While
            If b = 2 Then buf.Add(CByte(b)) : Exit While
        End While

        If buf.Count = 0 Then
            Return Nothing
        End If
        If Not LeerHastaEtxCrc(sp, buf, timeoutMs) Then
            Return Nothing
        End If
        Return buf.ToArray()
    End Function

    ''' <summary>
    ''' Appends to the caller's list. A timeout returns False and leaves the partial bytes in buf.
    ''' </summary>
    Private Function LeerHastaEtxCrc(sp As SerialPort, buf As List(Of Byte), timeoutMs As Integer) As Boolean
        Dim fin = Environment.TickCount + timeoutMs
        Dim sawEtx = False
        While Environment.TickCount < fin
            Dim b = LeerByte(sp, 50)
            If b = -1 Then Continue While
            buf.Add(CByte(b))
            ' The first byte after ETX is the check byte and ends the frame, whatever its value.
            If Not sawEtx AndAlso b = 3 Then
                sawEtx = True
            ElseIf sawEtx Then
                Return True
            End If
        End While
        Return False
    End Function

End Class
End Namespace
