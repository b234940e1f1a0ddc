' Shows a message dialog on top of FrmBase and turns clicks reported by bt into a DialogResult
' chosen from Tipo, re-raising each click as ClickBotonera. Callers set Texto, Titulo, Tipo,
' nSegundos, ModoToast and SinBotonera before the form loads, because Load reads them once. When
' nSegundos is above zero, a one-second timer counts down on the Aceptar item, and Closing refuses
' to close the form until the countdown ends or Aceptar or Cancelar is clicked.
Imports Comunes

Namespace BaseForms
   Public Class FrmMsgBox
      Inherits FrmBase

      Public Event ClickBotonera(d As DataItem)
      ''' <summary>
      ''' Countdown length in seconds, where zero means no countdown. While it is above zero,
      ''' Closing cancels every close.
      ''' </summary>
      Public nSegundos As Integer = 0
      ''' <summary>
      ''' When true, Aceptar stays enabled during the countdown and the timer clicks it at the end.
      ''' When false, Aceptar stays disabled until the countdown ends.
      ''' </summary>
      Public ModoToast As Boolean = False
      ''' <summary>
      ''' Holds the original Aceptar label, saved in Load so each tick can rebuild the "(n) " prefix
      ''' and the last tick can remove it.
      ''' </summary>
      Dim textoBoton As String
      Public Property Tipo As MsgBoxStyle
         Get
            Return tipo_
         End Get
         Set(value As MsgBoxStyle)
            tipo_ = value
         End Set
      End Property
      Dim tipo_ As MsgBoxStyle

      Public Property Texto As String
         Get
            Return txtContenido.Text
         End Get
         Set(value As String)
            txtContenido.Text = value
         End Set
      End Property

      Public Property Titulo As String
         Get
            Return lblMainTitle.Text
         End Get
         Set(value As String)
            lblMainTitle.Text = value
         End Set
      End Property

      Public Property SinBotonera As Boolean
         Get
            Return sinBotonera_
         End Get
         Set(value As Boolean)
            sinBotonera_ = value
         End Set
      End Property
      Dim sinBotonera_ As Boolean


      Public Property EnviarAlFrente As Boolean
         Get
            Return enviarAlFrente_
         End Get
         Set(value As Boolean)
            enviarAlFrente_ = value
         End Set
      End Property
      ''' <summary>
      ''' Defaults to True, so Shown makes the form TopMost unless the caller sets this to False.
      ''' </summary>
      Dim enviarAlFrente_ As Boolean = True

      Public Property Botonera As Botonera
         Get
            Return bt
         End Get
         Set(value As Botonera)
            bt = value
         End Set
      End Property

      Private Sub FrmMsgBox_Load(sender As Object, e As EventArgs) Handles Me.Load
         If nSegundos > 0 Then
            ' For example, with nSegundos = 5 and the label "Aceptar", the item shows "(5)
            ' Aceptar".
            textoBoton = bt.Items("Aceptar").Etiqueta
            bt.Items("Aceptar").Control.Text = "(" & nSegundos & ") " & textoBoton
            bt.Items("Aceptar").Control.Enabled = ModoToast
            Me.timer.Interval = 1000
            timer.Start()
         End If

         If SinBotonera Then
            bt.Visible = False
            ' Besides hiding bt and St1, this shrinks the third row of TableLayoutPanel1 to an
            ' absolute height of 0.
            TableLayoutPanel1.RowStyles(2).SizeType = SizeType.Absolute
            TableLayoutPanel1.RowStyles(2).Height = 0
            St1.Visible = False
         End If

         ' Only the exact value DefaultButton2 removes Aceptar, not any combination that includes
         ' it. ReCrearControles then rebuilds the controls from the changed Items.
         If Tipo = MsgBoxStyle.DefaultButton2 Then
            bt.Items.Remove(bt.Items("Aceptar"))
            bt.ReCrearControles()
         End If

      End Sub

      Private Sub FrmMsgBox_Shown(sender As Object, e As EventArgs) Handles Me.Shown
         Me.Focus()
         Me.Visible = True
         Me.Activate()
         Me.TopLevel = True
         Me.TopMost = EnviarAlFrente

         ' Needs exactly YesNo, Question and DefaultButton2 together. In that case Cancelar gets
         ' focus and is marked as the default button.
         If Tipo = (MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) Then
            Dim botonCancelar As Krypton.Toolkit.KryptonButton = TryCast(bt.Items("Cancelar").Control, Krypton.Toolkit.KryptonButton)
            If botonCancelar IsNot Nothing Then
               botonCancelar.Focus()
               botonCancelar.NotifyDefault(True)
            End If
         End If

      End Sub

      ''' <summary>
      ''' Cancels any close attempt, including the window's own close box, while the countdown is
      ''' running.
      ''' </summary>
      Private Sub FrmMsgBox_Closing(sender As Object, e As ComponentModel.CancelEventArgs) Handles Me.Closing
         If nSegundos > 0 Then
            e.Cancel = True
         End If
      End Sub

      Private Sub Bt_HizoClick(d As DataItem) Handles bt.HizoClick
         Select Case d.Nombre
            Case "Aceptar"
               Select Case Tipo
                  ' Yes and No apply to YesNo, Question, their combination, and that combination
                  ' with DefaultButton2. Every other style, such as OkCancel, gets OK and Cancel.
                  Case MsgBoxStyle.YesNo, MsgBoxStyle.Question, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2
                     Me.DialogResult = DialogResult.Yes
                  Case Else
                     Me.DialogResult = DialogResult.OK
               End Select
            Case "Cancelar"
               Select Case Tipo
                  Case MsgBoxStyle.YesNo, MsgBoxStyle.Question, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2
                     Me.DialogResult = DialogResult.No
                  Case Else
                     Me.DialogResult = DialogResult.Cancel
               End Select
         End Select

         ' Raised for every item after DialogResult is set, so handlers can read the result.
         RaiseEvent ClickBotonera(d)

         If d.Nombre = "Aceptar" OrElse d.Nombre = "Cancelar" Then
            timer.Stop()
            ' Must be zero before Close, or the Closing handler would cancel the close.
            nSegundos = 0
            Me.Close()
            Me.Dispose()
         End If

      End Sub

      Private Sub Timer_Tick(sender As Object, e As EventArgs) Handles timer.Tick
         ' Each tick decrements before it shows the number. With nSegundos = 3, the ticks show
         ' (2), (1), (0), and a fourth tick restores the label and acts.
         If nSegundos > 0 Then
            nSegundos -= 1
            bt.Items("Aceptar").Control.Text = "(" & nSegundos & ") " & textoBoton
         Else
            timer.Stop()
            bt.Items("Aceptar").Control.Text = textoBoton
            If ModoToast Then
               ' Goes through the normal click path, which sets DialogResult, raises ClickBotonera
               ' and closes the form.
               Bt_HizoClick(bt.Items("Aceptar"))
            Else
               bt.Items("Aceptar").Control.Enabled = True
            End If
         End If

      End Sub

   End Class
End Namespace
