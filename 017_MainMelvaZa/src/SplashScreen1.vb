''' <summary>
''' The window that My.Application shows while the main window loads: the program's name and
''' version.
''' </summary>
Public NotInheritable Class SplashScreen1
    Inherits System.Windows.Forms.Form

    Private ReadOnly lblTitulo As New Label
    Private ReadOnly lblVersion As New Label

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
        ' The labels start at x 20 and are 380 wide, which leaves 20 pixels on each side of the
        ' 420-pixel client width.
        Me.ClientSize = New Size(420, 180)
        Me.BackColor = Color.SteelBlue

        lblTitulo.SetBounds(20, 50, 380, 50)
        lblTitulo.Font = New Font(FontFamily.GenericSansSerif, 24, FontStyle.Bold)
        lblTitulo.ForeColor = Color.White
        lblTitulo.TextAlign = ContentAlignment.MiddleCenter

        lblVersion.SetBounds(20, 110, 380, 30)
        lblVersion.ForeColor = Color.White
        lblVersion.TextAlign = ContentAlignment.MiddleCenter

        Me.Controls.Add(lblTitulo)
        Me.Controls.Add(lblVersion)
    End Sub

    ''' <summary>
    ''' The text is set on Load rather than in the constructor. Version.ToString gives all four
    ''' parts, so the label reads, for example, Versión 1.0.0.0.
    ''' </summary>
    Private Sub SplashScreen1_Load(sender As Object, e As EventArgs) Handles Me.Load
        lblTitulo.Text = My.Application.Info.AssemblyName
        lblVersion.Text = "Versión " & My.Application.Info.Version.ToString
    End Sub

End Class
