' Modal prompt that collects a whole-number quantity, optionally capped by CantidadMaxima, which
' the caller sets before showing it. On load the box is prefilled with the cap. Aceptar validates
' the entry, stores it in CantidadIngresada, sets Acepto and closes, while Cancelar zeroes both
' and closes. Callers read Acepto afterwards rather than the dialog result.
Partial Friend Class FrmInputCantidad

    ''' <summary>
    ''' Zero or less means no upper limit and no prefill.
    ''' </summary>
    Public Property CantidadMaxima As Integer = 0
    Public Property CantidadIngresada As Integer = 0
    Public Property Acepto As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub FrmInputCantidad_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If CantidadMaxima > 0 Then
            txtCantidad.Text = CantidadMaxima.ToString()
            lblTitulo.Text = $"Artículos por servir: {CantidadMaxima}"
        End If
        txtCantidad.Focus()
        txtCantidad.SelectAll()
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Dim cantidad As Integer = 0

        ' Keystroke filtering still lets pasted or empty text through, so parsing can fail here.
        If Not Integer.TryParse(txtCantidad.Text, cantidad) Then
            ' Clearing the result keeps the dialog open so the user can correct the entry.
            Me.DialogResult = DialogResult.None
            Using frm As New FrmMensajeSimple("Debe ingresar un número válido.", "Alerta")
                frm.ShowDialog(Me)
            End Using
            txtCantidad.Focus()
            txtCantidad.SelectAll()
            Return
        End If

        If cantidad < 0 Then
            Me.DialogResult = DialogResult.None
            Using frm As New FrmMensajeSimple("Ingrese una cantidad válida.", "Alerta")
                frm.ShowDialog(Me)
            End Using
            txtCantidad.Focus()
            txtCantidad.SelectAll()
            Return
        End If

        ' With a cap of 5, an entry of 7 is rejected here while 5 is accepted.
        If CantidadMaxima > 0 AndAlso cantidad > CantidadMaxima Then
            Me.DialogResult = DialogResult.None
            Using frm As New FrmMensajeSimple($"La cantidad no puede ser mayor a {CantidadMaxima} unidades.", "Alerta")
                frm.ShowDialog(Me)
            End Using
            txtCantidad.Focus()
            txtCantidad.SelectAll()
            Return
        End If

        Me.CantidadIngresada = cantidad
        Me.Acepto = True
        Me.Close()
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Me.Acepto = False
        Me.CantidadIngresada = 0
        Me.Close()
    End Sub

    Private Sub FrmInputCantidad_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            btnAceptar.PerformClick()
        End If

        If e.KeyCode = Keys.Escape Then
            e.Handled = True
            btnCancelar.PerformClick()
        End If
    End Sub

    Private Sub TxtCantidad_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCantidad.KeyPress
        ' Backspace is itself a control character, so digits and control keys such as copy and
        ' paste shortcuts pass, and everything else, including a minus sign, is dropped.
        If Not Char.IsDigit(e.KeyChar) AndAlso e.KeyChar <> ChrW(Keys.Back) AndAlso Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

End Class
