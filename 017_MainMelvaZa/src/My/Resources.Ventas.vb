' Stand-in for the resource entries of the sales, point-of-sale and treasury forms, which the repository does not hold: plain drawn pictures, a plain chime and the texts their callers need; entries whose names hide their text stay empty.

Namespace My.Resources

    Partial Friend Module Resources

        ' Texts of the sales forms' messages.
        Friend ReadOnly Property AVISO() As String
            Get
                Return "Aviso"
            End Get
        End Property

        ''' <summary>
        ''' PIEAVISO pairs with AVISO: AVISO is a one-word heading and this is a full sentence of
        ''' advice.
        ''' </summary>
        Friend ReadOnly Property PIEAVISO() As String
            Get
                Return "Revise los datos del comprobante"
            End Get
        End Property

        ' Entries whose names hide their text: empty.
        Friend ReadOnly Property gStringEmpty() As String
            Get
                ' Each of these returns String.Empty rather than Nothing, so callers can
                ' concatenate or compare them without null checks.
                Return String.Empty
            End Get
        End Property

        Friend ReadOnly Property CadenaCreacion() As String
            Get
                Return String.Empty
            End Get
        End Property

        Friend ReadOnly Property NDC_025() As String
            Get
                Return String.Empty
            End Get
        End Property

        Friend ReadOnly Property BKJMQVUWZUTOZHI() As String
            Get
                Return String.Empty
            End Get
        End Property

        Friend ReadOnly Property EZQIFDQKBFAJCWC() As String
            Get
                Return String.Empty
            End Get
        End Property

        Friend ReadOnly Property FGYMMXJCIawgdeb() As String
            Get
                Return String.Empty
            End Get
        End Property

        Friend ReadOnly Property HSXQTVSHRPDTBLF() As String
            Get
                Return String.Empty
            End Get
        End Property

        Friend ReadOnly Property HWXPEXYFGKXTPWH() As String
            Get
                Return String.Empty
            End Get
        End Property

        Friend ReadOnly Property MYKYMMXAPAOKJGU() As String
            Get
                Return String.Empty
            End Get
        End Property

        Friend ReadOnly Property URRDSJKVEOGNQJK() As String
            Get
                Return String.Empty
            End Get
        End Property

        Friend ReadOnly Property VEENHGFUXGPDEZJ() As String
            Get
                Return String.Empty
            End Get
        End Property

        Friend ReadOnly Property XRGAXGQQZUDICPN() As String
            Get
                Return String.Empty
            End Get
        End Property

        ' Pictures of the sales, totem and point-of-sale forms.
        Friend ReadOnly Property actart32() As Bitmap
            Get
                ' "actart32" does not end in 16, so Icono draws it at 32 pixels with the letter A.
                ' "precios16" below comes out at 16 pixels with the letter P.
                Return Icono("actart32")
            End Get
        End Property

        Friend ReadOnly Property tordalia32() As Bitmap
            Get
                Return Icono("tordalia32")
            End Get
        End Property

        Friend ReadOnly Property subebaja32() As Bitmap
            Get
                Return Icono("subebaja32")
            End Get
        End Property

        Friend ReadOnly Property precios16() As Bitmap
            Get
                Return Icono("precios16")
            End Get
        End Property

        Friend ReadOnly Property repetir16() As Bitmap
            Get
                Return Icono("repetir16")
            End Get
        End Property

        Friend ReadOnly Property filtro16() As Bitmap
            Get
                Return Icono("filtro16")
            End Get
        End Property

        ''' <summary>The totem's background: a plain vertical gradient.</summary>
        Friend ReadOnly Property fondototem() As Bitmap
            Get
                ' A new 640×480 bitmap is drawn on every read. At 90 degrees the gradient runs
                ' downward, from SteelBlue at the top edge to White at the bottom.
                Dim bmp As New Bitmap(640, 480)
                Using g As Graphics = Graphics.FromImage(bmp)
                    Using b As New System.Drawing.Drawing2D.LinearGradientBrush(New Rectangle(0, 0, 640, 480), Color.SteelBlue, Color.White, 90.0F)
                        g.FillRectangle(b, 0, 0, 640, 480)
                    End Using
                End Using
                Return bmp
            End Get
        End Property

        ''' <summary>
        ''' The call chime of the totem's screen: two short tones (660 Hz then 520 Hz) as a WAV sound
        ''' of 8 kHz, 16 bits, mono.
        ''' </summary>
        Friend ReadOnly Property ding_dong() As IO.Stream
            Get
                ' muestras is both the sample rate and the base for the tone length. Each tone
                ' gets 8000 * 4 \ 10 = 3200 samples, or 0.4 s, so the two tones give 6400 samples
                ' lasting 0.8 s.
                Const muestras As Integer = 8000
                Dim datos As New List(Of Short)
                For Each frecuencia As Integer In {660, 520}
                    For i As Integer = 0 To (muestras * 4 \ 10) - 1
                        ' The amplitude falls linearly from 12000 at i = 0 to 12000 * (1 -
                        ' 3199/3200) = 3.75 at the last sample, so each tone fades out. The peak
                        ' stays well under Short's 32767, so CShort never overflows.
                        Dim amplitud As Double = 12000 * (1 - i / (muestras * 0.4))
                        ' In VB, / is always floating-point division, so i / muestras gives
                        ' fractional seconds and the sine advances smoothly. Integer division
                        ' would round it down.
                        datos.Add(CShort(amplitud * Math.Sin(2 * Math.PI * frecuencia * i / muestras)))
                    Next
                Next
                Dim ms As New IO.MemoryStream()
                Dim w As New IO.BinaryWriter(ms)
                w.Write(Text.Encoding.ASCII.GetBytes("RIFF"))
                ' The RIFF size is the file length minus 8: 36 + 6400 * 2 = 12836. BinaryWriter
                ' writes an Integer as 4 little-endian bytes, which is the layout the WAV header
                ' uses.
                w.Write(36 + datos.Count * 2)
                w.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt "))
                ' The fmt chunk holds a 4-byte size of 16, then format 1 (PCM) and 1 channel, each
                ' cast with CShort so they take 2 bytes. Without the casts they would take 4 bytes
                ' and shift every later field.
                w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(1))
                ' These fields are the sample rate 8000, the byte rate 8000 * 2 = 16000, the block
                ' align of 2 bytes per frame and 16 bits per sample. All must agree with the
                ' 16-bit mono samples written below.
                w.Write(muestras) : w.Write(muestras * 2) : w.Write(CShort(2)) : w.Write(CShort(16))
                w.Write(Text.Encoding.ASCII.GetBytes("data"))
                ' The data chunk size is 6400 * 2 = 12800 bytes.
                w.Write(datos.Count * 2)
                For Each s In datos
                    w.Write(s)
                Next
                ' The writer is flushed but not disposed, because disposing a BinaryWriter closes
                ' its stream. The position is then rewound to 0 so a reader starts at "RIFF". Each
                ' read builds a new stream that the caller owns.
                w.Flush()
                ms.Position = 0
                Return ms
            End Get
        End Property

    End Module

End Namespace
