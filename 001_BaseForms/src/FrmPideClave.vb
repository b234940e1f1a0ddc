' Asks for a password in a modal dialog and reports through DialogResult whether the typed text
' matched the expected one. Mostrar stores the expected password, builds one password field in DP
' and shows the form; BT_HizoClick does the check, reached from the accept button, Enter in the
' field, or any Enter when AceptarOnEnter is set.
Imports Comunes.LibSession

Namespace BaseForms
Public Class FrmPideClave
    Private aceptarOnEnter_ As Boolean
    Private contraseña As String
    Private txt As Krypton.Toolkit.KryptonTextBox

    Public Property Password() As String
        Get
            Return contraseña
        End Get
        Set(ByVal x As String)
            contraseña = x
        End Set
    End Property

    Public Property AceptarOnEnter() As Boolean
        Get
            Return aceptarOnEnter_
        End Get
        Set(ByVal x As Boolean)
            aceptarOnEnter_ = x
        End Set
    End Property

    ''' <summary>
    ''' An empty clave keeps any earlier Password; if none was set, VB string comparison treats
    ''' Nothing as empty, so an empty entry matches.
    ''' </summary>
    Public Sub Mostrar(Optional ByVal clave As String = "")
        If Not String.IsNullOrEmpty(clave) Then
            Password = clave
        End If

        With DP
            .columnas = 1
            .Height = 100
            .Estado = EstadosPanel.eEditable
            .items.Add("Clave", s.Obsoleto_Ctl_Clave, TiposDeControl.eTextBoxClave, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, s.Obsoleto_Ctl_Clave, True, s.Obsoleto_Ctl_Clave, Nothing)
            .ReCrearControles()
            ' The control is fetched only after ReCrearControles, so KeyUp attaches to the field
            ' actually shown.
            txt = .items("Clave").Control
            AddHandler txt.KeyUp, AddressOf Txt_KeyUp
        End With
        MyBase.ShowDialog()
    End Sub

    Private Sub BT_HizoClick(ByVal d As DataItem) Handles BT.HizoClick
        Select Case d.Nombre
            Case s.Obsoleto_Ctl_Acepta
                If DP.items("Clave")(False).ToString = Password Then
                    MyBase.DialogResult = DialogResult.OK
                    MyBase.Close()
                Else
                    ' Setting DialogResult on a modal form ends ShowDialog, so a wrong password
                    ' also closes the dialog with Cancel.
                    MyBase.DialogResult = DialogResult.Cancel
                End If

            Case s.Obsoleto_Ctl_Cancela
                MyBase.DialogResult = DialogResult.Cancel
                MyBase.Close()
        End Select
    End Sub

    Private Sub FrmPideClave_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        DP.TomarFoco()
    End Sub

    Protected Sub Txt_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Enter
                BT_HizoClick(BT.Items(s.Obsoleto_Ctl_Acepta))
        End Select
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If AceptarOnEnter Then
            ' 13 is Keys.Enter with no modifier bits, so Shift+Enter goes to base processing.
            Select Case CType(keyData, Integer)
                Case 13
                    BT_HizoClick(BT.Items(s.Obsoleto_Ctl_Acepta))
                    Return True
                Case Else
                    Return MyBase.ProcessCmdKey(msg, keyData)
            End Select
        Else
            ' With AceptarOnEnter off, command keys return False without reaching the base class.
            Return False
        End If
    End Function
End Class
End Namespace
