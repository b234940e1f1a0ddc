' Paints a Panel's background as a vertical linear gradient, from TopColor at the top to
' BottomColor at the bottom. After that, the base Panel paints as usual.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace BaseForms
Public Class GradientPanel
   Inherits Panel

   Private _TopColor As Color
   Public Property TopColor() As Color
      Get
         Return _TopColor
      End Get
      Set(ByVal Value As Color)
         _TopColor = Value
      End Set
   End Property

   Private _BottomColor As Color
   Public Property BottomColor() As Color
      Get
         Return _BottomColor
      End Get
      Set(ByVal Value As Color)
         _BottomColor = Value
      End Set
   End Property

   Private _Angle As Decimal
   Public Property Angle() As Decimal
      Get
         Return _Angle
      End Get
      Set(ByVal Value As Decimal)
         _Angle = Value
      End Set
   End Property

   Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
      ' A LinearGradientBrush cannot be built on an empty rectangle, so a panel with zero width or
      ' height skips the fill.
      If Me.DisplayRectangle.Width > 0 AndAlso Me.DisplayRectangle.Height > 0 Then
         Using gradientBrush As New Drawing2D.LinearGradientBrush(Me.DisplayRectangle, Me.TopColor, Me.BottomColor, Drawing2D.LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(gradientBrush, Me.DisplayRectangle)
         End Using
      End If
      ' Runs after the fill, so base painting and Paint handlers draw over the gradient.
      MyBase.OnPaint(e)
   End Sub

End Class
End Namespace
