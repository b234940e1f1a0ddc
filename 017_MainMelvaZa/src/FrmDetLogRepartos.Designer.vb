<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDetLogRepartos
    Inherits BaseForms.FrmBase

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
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
        Me.FP = New BaseForms.FilterPanel()
        Me.BTAsignar = New BaseForms.Botonera()
        Me.BTAceptar = New BaseForms.Botonera()
        Me.DGPed = New BaseForms.Grilla()
        Me.DP = New BaseForms.DataPanel()
        Me.DGVeh = New BaseForms.Grilla()
        Me.BTDet = New BaseForms.Botonera()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Size = New System.Drawing.Size(1008, 665)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.FP, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BTAsignar, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.BTAceptar, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.DGPed, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DP, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.DGVeh, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.BTDet, 0, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 96.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 99.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 665)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'FP
        '
        Me.FP.Bloqueado = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.FP, 3)
        Me.FP.ConAsistente = False
        Me.FP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FP.Location = New System.Drawing.Point(3, 3)
        Me.FP.Name = "FP"
        Me.FP.SinBoton = False
        Me.FP.Size = New System.Drawing.Size(1002, 90)
        Me.FP.TabIndex = 0
        Me.FP.Titulo = "Comprobantes"
        '
        'BTAsignar
        '
        Me.BTAsignar.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTAsignar.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BTAsignar.AutoSize = True
        Me.BTAsignar.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTAsignar.BackColor = System.Drawing.Color.Transparent
        Me.BTAsignar.Location = New System.Drawing.Point(442, 248)
        Me.BTAsignar.Margin = New System.Windows.Forms.Padding(1)
        Me.BTAsignar.MinimumSize = New System.Drawing.Size(100, 34)
        Me.BTAsignar.Name = "BTAsignar"
        Me.BTAsignar.Padding = New System.Windows.Forms.Padding(1)
        Me.BTAsignar.Size = New System.Drawing.Size(124, 122)
        Me.BTAsignar.TabIndex = 1
        Me.BTAsignar.Tipo = BaseForms.TiposDeBotoneras.BOTONERA_GRILLA
        '
        'BTAceptar
        '
        Me.BTAceptar.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTAceptar.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.BTAceptar.AutoSize = True
        Me.BTAceptar.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTAceptar.BackColor = System.Drawing.Color.Transparent
        Me.BTAceptar.Location = New System.Drawing.Point(761, 622)
        Me.BTAceptar.Margin = New System.Windows.Forms.Padding(1)
        Me.BTAceptar.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTAceptar.Name = "BTAceptar"
        Me.BTAceptar.Padding = New System.Windows.Forms.Padding(1)
        Me.BTAceptar.Size = New System.Drawing.Size(246, 42)
        Me.BTAceptar.TabIndex = 2
        Me.BTAceptar.Tipo = BaseForms.TiposDeBotoneras.BOTONERA_SALIR_ACEPTAR
        '
        'DGPed
        '
        Me.DGPed.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGPed.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGPed.EnterComoTABConsulta = True
        Me.DGPed.EnterComoTABEdicion = True
        Me.DGPed.Even = System.Drawing.Color.Empty
        Me.DGPed.HuboCambios = False
        Me.DGPed.Location = New System.Drawing.Point(3, 99)
        Me.DGPed.ModoPresentacion = False
        Me.DGPed.Name = "DGPed"
        Me.DGPed.OcultarColumnas = False
        Me.DGPed.Odd = System.Drawing.Color.Empty
        Me.DGPed.Pie = Global.Comunes.cl.굵국()
        Me.DGPed.PuedeAgregar = True
        Me.DGPed.PuedeEliminar = True
        Me.DGPed.Size = New System.Drawing.Size(433, 420)
        Me.DGPed.TabIndex = 2
        Me.DGPed.Tipo = BaseForms.TiposDeGrillas.GRILLA_SIN_EDICION
        Me.DGPed.Titulo = Global.Comunes.cl.굵국()
        '
        'DP
        '
        Me.DP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DP.Caption = "Repartos"
        Me.TableLayoutPanel1.SetColumnSpan(Me.DP, 3)
        Me.DP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DP.Estado = BaseForms.EstadosPanel.SOLO_LECTURA
        Me.DP.GrillaEnlazada = Nothing
        Me.DP.Location = New System.Drawing.Point(3, 525)
        Me.DP.Name = "DP"
        Me.DP.Paleta = Nothing
        Me.DP.Size = New System.Drawing.Size(1002, 93)
        Me.DP.TabIndex = 3
        '
        'DGVeh
        '
        Me.DGVeh.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGVeh.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGVeh.EnterComoTABConsulta = True
        Me.DGVeh.EnterComoTABEdicion = True
        Me.DGVeh.Even = System.Drawing.Color.Empty
        Me.DGVeh.HuboCambios = False
        Me.DGVeh.Location = New System.Drawing.Point(572, 99)
        Me.DGVeh.ModoPresentacion = False
        Me.DGVeh.Name = "DGVeh"
        Me.DGVeh.OcultarColumnas = False
        Me.DGVeh.Odd = System.Drawing.Color.Empty
        Me.DGVeh.Pie = Global.Comunes.cl.굵국()
        Me.DGVeh.PuedeAgregar = True
        Me.DGVeh.PuedeEliminar = True
        Me.DGVeh.Size = New System.Drawing.Size(433, 420)
        Me.DGVeh.TabIndex = 4
        Me.DGVeh.Tipo = BaseForms.TiposDeGrillas.GRILLA_SIN_EDICION
        Me.DGVeh.Titulo = Global.Comunes.cl.굵국()
        '
        'BTDet
        '
        Me.BTDet.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTDet.AutoSize = True
        Me.BTDet.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTDet.BackColor = System.Drawing.Color.Transparent
        Me.BTDet.Location = New System.Drawing.Point(1, 622)
        Me.BTDet.Margin = New System.Windows.Forms.Padding(1)
        Me.BTDet.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTDet.Name = "BTDet"
        Me.BTDet.Padding = New System.Windows.Forms.Padding(1)
        Me.BTDet.Size = New System.Drawing.Size(246, 42)
        Me.BTDet.TabIndex = 5
        Me.BTDet.Tipo = BaseForms.TiposDeBotoneras.BOTONERA_SALIR_ACEPTAR
        '
        'FrmDetLogRepartos
        '
        Me.ClientSize = New System.Drawing.Size(1008, 689)
        Me.Estado_Info = "Detalle de Pedido"
        Me.Name = "FrmDetLogRepartos"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FP As BaseForms.FilterPanel
    Friend WithEvents BTAsignar As BaseForms.Botonera
    Friend WithEvents DGPed As BaseForms.Grilla
    Friend WithEvents BTAceptar As BaseForms.Botonera
    Friend WithEvents DP As BaseForms.DataPanel
    Friend WithEvents DGVeh As BaseForms.Grilla
    Friend WithEvents BTDet As BaseForms.Botonera

End Class
