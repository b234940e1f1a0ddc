Namespace BaseForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class BuscadorTextBox
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        txt = New BaseForms.MyTextBox()
        btn = New Krypton.Toolkit.ButtonSpecAny()
        SuspendLayout()
        ' 
        ' txt
        ' 
        txt.AlwaysActive = False
        txt.ButtonSpecs.AddRange(New Krypton.Toolkit.ButtonSpecAny() {btn})
        txt.Dock = DockStyle.Fill
        txt.Location = New Point(0, 0)
        txt.Margin = New Padding(0)
        txt.MaximumSize = New Size(0, 22)
        txt.MinimumSize = New Size(80, 22)
        txt.Name = "txt"
        txt.Size = New Size(80, 22)
        txt.StateActive.Border.Color1 = Color.DarkOrange
        txt.StateActive.Border.DrawBorders = Krypton.Toolkit.PaletteDrawBorders.Top Or Krypton.Toolkit.PaletteDrawBorders.Bottom Or Krypton.Toolkit.PaletteDrawBorders.Left Or Krypton.Toolkit.PaletteDrawBorders.Right
        txt.StateCommon.Border.DrawBorders = Krypton.Toolkit.PaletteDrawBorders.Top Or Krypton.Toolkit.PaletteDrawBorders.Bottom Or Krypton.Toolkit.PaletteDrawBorders.Left Or Krypton.Toolkit.PaletteDrawBorders.Right
        txt.StateCommon.Border.GraphicsHint = Krypton.Toolkit.PaletteGraphicsHint.None
        txt.StateCommon.Border.Rounding = 4F
        txt.StateCommon.Border.Width = 1
        txt.StateCommon.Content.Padding = New Padding(0)
        txt.TabIndex = 0
        ' 
        ' btn
        ' 
        btn.AllowInheritToolTipTitle = False
        btn.Image = My.Resources.Resources.mas12
        btn.Orientation = Krypton.Toolkit.PaletteButtonOrientation.Auto
        btn.ToolTipBody = "Alta de un nuevo registro"
        btn.ToolTipStyle = Krypton.Toolkit.LabelStyle.SuperTip
        btn.UniqueName = "325CA7DE73E3493E325CA7DE73E3493E"
        ' 
        ' BuscadorTextBox
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.Transparent
        Controls.Add(txt)
        Margin = New Padding(0)
        MaximumSize = New Size(0, 22)
        MinimumSize = New Size(80, 22)
        Name = "BuscadorTextBox"
        Size = New Size(80, 22)
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents txt As MyTextBox
    Friend WithEvents btn As Krypton.Toolkit.ButtonSpecAny
End Class
End Namespace
