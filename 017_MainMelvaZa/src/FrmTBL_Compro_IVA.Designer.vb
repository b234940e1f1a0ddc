<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTBL_Compro_IVA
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
        Me.DG = New BaseForms.Grilla()
        Me.DP = New BaseForms.DataPanel()
        Me.btABM = New BaseForms.Botonera()
        Me.btAceptarSalir = New BaseForms.Botonera()
        Me.FastReportes1 = New BaseForms.FastReportes(Me.components)
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Size = New System.Drawing.Size(939, 448)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.FP, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DG, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DP, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.btABM, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btAceptarSalir, 1, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 87.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(939, 448)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'FP
        '
        Me.FP.Bloqueado = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.FP, 2)
        Me.FP.ConAsistente = False
        Me.FP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FP.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FP.Location = New System.Drawing.Point(3, 3)
        Me.FP.Name = "FP"
        Me.FP.SinBoton = False
        Me.FP.Size = New System.Drawing.Size(933, 81)
        Me.FP.SolapaActiva = "Búsqueda"
        Me.FP.TabIndex = 0
        Me.FP.Titulo = "Búsqueda"
        '
        'DG
        '
        Me.DG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DG.CalculaTotales = False
        Me.DG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DG.EnterComoTABConsulta = True
        Me.DG.EnterComoTABEdicion = True
        Me.DG.Even = System.Drawing.Color.Empty
        Me.DG.FijarTitulo = False
        Me.DG.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DG.HuboCambios = False
        Me.DG.Location = New System.Drawing.Point(3, 90)
        Me.DG.ModoPresentacion = False
        Me.DG.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG.MostrarBuscador = True
        Me.DG.MostrarBuscadorAutomaticamente = True
        Me.DG.MostrarBuscadorEditable = False
        Me.DG.MuestraCabeceraDeFila = True
        Me.DG.Name = "DG"
        Me.DG.OcultarColumnas = False
        Me.DG.Odd = System.Drawing.Color.Empty
        Me.DG.PermitirReajustarTamañoFilas = True
        Me.DG.Pie = Nothing
        Me.DG.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DG.PuedeAgregar = True
        Me.DG.PuedeEliminar = True
        Me.DG.Scrolleable = False
        Me.DG.Size = New System.Drawing.Size(463, 271)
        Me.DG.TabIndex = 1
        Me.DG.Tipo = BaseForms.TiposDeGrillas.BusquedaABM
        Me.DG.Titulo = Nothing
        Me.DG.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'DP
        '
        Me.DP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DP.Caption = "Datos"
        Me.DP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DP.Estado = BaseForms.EstadosPanel.Inicial
        Me.DP.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DP.GrillaEnlazada = Nothing
        Me.DP.Location = New System.Drawing.Point(472, 90)
        Me.DP.Name = "DP"
        Me.DP.Paleta = Nothing
        Me.DP.Size = New System.Drawing.Size(464, 271)
        Me.DP.TabIndex = 2
        Me.DP.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'btABM
        '
        Me.btABM.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.btABM.AutoSize = True
        Me.btABM.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btABM.BackColor = System.Drawing.Color.Transparent
        Me.btABM.Location = New System.Drawing.Point(1, 365)
        Me.btABM.Margin = New System.Windows.Forms.Padding(1)
        Me.btABM.MinimumSize = New System.Drawing.Size(162, 34)
        Me.btABM.Name = "btABM"
        Me.btABM.Padding = New System.Windows.Forms.Padding(1)
        Me.btABM.Size = New System.Drawing.Size(368, 82)
        Me.btABM.TabIndex = 3
        Me.btABM.Tipo = BaseForms.TiposDeBotoneras.ABM
        '
        'btAceptarSalir
        '
        Me.btAceptarSalir.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.btAceptarSalir.AutoSize = True
        Me.btAceptarSalir.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btAceptarSalir.BackColor = System.Drawing.Color.Transparent
        Me.btAceptarSalir.Location = New System.Drawing.Point(470, 365)
        Me.btAceptarSalir.Margin = New System.Windows.Forms.Padding(1)
        Me.btAceptarSalir.MinimumSize = New System.Drawing.Size(162, 34)
        Me.btAceptarSalir.Name = "btAceptarSalir"
        Me.btAceptarSalir.Padding = New System.Windows.Forms.Padding(1)
        Me.btAceptarSalir.Size = New System.Drawing.Size(368, 42)
        Me.btAceptarSalir.TabIndex = 4
        Me.btAceptarSalir.Tipo = BaseForms.TiposDeBotoneras.AceptarSalir
        '
        'FastReportes1
        '
        Me.FastReportes1.Tipo = BaseForms.TiposDeReportes.Grilla
        '
        'FrmTBL_Compro_IVA
        '
        Me.ClientSize = New System.Drawing.Size(939, 472)
        Me.Estado_Info = "Form"
        Me.MinimumSize = New System.Drawing.Size(700, 450)
        Me.Name = "FrmTBL_Compro_IVA"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Comprobantes que Discriminan IVA"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FP As BaseForms.FilterPanel
    Friend WithEvents DG As BaseForms.Grilla
    Friend WithEvents DP As BaseForms.DataPanel
    Friend WithEvents btABM As BaseForms.Botonera
    Friend WithEvents btAceptarSalir As BaseForms.Botonera
    Friend WithEvents FastReportes1 As BaseForms.FastReportes
End Class
