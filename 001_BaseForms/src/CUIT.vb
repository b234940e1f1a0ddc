' User control that wraps the inner masked box mt to edit and check a CUIT. Valor inserts Guion
' separators into bare 11-digit input and, when AutoMask is on, switches between the FormatoCUIT
' and FormatoD masks. ValidaCuit applies a weighted-digit checksum under FormatoCUIT and accepts
' any number under FormatoD.
Imports System.Windows.Forms
Namespace BaseForms
Public Class CUIT
    Public Event Validar(sender As Object, e As EventArgs)
    Dim AutoMask_ As Boolean
    Public Property Valor() As String
        Get
            Return mt.Text
        End Get
        Set(value As String)
            ' Bare 11 digits get Guion after the 2nd and 10th digits, so "20123456789" becomes
            ' "20", "12345678", "9" joined by Guion.
            If value.Length = 11 AndAlso IsNumeric(value) AndAlso Not value.Contains(My.Resources.Resources.Guion) Then
                value = value.Substring(0, 2) & My.Resources.Resources.Guion & value.Substring(2, 8) & My.Resources.Resources.Guion & value.Substring(10, 1)
            End If
            If AutoMask Then
                ' Runs after the reformatting above, so a value it lengthened to 13 characters
                ' gets FormatoCUIT and any other length gets FormatoD.
                If value.Length = 13 Then
                    Mask = My.Resources.FormatoCUIT
                Else
                    Mask = My.Resources.FormatoD
                End If
            End If
            mt.Text = value
        End Set
    End Property
    Public Property Mask As String
        Get
            Return mt.Mask
        End Get
        Set(value As String)
            mt.Mask = value
        End Set
    End Property
    Public Property SoloLectura As Boolean
        Get
            Return mt.ReadOnly
        End Get
        Set(value As Boolean)
            mt.ReadOnly = value
        End Set
    End Property

    Public Property AutoMask As Boolean
        Get
            Return AutoMask_
        End Get
        Set(value As Boolean)
            AutoMask_ = value
        End Set
    End Property

    Public Overrides Property Font As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(value As System.Drawing.Font)

            MyBase.Font = value
            mt.Font = value
            ' The font is also set on the StateCommon content so the inner text displays in the
            ' same font.
            mt.StateCommon.Content.Font = value

        End Set
    End Property

    Private Sub Mt_Validated(sender As Object, e As System.EventArgs) Handles mt.Validated
        ' Handlers receive this control as sender, not mt.
        RaiseEvent Validar(Me, e)
    End Sub

    Public Function ValidaCuit(Optional sCuit As String = "") As Boolean
        Try
            ValidaCuit = False
            ' Compared with BorrarTexto so the call can fall back to the box's text.
            If sCuit = My.Resources.BorrarTexto Then sCuit = mt.Text
            sCuit = sCuit.Replace(My.Resources.Resources.Guion, My.Resources.Resources.BorrarTexto).Trim
            If Mask = My.Resources.FormatoCUIT AndAlso IsNumeric(sCuit) AndAlso sCuit.Length = 11 Then
                Dim iTm As Integer = 0
                ' The ten digits use weights 5,4,3,2,7,6,5,4,3,2 and the last digit weight 1.
                iTm += (CInt(sCuit.Substring(0, 1)) * 5)
                iTm += (CInt(sCuit.Substring(1, 1)) * 4)
                iTm += (CInt(sCuit.Substring(2, 1)) * 3)
                iTm += (CInt(sCuit.Substring(3, 1)) * 2)

                iTm += (CInt(sCuit.Substring(4, 1)) * 7)
                iTm += (CInt(sCuit.Substring(5, 1)) * 6)
                iTm += (CInt(sCuit.Substring(6, 1)) * 5)
                iTm += (CInt(sCuit.Substring(7, 1)) * 4)
                iTm += (CInt(sCuit.Substring(8, 1)) * 3)
                iTm += (CInt(sCuit.Substring(9, 1)) * 2)

                iTm += (CInt(sCuit.Substring(10, 1)) * 1)

                ' Passes when the total is a multiple of 11: "20000000001" gives 2×5 + 1×1 = 11
                ' and passes, while "20000000000" gives 10 and fails.
                If Math.Round(iTm / 11) = iTm / 11 Then
                    ValidaCuit = True
                End If
            End If
            If Mask = My.Resources.FormatoD AndAlso IsNumeric(sCuit) Then
                ValidaCuit = True
            End If
        Catch ex As Exception
            ' Any conversion error reports an invalid value instead of throwing.
            Return False
        End Try

    End Function

    Private Sub Mt_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles mt.KeyPress
        ' Swallows Enter so it is not processed as input.
        If e.KeyChar = ControlChars.Cr Then
            e.Handled = True
        End If
    End Sub
End Class
End Namespace
