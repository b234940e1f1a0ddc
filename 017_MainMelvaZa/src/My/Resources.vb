' Stand-in for the program's resource file, which the repository does not hold: plain drawn pictures and the texts its callers need.
Imports System.Drawing.Drawing2D

Namespace My.Resources

    ''' <summary>
    ''' HideModuleName lets callers write My.Resources.alerta16 without naming the Resources module.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        ''' <summary>
        ''' A plain picture: a rounded square of a colour taken from the name, with the name's first
        ''' letter. Pictures whose name ends in 16 are 16 pixels wide, the others 32.
        ''' </summary>
        Private Function Icono(nombre As String) As Bitmap
            ' Only a name ending in "16" gives 16 pixels. Any other name, including one with no
            ' digits such as "sin_imagen", gives 32.
            Dim tam As Integer = If(nombre.EndsWith("16"), 16, 32)
            ' All trailing digits are stripped, so "alerta16" and "alerta32" both become "alerta"
            ' and share colour and letter, differing only in size. A name made only of digits
            ' leaves an empty base, and Substring then throws.
            Dim base As String = nombre.TrimEnd("0"c, "1"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c)
            ' This is the same 24-bit hash as Dibujo, but taken over the base only. For "ayuda" it
            ' reaches 93301882, which masks to 9415802 = &H8FAC7A and gives the colour (40+122,
            ' 60+44, 90+15) = (162, 104, 105).
            Dim h As Integer = 0
            For Each c As Char In base
                h = (h * 31 + AscW(c)) And &HFFFFFF
            Next
            Dim bmp As New Bitmap(tam, tam)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.SmoothingMode = SmoothingMode.AntiAlias
                Using fondo As New SolidBrush(Color.FromArgb(255, 40 + (h And &H7F), 60 + ((h >> 8) And &H7F), 90 + ((h >> 16) And &H7F)))
                    ' An ellipse with equal width and height is a disc, inset one pixel, so the
                    ' four corners stay transparent.
                    g.FillEllipse(fondo, 1, 1, tam - 2, tam - 2)
                End Using
                ' tam is only 16 or 32, so the letter is 8 or 16 pixels tall and needs no minimum
                ' like Dibujo's.
                Using letra As New Font(FontFamily.GenericSansSerif, tam \ 2, FontStyle.Bold, GraphicsUnit.Pixel)
                    Dim s As String = base.Substring(0, 1).ToUpper
                    Dim sz As SizeF = g.MeasureString(s, letra)
                    ' The letter is centred by its measured size, offset by half the leftover
                    ' space on each axis.
                    g.DrawString(s, letra, Brushes.White, (tam - sz.Width) / 2, (tam - sz.Height) / 2)
                End Using
            End Using
            ' A fresh bitmap is drawn on every call and nothing is cached, so every property built
            ' on Icono returns a new object per read.
            Return bmp
        End Function

        ''' <summary>
        ''' This name has no digit suffix, so the picture is 32 pixels and shows the name's first
        ''' character in upper case.
        ''' </summary>
        Friend ReadOnly Property MelvaZa_Loguito() As Bitmap
            Get
                Return Icono("MelvaZa_Loguito")
            End Get
        End Property

        Friend ReadOnly Property alerta16() As Bitmap
            Get
                Return Icono("alerta16")
            End Get
        End Property

        Friend ReadOnly Property alerta32() As Bitmap
            Get
                Return Icono("alerta32")
            End Get
        End Property

        Friend ReadOnly Property asiste16() As Bitmap
            Get
                Return Icono("asiste16")
            End Get
        End Property

        Friend ReadOnly Property asiste32() As Bitmap
            Get
                Return Icono("asiste32")
            End Get
        End Property

        Friend ReadOnly Property ayuda32() As Bitmap
            Get
                Return Icono("ayuda32")
            End Get
        End Property

        Friend ReadOnly Property banco16() As Bitmap
            Get
                Return Icono("banco16")
            End Get
        End Property

        Friend ReadOnly Property banco32() As Bitmap
            Get
                Return Icono("banco32")
            End Get
        End Property

        Friend ReadOnly Property borrarconex16() As Bitmap
            Get
                Return Icono("borrarconex16")
            End Get
        End Property

        Friend ReadOnly Property borrarconex32() As Bitmap
            Get
                Return Icono("borrarconex32")
            End Get
        End Property

        ''' <summary>
        ''' checkBlank16, checkOK16 and checklist16 all show the letter C. Their bases differ, so
        ''' they are told apart only by colour.
        ''' </summary>
        Friend ReadOnly Property checkBlank16() As Bitmap
            Get
                Return Icono("checkBlank16")
            End Get
        End Property

        Friend ReadOnly Property checkOK16() As Bitmap
            Get
                Return Icono("checkOK16")
            End Get
        End Property

        Friend ReadOnly Property checklist16() As Bitmap
            Get
                Return Icono("checklist16")
            End Get
        End Property

        Friend ReadOnly Property checklist32() As Bitmap
            Get
                Return Icono("checklist32")
            End Get
        End Property

        Friend ReadOnly Property clave16() As Bitmap
            Get
                Return Icono("clave16")
            End Get
        End Property

        Friend ReadOnly Property clave32() As Bitmap
            Get
                Return Icono("clave32")
            End Get
        End Property

        Friend ReadOnly Property disenio16() As Bitmap
            Get
                Return Icono("disenio16")
            End Get
        End Property

        Friend ReadOnly Property disenio32() As Bitmap
            Get
                Return Icono("disenio32")
            End Get
        End Property

        Friend ReadOnly Property editconnex16() As Bitmap
            Get
                Return Icono("editconnex16")
            End Get
        End Property

        Friend ReadOnly Property editconnex32() As Bitmap
            Get
                Return Icono("editconnex32")
            End Get
        End Property

        Friend ReadOnly Property email16() As Bitmap
            Get
                Return Icono("email16")
            End Get
        End Property

        Friend ReadOnly Property email32() As Bitmap
            Get
                Return Icono("email32")
            End Get
        End Property

        Friend ReadOnly Property exportar16() As Bitmap
            Get
                Return Icono("exportar16")
            End Get
        End Property

        Friend ReadOnly Property exportar32() As Bitmap
            Get
                Return Icono("exportar32")
            End Get
        End Property

        Friend ReadOnly Property form16() As Bitmap
            Get
                Return Icono("form16")
            End Get
        End Property

        Friend ReadOnly Property form32() As Bitmap
            Get
                Return Icono("form32")
            End Get
        End Property

        Friend ReadOnly Property help16() As Bitmap
            Get
                Return Icono("help16")
            End Get
        End Property

        Friend ReadOnly Property help32() As Bitmap
            Get
                Return Icono("help32")
            End Get
        End Property

        Friend ReadOnly Property importar16() As Bitmap
            Get
                Return Icono("importar16")
            End Get
        End Property

        Friend ReadOnly Property importar32() As Bitmap
            Get
                Return Icono("importar32")
            End Get
        End Property

        Friend ReadOnly Property logorust() As Bitmap
            Get
                Return Icono("logorust")
            End Get
        End Property

        Friend ReadOnly Property nuevaconex16() As Bitmap
            Get
                Return Icono("nuevaconex16")
            End Get
        End Property

        Friend ReadOnly Property nuevaconex32() As Bitmap
            Get
                Return Icono("nuevaconex32")
            End Get
        End Property

        Friend ReadOnly Property power16() As Bitmap
            Get
                Return Icono("power16")
            End Get
        End Property

        Friend ReadOnly Property power32() As Bitmap
            Get
                Return Icono("power32")
            End Get
        End Property

        Friend ReadOnly Property reprint16() As Bitmap
            Get
                Return Icono("reprint16")
            End Get
        End Property

        Friend ReadOnly Property settings16() As Bitmap
            Get
                Return Icono("settings16")
            End Get
        End Property

        Friend ReadOnly Property settings32() As Bitmap
            Get
                Return Icono("settings32")
            End Get
        End Property

        Friend ReadOnly Property teamviewer32() As Bitmap
            Get
                Return Icono("teamviewer32")
            End Get
        End Property

        Friend ReadOnly Property tools16() As Bitmap
            Get
                Return Icono("tools16")
            End Get
        End Property

        Friend ReadOnly Property user16() As Bitmap
            Get
                Return Icono("user16")
            End Get
        End Property

        Friend ReadOnly Property user32() As Bitmap
            Get
                Return Icono("user32")
            End Get
        End Property

        Friend ReadOnly Property videos32() As Bitmap
            Get
                Return Icono("videos32")
            End Get
        End Property

        ''' <summary>
        ''' This name has no trailing digits, so it is drawn at 32 pixels with the letter S.
        ''' </summary>
        Friend ReadOnly Property sin_imagen() As Bitmap
            Get
                Return Icono("sin_imagen")
            End Get
        End Property

        ''' <summary>
        ''' These are plain fixed strings. Code that looks up a log file or listener by them finds
        ''' only one named exactly "MainMelvaZa" or "FileLog".
        ''' </summary>
        Friend ReadOnly Property LogFileBaseName() As String
            Get
                Return "MainMelvaZa"
            End Get
        End Property

        Friend ReadOnly Property LogFileTraceListenerName() As String
            Get
                Return "FileLog"
            End Get
        End Property

        Friend ReadOnly Property LogErrorTitle() As String
            Get
                Return "Error no controlado"
            End Get
        End Property

        ''' <summary>
        ''' This is a separator only: LogErrorTitle &amp; LogErrorMessage &amp; texto gives "Error
        ''' no controlado - " followed by the text.
        ''' </summary>
        Friend ReadOnly Property LogErrorMessage() As String
            Get
                Return " - "
            End Get
        End Property

        ''' <summary>Texts whose names the code no longer tells apart: none is given, so they are empty.</summary>
        Friend ReadOnly Property frmMonitorConexiones_() As String
            Get
                ' Both return String.Empty, so any caption or message built from them shows
                ' nothing.
                Return String.Empty
            End Get
        End Property

        Friend ReadOnly Property _1003_Close_Time() As String
            Get
                Return String.Empty
            End Get
        End Property

    End Module

End Namespace
