<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMovimientosDeStock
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
        Me.BTGeneral = New BaseForms.Botonera()
        Me.DPOperacion = New BaseForms.DataPanel()
        Me.DPContraComp = New BaseForms.DataPanel()
        Me.DPGeneral = New BaseForms.DataPanel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.DGArt = New BaseForms.Grilla()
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
        'BTGeneral
        '
        Me.BTGeneral.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTGeneral.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.BTGeneral.AutoSize = True
        Me.BTGeneral.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTGeneral.BackColor = System.Drawing.Color.Transparent
        Me.BTGeneral.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTGeneral.Location = New System.Drawing.Point(761, 622)
        Me.BTGeneral.Margin = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTGeneral.Name = "BTGeneral"
        Me.BTGeneral.Padding = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.Size = New System.Drawing.Size(246, 42)
        Me.BTGeneral.TabIndex = 2
        Me.BTGeneral.Tipo = BaseForms.TiposDeBotoneras.AgregarCancelar
        '
        'DPOperacion
        '
        Me.DPOperacion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DPOperacion.Caption = ""
        Me.DPOperacion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPOperacion.Estado = BaseForms.EstadosPanel.Bloqueado_Agregar_Modificar
        Me.DPOperacion.GrillaEnlazada = Nothing
        Me.DPOperacion.Location = New System.Drawing.Point(3, 132)
        Me.DPOperacion.Name = "DPOperacion"
        Me.DPOperacion.Paleta = Nothing
        Me.DPOperacion.Size = New System.Drawing.Size(498, 147)
        Me.DPOperacion.TabIndex = 4
        Me.DPOperacion.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'DPContraComp
        '
        Me.DPContraComp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DPContraComp.Caption = ""
        Me.DPContraComp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPContraComp.Estado = BaseForms.EstadosPanel.Bloqueado_Agregar_Modificar
        Me.DPContraComp.GrillaEnlazada = Nothing
        Me.DPContraComp.Location = New System.Drawing.Point(507, 132)
        Me.DPContraComp.Name = "DPContraComp"
        Me.DPContraComp.Paleta = Nothing
        Me.DPContraComp.Size = New System.Drawing.Size(498, 147)
        Me.DPContraComp.TabIndex = 5
        Me.DPContraComp.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'DPGeneral
        '
        Me.DPGeneral.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DPGeneral.Caption = ""
        Me.TableLayoutPanel1.SetColumnSpan(Me.DPGeneral, 2)
        Me.DPGeneral.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPGeneral.Estado = BaseForms.EstadosPanel.Bloqueado_Agregar_Modificar
        Me.DPGeneral.GrillaEnlazada = Nothing
        Me.DPGeneral.Location = New System.Drawing.Point(3, 3)
        Me.DPGeneral.Name = "DPGeneral"
        Me.DPGeneral.Paleta = Nothing
        Me.DPGeneral.Size = New System.Drawing.Size(1002, 123)
        Me.DPGeneral.TabIndex = 7
        Me.DPGeneral.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.DGArt, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.DPGeneral, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DPContraComp, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.BTGeneral, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.DPOperacion, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 665)
        Me.TableLayoutPanel1.TabIndex = 8
        '
        'DGArt
        '
        Me.DGArt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel1.SetColumnSpan(Me.DGArt, 2)
        Me.DGArt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGArt.EnterComoTABConsulta = True
        Me.DGArt.EnterComoTABEdicion = True
        Me.DGArt.Even = System.Drawing.Color.Empty
        Me.DGArt.FijarTitulo = False
        Me.DGArt.HuboCambios = False
        Me.DGArt.Location = New System.Drawing.Point(3, 285)
        Me.DGArt.ModoPresentacion = False
        Me.DGArt.MuestraCabeceraDeFila = True
        Me.DGArt.Name = "DGArt"
        Me.DGArt.OcultarColumnas = False
        Me.DGArt.Odd = System.Drawing.Color.Empty
        Me.DGArt.Pie = ""
        Me.DGArt.PuedeAgregar = True
        Me.DGArt.PuedeEliminar = True
        Me.DGArt.Size = New System.Drawing.Size(1002, 333)
        Me.DGArt.TabIndex = 8
        Me.DGArt.Tipo = BaseForms.TiposDeGrillas.Consulta
        Me.DGArt.Titulo = ""
        '
        'FrmMovimientosDeStock
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1008, 689)
        Me.Estado_Info = "Mostrando Movimientos de Stock"
        Me.Name = "FrmMovimientosDeStock"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BTGeneral As BaseForms.Botonera
    Friend WithEvents DPOperacion As BaseForms.DataPanel
    Friend WithEvents DPContraComp As BaseForms.DataPanel
    Friend WithEvents DPGeneral As BaseForms.DataPanel
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents DGArt As BaseForms.Grilla
End Class
