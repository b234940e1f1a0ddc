<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDetAplica
    Inherits BaseForms.FrmBase

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btSalir = New BaseForms.Botonera()
        Me.BT1 = New BaseForms.Botonera()
        Me.DG1 = New BaseForms.Grilla()
        Me.FastReportes1 = New BaseForms.FastReportes(Me.components)
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Size = New System.Drawing.Size(884, 383)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btSalir, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.BT1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DG1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(884, 383)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'btSalir
        '
        Me.btSalir.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
        Me.btSalir.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btSalir.AutoSize = True
        Me.btSalir.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btSalir.BackColor = System.Drawing.Color.Transparent
        Me.btSalir.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.btSalir.Location = New System.Drawing.Point(597, 335)
        Me.btSalir.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.btSalir.MinimumSize = New System.Drawing.Size(189, 39)
        Me.btSalir.Name = "btSalir"
        Me.btSalir.Padding = New System.Windows.Forms.Padding(1)
        Me.btSalir.Size = New System.Drawing.Size(286, 48)
        Me.btSalir.TabIndex = 3
        Me.btSalir.Tipo = BaseForms.TiposDeBotoneras.Personalizado
        '
        'BT1
        '
        Me.BT1.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BT1.AutoSize = True
        Me.BT1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BT1.BackColor = System.Drawing.Color.Transparent
        Me.BT1.Location = New System.Drawing.Point(1, 335)
        Me.BT1.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.BT1.MinimumSize = New System.Drawing.Size(189, 39)
        Me.BT1.Name = "BT1"
        Me.BT1.Padding = New System.Windows.Forms.Padding(1)
        Me.BT1.Size = New System.Drawing.Size(286, 48)
        Me.BT1.TabIndex = 2
        Me.BT1.Tipo = BaseForms.TiposDeBotoneras.Personalizado
        '
        'DG1
        '
        Me.DG1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DG1.CalculaTotales = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.DG1, 2)
        Me.DG1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DG1.EnterComoTABConsulta = True
        Me.DG1.EnterComoTABEdicion = True
        Me.DG1.Even = System.Drawing.Color.Empty
        Me.DG1.FijarTitulo = False
        Me.DG1.Font = New System.Drawing.Font("", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DG1.HuboCambios = False
        Me.DG1.Location = New System.Drawing.Point(3, 3)
        Me.DG1.ModoPresentacion = False
        Me.DG1.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG1.MostrarBuscador = False
        Me.DG1.MostrarBuscadorAutomaticamente = True
        Me.DG1.MuestraCabeceraDeFila = True
        Me.DG1.Name = "DG1"
        Me.DG1.OcultarColumnas = False
        Me.DG1.Odd = System.Drawing.Color.Empty
        Me.DG1.PermitirReajustarTamañoFilas = True
        Me.DG1.Pie = ""
        Me.DG1.PuedeAgregar = True
        Me.DG1.PuedeEliminar = True
        Me.DG1.Scrolleable = False
        Me.DG1.Size = New System.Drawing.Size(878, 329)
        Me.DG1.TabIndex = 1
        Me.DG1.Tag = ""
        Me.DG1.Tipo = BaseForms.TiposDeGrillas.Generica
        Me.DG1.Titulo = ""
        '
        'FastReportes1
        '
        Me.FastReportes1.Tipo = BaseForms.TiposDeReportes.ReporteDirecto
        '
        'FrmDetAplica
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 411)
        Me.Estado_Info = ""
        Me.Name = "FrmDetAplica"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = ""
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents DG1 As BaseForms.Grilla
    Friend WithEvents BT1 As BaseForms.Botonera
    Friend WithEvents btSalir As BaseForms.Botonera
    Friend WithEvents FastReportes1 As BaseForms.FastReportes

End Class
