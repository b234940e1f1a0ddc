<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmGuias
    Inherits BaseForms.FrmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.FP = New BaseForms.FilterPanel()
        Me.DG = New BaseForms.Grilla()
        Me.DP = New BaseForms.DataPanel()
        Me.BTOpciones = New BaseForms.Botonera()
        Me.BTGeneral = New BaseForms.Botonera()
        Me.Crud1 = New BaseForms.CRUD(Me.components)
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Size = New System.Drawing.Size(962, 579)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 39.18919!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.81081!))
        Me.TableLayoutPanel1.Controls.Add(Me.FP, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DG, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DP, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.BTOpciones, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.BTGeneral, 1, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(962, 579)
        Me.TableLayoutPanel1.TabIndex = 3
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
        Me.FP.Size = New System.Drawing.Size(956, 103)
        Me.FP.SolapaActiva = "FP"
        Me.FP.TabIndex = 0
        Me.FP.Tag = ""
        Me.FP.Titulo = "FP"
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
        Me.DG.Location = New System.Drawing.Point(3, 112)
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
        Me.DG.Pie = ""
        Me.DG.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DG.PuedeAgregar = True
        Me.DG.PuedeEliminar = True
        Me.DG.Scrolleable = False
        Me.DG.Size = New System.Drawing.Size(371, 382)
        Me.DG.TabIndex = 1
        Me.DG.Tag = ""
        Me.DG.Tipo = BaseForms.TiposDeGrillas.DocumentosPorConcepto
        Me.DG.Titulo = ""
        Me.DG.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'DP
        '
        Me.DP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DP.Caption = "Información"
        Me.DP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DP.Estado = BaseForms.EstadosPanel.PanelSinTitulo
        Me.DP.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DP.GrillaEnlazada = Me.DG
        Me.DP.Location = New System.Drawing.Point(380, 112)
        Me.DP.Name = "DP"
        Me.DP.Paleta = Nothing
        Me.DP.Size = New System.Drawing.Size(579, 382)
        Me.DP.TabIndex = 2
        Me.DP.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'BTOpciones
        '
        Me.BTOpciones.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTOpciones.AutoSize = True
        Me.BTOpciones.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTOpciones.BackColor = System.Drawing.Color.Transparent
        Me.BTOpciones.Location = New System.Drawing.Point(1, 497)
        Me.BTOpciones.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.BTOpciones.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTOpciones.Name = "BTOpciones"
        Me.BTOpciones.Padding = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.Size = New System.Drawing.Size(368, 82)
        Me.BTOpciones.TabIndex = 3
        Me.BTOpciones.Tipo = BaseForms.TiposDeBotoneras.Opciones
        '
        'BTGeneral
        '
        Me.BTGeneral.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTGeneral.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.BTGeneral.AutoSize = True
        Me.BTGeneral.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTGeneral.BackColor = System.Drawing.Color.Transparent
        Me.BTGeneral.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.BTGeneral.Location = New System.Drawing.Point(593, 517)
        Me.BTGeneral.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.BTGeneral.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTGeneral.Name = "BTGeneral"
        Me.BTGeneral.Padding = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.Size = New System.Drawing.Size(368, 42)
        Me.BTGeneral.TabIndex = 4
        Me.BTGeneral.Tipo = BaseForms.TiposDeBotoneras.General
        '
        'Crud1
        '
        Me.Crud1.BotoneraABM = Me.BTOpciones
        Me.Crud1.BotoneraAceptar = Me.BTGeneral
        Me.Crud1.DPABM = Me.DP
        Me.Crud1.Estado = "N/A"
        Me.Crud1.FPABM = Me.FP
        Me.Crud1.FTABM = Nothing
        Me.Crud1.GrillaABM = Me.DG
        Me.Crud1.PH = Nothing
        '
        'FrmGuias
        '
        Me.ClientSize = New System.Drawing.Size(962, 603)
        Me.Estado_Info = "N/A"
        Me.Name = "FrmGuias"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Guias"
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
    Friend WithEvents BTOpciones As BaseForms.Botonera
    Friend WithEvents BTGeneral As BaseForms.Botonera
    Friend WithEvents Crud1 As BaseForms.CRUD
End Class
