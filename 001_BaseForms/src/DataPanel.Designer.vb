Namespace BaseForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl invalida el método Dispose para limpiar la lista de componentes.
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
        Me.nav_ = New Krypton.Docking.KryptonDockableNavigator()
        Me.KryptonPage1 = New Krypton.Navigator.KryptonPage()
        CType(Me.nav_, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.nav_.SuspendLayout()
        CType(Me.KryptonPage1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'nav_
        '
        Me.nav_.Button.CloseButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.nav_.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nav_.Location = New System.Drawing.Point(0, 0)
        Me.nav_.Name = "nav_"
        Me.nav_.Pages.AddRange(New Krypton.Navigator.KryptonPage() {Me.KryptonPage1})
        Me.nav_.SelectedIndex = 0
        Me.nav_.Size = New System.Drawing.Size(225, 138)
        Me.nav_.StateCommon.Tab.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nav_.TabIndex = 0
        Me.nav_.Text = "Datos"
        '
        'KryptonPage1
        '
        Me.KryptonPage1.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.KryptonPage1.Flags = 65534
        Me.KryptonPage1.LastVisibleSet = True
        Me.KryptonPage1.MinimumSize = New System.Drawing.Size(51, 57)
        Me.KryptonPage1.Name = "KryptonPage1"
        Me.KryptonPage1.Size = New System.Drawing.Size(223, 111)
        Me.KryptonPage1.StateCommon.Tab.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KryptonPage1.StateNormal.Tab.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KryptonPage1.Text = "KryptonPage1"
        Me.KryptonPage1.ToolTipTitle = "Page ToolTip"
        Me.KryptonPage1.UniqueName = "fd901b8f20594abeaa4ebf45a3d30428"
        '
        'DataPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.nav_)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DataPanel"
        Me.Size = New System.Drawing.Size(225, 138)
        CType(Me.nav_, System.ComponentModel.ISupportInitialize).EndInit()
        Me.nav_.ResumeLayout(False)
        CType(Me.KryptonPage1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents nav_ As Krypton.Docking.KryptonDockableNavigator
    Friend WithEvents KryptonPage1 As Krypton.Navigator.KryptonPage

End Class
End Namespace
