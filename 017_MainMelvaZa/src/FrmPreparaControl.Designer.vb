<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPreparaControl
    Inherits BaseForms.FrmBase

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
        Me.FastReportes1 = New BaseForms.FastReportes(Me.components)
        Me.DP = New BaseForms.DataPanel()
        Me.BTGeneral = New BaseForms.Botonera()
        Me.DGDetallePedidos = New BaseForms.Grilla()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.DGSer = New BaseForms.Grilla()
        Me.BTOpciones = New BaseForms.Botonera()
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
        'FastReportes1
        '
        Me.FastReportes1.Tipo = BaseForms.TiposDeReportes.Por_Comando
        '
        'DP
        '
        Me.DP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DP.Caption = "resources.DPTitulo"
        Me.TableLayoutPanel1.SetColumnSpan(Me.DP, 2)
        Me.DP.Dock = System.Windows.Forms.DockStyle.Top
        Me.DP.Estado = BaseForms.EstadosPanel.Edicion_Alta
        Me.DP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DP.GrillaEnlazada = Nothing
        Me.DP.Location = New System.Drawing.Point(3, 3)
        Me.DP.Name = "resources.DPName"
        Me.DP.Paleta = Nothing
        Me.DP.Size = New System.Drawing.Size(1002, 80)
        Me.DP.TabIndex = 2
        Me.DP.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'BTGeneral
        '
        Me.BTGeneral.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTGeneral.AutoSize = True
        Me.BTGeneral.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTGeneral.BackColor = System.Drawing.Color.Transparent
        Me.BTGeneral.Location = New System.Drawing.Point(614, 622)
        Me.BTGeneral.Margin = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTGeneral.Name = "resources.BTGeneralName"
        Me.BTGeneral.Padding = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.Size = New System.Drawing.Size(246, 42)
        Me.BTGeneral.TabIndex = 1
        Me.BTGeneral.Tipo = BaseForms.TiposDeBotoneras.Botones_Accion_Edicion
        '
        'DGDetallePedidos
        '
        Me.DGDetallePedidos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGDetallePedidos.CalculaTotales = False
        Me.DGDetallePedidos.ConPaginado = False
        Me.DGDetallePedidos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGDetallePedidos.EnterComoTABConsulta = True
        Me.DGDetallePedidos.EnterComoTABEdicion = True
        Me.DGDetallePedidos.Even = System.Drawing.Color.Empty
        Me.DGDetallePedidos.FijarTitulo = False
        Me.DGDetallePedidos.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGDetallePedidos.HuboCambios = False
        Me.DGDetallePedidos.Location = New System.Drawing.Point(3, 89)
        Me.DGDetallePedidos.ModoPresentacion = False
        Me.DGDetallePedidos.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGDetallePedidos.MostrarBuscador = True
        Me.DGDetallePedidos.MostrarBuscadorAutomaticamente = True
        Me.DGDetallePedidos.MostrarBuscadorEditable = False
        Me.DGDetallePedidos.MuestraCabeceraDeFila = True
        Me.DGDetallePedidos.Name = "resources.DGPedidosName"
        Me.DGDetallePedidos.OcultarColumnas = False
        Me.DGDetallePedidos.Odd = System.Drawing.Color.Empty
        Me.DGDetallePedidos.PermitirReajustarTamañoFilas = True
        Me.DGDetallePedidos.Pie = ""
        Me.DGDetallePedidos.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGDetallePedidos.PuedeAgregar = True
        Me.DGDetallePedidos.PuedeEliminar = True
        Me.DGDetallePedidos.Scrolleable = False
        Me.DGDetallePedidos.Size = New System.Drawing.Size(607, 529)
        Me.DGDetallePedidos.TabIndex = 0
        Me.DGDetallePedidos.Tipo = BaseForms.TiposDeGrillas.Grilla_ConPaginado
        Me.DGDetallePedidos.Titulo = ""
        Me.DGDetallePedidos.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.8969!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.DGSer, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.BTGeneral, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.DP, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DGDetallePedidos, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.BTOpciones, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "resources.TableLayoutPanel1Name"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 665)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'DGSer
        '
        Me.DGSer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGSer.CalculaTotales = False
        Me.DGSer.ConPaginado = False
        Me.DGSer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGSer.EnterComoTABConsulta = True
        Me.DGSer.EnterComoTABEdicion = True
        Me.DGSer.Even = System.Drawing.Color.Empty
        Me.DGSer.FijarTitulo = False
        Me.DGSer.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGSer.HuboCambios = False
        Me.DGSer.Location = New System.Drawing.Point(616, 89)
        Me.DGSer.ModoPresentacion = False
        Me.DGSer.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGSer.MostrarBuscador = True
        Me.DGSer.MostrarBuscadorAutomaticamente = True
        Me.DGSer.MostrarBuscadorEditable = False
        Me.DGSer.MuestraCabeceraDeFila = True
        Me.DGSer.Name = "resources.DGSerName"
        Me.DGSer.OcultarColumnas = False
        Me.DGSer.Odd = System.Drawing.Color.Empty
        Me.DGSer.PermitirReajustarTamañoFilas = True
        Me.DGSer.Pie = ""
        Me.DGSer.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGSer.PuedeAgregar = True
        Me.DGSer.PuedeEliminar = True
        Me.DGSer.Scrolleable = False
        Me.DGSer.Size = New System.Drawing.Size(389, 529)
        Me.DGSer.TabIndex = 5
        Me.DGSer.Tipo = BaseForms.TiposDeGrillas.Grilla_ConPaginado
        Me.DGSer.Titulo = ""
        Me.DGSer.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'BTOpciones
        '
        Me.BTOpciones.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTOpciones.AutoSize = True
        Me.BTOpciones.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTOpciones.BackColor = System.Drawing.Color.Transparent
        Me.BTOpciones.Location = New System.Drawing.Point(1, 622)
        Me.BTOpciones.Margin = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTOpciones.Name = "resources.BTOpcionesName"
        Me.BTOpciones.Padding = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.Size = New System.Drawing.Size(246, 42)
        Me.BTOpciones.TabIndex = 6
        Me.BTOpciones.Tipo = BaseForms.TiposDeBotoneras.Botones_Accion_Edicion
        '
        'FrmPreparaControl
        '
        Me.ClientSize = New System.Drawing.Size(1008, 689)
        Me.Estado_Info = "resources.EstadoInfo"
        Me.Name = "resources.FrmPreparaControlName"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "resources.FrmPreparaControlText"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents FastReportes1 As BaseForms.FastReportes
    Friend WithEvents Dialog As BaseForms.Dialogos
    Friend WithEvents DGDetallePedidos As BaseForms.Grilla
    Friend WithEvents BTGeneral As BaseForms.Botonera
    Friend WithEvents DP As BaseForms.DataPanel
    Friend WithEvents DGSer As BaseForms.Grilla
    Friend WithEvents BTOpciones As BaseForms.Botonera
End Class
