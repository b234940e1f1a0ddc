<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBalanza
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.DPDatos = New BaseForms.DataPanel()
        Me.DG = New BaseForms.Grilla()
        Me.DGObra = New BaseForms.Grilla()
        Me.DPLectura = New BaseForms.DataPanel()
        Me.BTBalanza = New BaseForms.Botonera()
        Me.BTGeneral = New BaseForms.Botonera()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Size = New System.Drawing.Size(920, 620)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.DPDatos, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DG, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DGObra, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.DPLectura, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.BTBalanza, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.BTGeneral, 1, 4)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 188.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 0.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1040, 740)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'DPDatos
        '
        Me.DPDatos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DPDatos.Caption = "PESAJE"
        Me.TableLayoutPanel1.SetColumnSpan(Me.DPDatos, 2)
        Me.DPDatos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPDatos.Estado = BaseForms.EstadosPanel.EntidadSeleccionada
        Me.DPDatos.GrillaEnlazada = Nothing
        Me.DPDatos.Location = New System.Drawing.Point(3, 3)
        Me.DPDatos.Name = "DPDatos"
        Me.DPDatos.Paleta = Nothing
        Me.DPDatos.Size = New System.Drawing.Size(914, 155)
        Me.DPDatos.TabIndex = 0
        '
        'DG
        '
        Me.DG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel1.SetColumnSpan(Me.DG, 2)
        Me.DG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DG.EnterComoTABConsulta = True
        Me.DG.EnterComoTABEdicion = True
        Me.DG.Even = System.Drawing.Color.Empty
        Me.DG.HuboCambios = False
        Me.DG.Location = New System.Drawing.Point(3, 164)
        Me.DG.ModoPresentacion = False
        Me.DG.Name = "DG"
        Me.DG.OcultarColumnas = False
        Me.DG.Odd = System.Drawing.Color.Empty
        Me.DG.Pie = ""
        Me.DG.PuedeAgregar = False
        Me.DG.PuedeEliminar = False
        Me.DG.Size = New System.Drawing.Size(914, 242)
        Me.DG.TabIndex = 1
        Me.DG.Tipo = BaseForms.TiposDeGrillas.GeneralSimple
        Me.DG.Titulo = "PESAJES PENDIENTES EN COMPRAVENTA"
        '
        'DGObra
        '
        Me.DGObra.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel1.SetColumnSpan(Me.DGObra, 2)
        Me.DGObra.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGObra.EnterComoTABConsulta = True
        Me.DGObra.EnterComoTABEdicion = True
        Me.DGObra.Even = System.Drawing.Color.Empty
        Me.DGObra.HuboCambios = False
        Me.DGObra.Location = New System.Drawing.Point(3, 320)
        Me.DGObra.ModoPresentacion = False
        Me.DGObra.Name = "DGObra"
        Me.DGObra.OcultarColumnas = False
        Me.DGObra.Odd = System.Drawing.Color.Empty
        Me.DGObra.Pie = ""
        Me.DGObra.PuedeAgregar = False
        Me.DGObra.PuedeEliminar = False
        Me.DGObra.Size = New System.Drawing.Size(914, 80)
        Me.DGObra.TabIndex = 5
        Me.DGObra.Tipo = BaseForms.TiposDeGrillas.GeneralSimple
        Me.DGObra.Titulo = "PENDIENTE DE ENTREGA EN LA OBRA"
        Me.DGObra.Visible = False
        '
        'DPLectura
        '
        Me.DPLectura.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DPLectura.Caption = "LECTURA"
        Me.TableLayoutPanel1.SetColumnSpan(Me.DPLectura, 2)
        Me.DPLectura.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPLectura.Estado = BaseForms.EstadosPanel.EntidadSeleccionada
        Me.DPLectura.GrillaEnlazada = Nothing
        Me.DPLectura.Location = New System.Drawing.Point(3, 412)
        Me.DPLectura.Name = "DPLectura"
        Me.DPLectura.Paleta = Nothing
        Me.DPLectura.Size = New System.Drawing.Size(914, 155)
        Me.DPLectura.TabIndex = 2
        '
        'BTBalanza
        '
        Me.BTBalanza.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTBalanza.AutoSize = True
        Me.BTBalanza.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTBalanza.BackColor = System.Drawing.Color.Transparent
        Me.BTBalanza.Location = New System.Drawing.Point(1, 577)
        Me.BTBalanza.Margin = New System.Windows.Forms.Padding(1)
        Me.BTBalanza.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTBalanza.Name = "BTBalanza"
        Me.BTBalanza.Padding = New System.Windows.Forms.Padding(1)
        Me.BTBalanza.Size = New System.Drawing.Size(300, 42)
        Me.BTBalanza.TabIndex = 3
        Me.BTBalanza.Tipo = BaseForms.TiposDeBotoneras.PosteriorCentrado
        '
        'BTGeneral
        '
        Me.BTGeneral.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTGeneral.AutoSize = True
        Me.BTGeneral.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTGeneral.BackColor = System.Drawing.Color.Transparent
        Me.BTGeneral.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTGeneral.Location = New System.Drawing.Point(619, 577)
        Me.BTGeneral.Margin = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTGeneral.Name = "BTGeneral"
        Me.BTGeneral.Padding = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.Size = New System.Drawing.Size(300, 43)
        Me.BTGeneral.TabIndex = 4
        Me.BTGeneral.Tipo = BaseForms.TiposDeBotoneras.PosteriorCentrado
        '
        'FrmBalanza
        '
        Me.ClientSize = New System.Drawing.Size(1040, 780)
        Me.MinimumSize = New System.Drawing.Size(980, 720)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Estado_Info = "F1=NUEVO PESAJE  F12=EDITAR PESAJE"
        Me.Name = "FrmBalanza"
        Me.Text = "PESAJES BALANZA"
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents DPDatos As BaseForms.DataPanel
    Friend WithEvents DG As BaseForms.Grilla
    Friend WithEvents DGObra As BaseForms.Grilla
    Friend WithEvents DPLectura As BaseForms.DataPanel
    Friend WithEvents BTBalanza As BaseForms.Botonera
    Friend WithEvents BTGeneral As BaseForms.Botonera
End Class
