Namespace BaseForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CboMeses
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        cbo = New Krypton.Toolkit.KryptonComboBox()
        CType(cbo, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' cbo
        ' 
        cbo.AlwaysActive = False
        cbo.AutoCompleteSource = AutoCompleteSource.ListItems
        cbo.Dock = DockStyle.Fill
        cbo.DropDownStyle = ComboBoxStyle.DropDownList
        cbo.DropDownWidth = 120
        cbo.FormattingEnabled = True
        cbo.Location = New Point(0, 0)
        cbo.Margin = New Padding(0)
        cbo.MaximumSize = New Size(120, 0)
        cbo.MinimumSize = New Size(80, 22)
        cbo.Name = "cbo"
        cbo.Size = New Size(120, 23)
        cbo.StateActive.ComboBox.Border.Color1 = Color.DarkOrange
        cbo.StateActive.ComboBox.Border.DrawBorders = CType((((Krypton.Toolkit.PaletteDrawBorders.Top Or Krypton.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Krypton.Toolkit.PaletteDrawBorders.Left) _
                    Or Krypton.Toolkit.PaletteDrawBorders.Right), Krypton.Toolkit.PaletteDrawBorders)
        cbo.StateCommon.ComboBox.Border.DrawBorders = CType((((Krypton.Toolkit.PaletteDrawBorders.Top Or Krypton.Toolkit.PaletteDrawBorders.Bottom) _
                    Or Krypton.Toolkit.PaletteDrawBorders.Left) _
                    Or Krypton.Toolkit.PaletteDrawBorders.Right), Krypton.Toolkit.PaletteDrawBorders)
        cbo.StateCommon.ComboBox.Border.GraphicsHint = Krypton.Toolkit.PaletteGraphicsHint.AntiAlias
        cbo.StateCommon.ComboBox.Border.Rounding = 4F
        cbo.StateCommon.ComboBox.Border.Width = 1
        cbo.TabIndex = 0
        ' 
        ' CboMeses
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(cbo)
        Margin = New Padding(0)
        MaximumSize = New Size(120, 0)
        MinimumSize = New Size(80, 22)
        Name = "CboMeses"
        Size = New Size(120, 22)
        CType(cbo, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

    Friend WithEvents cbo As Krypton.Toolkit.KryptonComboBox
End Class
End Namespace
