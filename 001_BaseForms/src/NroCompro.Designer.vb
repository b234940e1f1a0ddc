Namespace BaseForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NroCompro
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.numPtoVta = New BaseForms.NumericTextBox()
        Me.numNro = New BaseForms.NumericTextBox()
        Me.txtLetra = New Krypton.Toolkit.KryptonTextBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.numPtoVta, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.numNro, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtLetra, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(160, 22)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'numPtoVta
        '
        Me.numPtoVta.BackColor = System.Drawing.Color.Transparent
        Me.numPtoVta.Color = System.Drawing.Color.Empty
        Me.numPtoVta.Decimales = 0
        Me.numPtoVta.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPtoVta.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numPtoVta.Location = New System.Drawing.Point(20, 0)
        Me.numPtoVta.Margin = New System.Windows.Forms.Padding(0)
        Me.numPtoVta.Maximo = 4
        Me.numPtoVta.MaximumSize = New System.Drawing.Size(120, 22)
        Me.numPtoVta.MinimumSize = New System.Drawing.Size(20, 22)
        Me.numPtoVta.Name = "numPtoVta"
        Me.numPtoVta.Presentacion = BaseForms.TiposDePresentacion.eNormal
        Me.numPtoVta.Size = New System.Drawing.Size(56, 22)
        Me.numPtoVta.SoloLectura = False
        Me.numPtoVta.TabIndex = 1
        Me.numPtoVta.Valor = CType(0, Double)
        '
        'numNro
        '
        Me.numNro.BackColor = System.Drawing.Color.Transparent
        Me.numNro.Color = System.Drawing.Color.Empty
        Me.numNro.Decimales = 0
        Me.numNro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numNro.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numNro.Location = New System.Drawing.Point(76, 0)
        Me.numNro.Margin = New System.Windows.Forms.Padding(0)
        Me.numNro.Maximo = 8
        Me.numNro.MaximumSize = New System.Drawing.Size(120, 22)
        Me.numNro.MinimumSize = New System.Drawing.Size(20, 22)
        Me.numNro.Name = "numNro"
        Me.numNro.Presentacion = BaseForms.TiposDePresentacion.eNormal
        Me.numNro.Size = New System.Drawing.Size(84, 22)
        Me.numNro.SoloLectura = False
        Me.numNro.TabIndex = 2
        Me.numNro.Valor = CType(0, Double)
        '
        'txtLetra
        '
        Me.txtLetra.AlwaysActive = False
        Me.txtLetra.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtLetra.Location = New System.Drawing.Point(0, 0)
        Me.txtLetra.Margin = New System.Windows.Forms.Padding(0)
        Me.txtLetra.MaximumSize = New System.Drawing.Size(20, 22)
        Me.txtLetra.MaxLength = 1
        Me.txtLetra.MinimumSize = New System.Drawing.Size(20, 22)
        Me.txtLetra.Name = "txtLetra"
        Me.txtLetra.Size = New System.Drawing.Size(20, 22)
        Me.txtLetra.StateActive.Border.Color1 = System.Drawing.Color.DarkOrange
        Me.txtLetra.StateActive.Border.DrawBorders = CType((((Krypton.Toolkit.PaletteDrawBorders.Top Or Krypton.Toolkit.PaletteDrawBorders.Bottom) _
            Or Krypton.Toolkit.PaletteDrawBorders.Left) _
            Or Krypton.Toolkit.PaletteDrawBorders.Right), Krypton.Toolkit.PaletteDrawBorders)
        Me.txtLetra.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtLetra.StateCommon.Border.DrawBorders = CType((((Krypton.Toolkit.PaletteDrawBorders.Top Or Krypton.Toolkit.PaletteDrawBorders.Bottom) _
            Or Krypton.Toolkit.PaletteDrawBorders.Left) _
            Or Krypton.Toolkit.PaletteDrawBorders.Right), Krypton.Toolkit.PaletteDrawBorders)
        Me.txtLetra.StateCommon.Border.GraphicsHint = Krypton.Toolkit.PaletteGraphicsHint.AntiAlias
        Me.txtLetra.StateCommon.Border.Rounding = 4.0!
        Me.txtLetra.StateCommon.Border.Width = 1
        Me.txtLetra.StateCommon.Content.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLetra.TabIndex = 0
        Me.txtLetra.TabStop = False
        Me.txtLetra.Text = "A"
        Me.txtLetra.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtLetra.WordWrap = False
        '
        'NroCompro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.MaximumSize = New System.Drawing.Size(220, 22)
        Me.MinimumSize = New System.Drawing.Size(120, 22)
        Me.Name = "NroCompro"
        Me.Size = New System.Drawing.Size(160, 22)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents numPtoVta As NumericTextBox
    Friend WithEvents numNro As NumericTextBox
    Friend WithEvents txtLetra As Krypton.Toolkit.KryptonTextBox

End Class
End Namespace
