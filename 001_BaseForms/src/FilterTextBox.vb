' Search box control that passes its text to an attached grid: every text change filters the grid,
' while Enter or the search button runs a search, and all of these do nothing until Grilla is set.
' A separate assistant button opens a filter-panel dialog that is fed from AsisteItems. The
' ConFiltros and ConAsistente properties show or hide the filter and assistant buttons.
Namespace BaseForms
Public Class FilterTextBox
    Public PH As Comunes.IParametrosHelper
    Dim DG As Grilla
    Public WithEvents Dialog As Dialogos
    Public AsisteItems As DataItems
    Public Sub New()
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Dialog and AsisteItems are created here so the assistant button works without extra
        ' setup; callers may replace them later.
        Dialog = New Dialogos
        AsisteItems = New DataItems
    End Sub
    Public Property ConFiltros As Boolean
        Get
            Return cmdFiltrar.Visible
        End Get
        Set(ByVal value As Boolean)
            cmdFiltrar.Visible = value
        End Set
    End Property
    Public Property ConAsistente As Boolean
        Get
            Return cmdAsiste.Visible
        End Get
        Set(ByVal value As Boolean)
            cmdAsiste.Visible = value
        End Set
    End Property
    Public Property Grilla As Grilla
        Get
            Return DG
        End Get
        Set(value As Grilla)
            DG = value
        End Set
    End Property

#Region "EVENTOS"
    Private Sub TxtBuscar_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtBuscar.KeyPress
        ' Enter runs a search with an empty second argument, and the & and ( characters are marked
        ' handled so they never reach the text box.
        If e.KeyChar = vbCr And DG IsNot Nothing Then DG.Buscar(txtBuscar.Text, "")
        If (e.KeyChar = "&" Or e.KeyChar = "(") Then e.Handled = True
    End Sub
    Private Sub TxtBuscar_TextChanged(sender As Object, e As EventArgs) Handles txtBuscar.TextChanged
        ' The grid is filtered on every keystroke, so CmdFiltrar only repeats the same call on
        ' demand.
        If DG IsNot Nothing Then DG.Filtrar(txtBuscar.Text)
    End Sub
    Private Sub CmdBuscar_Click(sender As Object, e As EventArgs) Handles cmdBuscar.Click
        If DG IsNot Nothing Then DG.Buscar(txtBuscar.Text, "")
    End Sub
    Private Sub CmdFiltrar_Click(sender As Object, e As EventArgs) Handles cmdFiltrar.Click
        If DG IsNot Nothing Then DG.Filtrar(txtBuscar.Text)
    End Sub
    Private Sub CmdAsiste_Click(sender As Object, e As EventArgs) Handles cmdAsiste.Click
        If AsisteItems IsNot Nothing Then
            ' The wait cursor is set before Mostrar and cleared only after it returns.
            Me.UseWaitCursor = True
            With Dialog
                .Titulo = "Busqueda asistida"
                .Tipo = TiposDeDialogos.FilterPanel
                .ItemsFP = AsisteItems
                .Mostrar("", 0, 0, ModoDialog.Dialogo)
            End With
            Me.UseWaitCursor = False
        End If
    End Sub
#End Region
#Region "Funciones"
    Public Sub SetFoco()
        txtBuscar.Focus()
    End Sub
#End Region
#Region "DIALOGO"
    Private Sub Dialog_FP_ConsultarEvent(cp As Dictionary(Of String, Object)) Handles Dialog.FP_ConsultarEvent
    End Sub
#End Region
    Public Property Texto As String
        Get
            Return txtBuscar.Text
        End Get
        Set(value As String)
            txtBuscar.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Exposes the inner Krypton text box itself, so callers can change more than the Texto
    ''' property allows.
    ''' </summary>
    Public ReadOnly Property TextBox As Krypton.Toolkit.KryptonTextBox
        Get
            Return txtBuscar
        End Get
    End Property
End Class
End Namespace
