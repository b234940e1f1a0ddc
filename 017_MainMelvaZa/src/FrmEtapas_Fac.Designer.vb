<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEtapas_Fac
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
        Me.DG = New BaseForms.Grilla()
        Me.FT = New BaseForms.FilterTextBox()
        Me.BTOpciones = New BaseForms.Botonera()
        Me.DP = New BaseForms.DataPanel()
        Me.BTGeneral = New BaseForms.Botonera()
        Me.FastReportes1 = New BaseForms.FastReportes(Me.components)
        CType(Me.Panel1, ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Size = New System.Drawing.Size(1022, 433)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 332.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 384.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.DG, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.FT, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BTOpciones, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.DP, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BTGeneral, 2, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 51.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1022, 433)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'DG
        '
        Me.DG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DG.CalculaTotales = False
        Me.DG.ConPaginado = False
        Me.DG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DG.EnterComoTABConsulta = True
        Me.DG.EnterComoTABEdicion = True
        Me.DG.Even = System.Drawing.Color.Empty
        Me.DG.FijarTitulo = False
        Me.DG.Font = New System.Drawing.Font(Traductor.gStrNombreFuente, 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DG.HuboCambios = False
        Me.DG.Location = New System.Drawing.Point(3, 54)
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
        Me.DG.Pie = Global.MainMelvaZa.My.Resources.Resources.gStringEmpty
        Me.DG.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DG.PuedeAgregar = True
        Me.DG.PuedeEliminar = True
        Me.DG.Scrolleable = False
        Me.DG.Size = New System.Drawing.Size(326, 328)
        Me.DG.TabIndex = 0
        Me.DG.Tipo = BaseForms.TiposDeGrillas.EnfocadoALetras
        Me.DG.Titulo = Global.MainMelvaZa.My.Resources.Resources.gStringEmpty
        Me.DG.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'FT
        '
        Me.FT.BackColor = System.Drawing.Color.Transparent
        Me.FT.ConAsistente = True
        Me.FT.ConFiltros = True
        Me.FT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FT.Grilla = Nothing
        Me.FT.Location = New System.Drawing.Point(3, 3)
        Me.FT.MinimumSize = New System.Drawing.Size(2, 38)
        Me.FT.Name = "FT"
        Me.FT.Size = New System.Drawing.Size(326, 45)
        Me.FT.TabIndex = 1
        Me.FT.Texto = Global.MainMelvaZa.My.Resources.Resources.gStringEmpty
        '
        'BTOpciones
        '
        Me.BTOpciones.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTOpciones.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.BTOpciones.AutoSize = True
        Me.BTOpciones.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTOpciones.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.BTOpciones, 2)
        Me.BTOpciones.Location = New System.Drawing.Point(1, 388)
        Me.BTOpciones.Margin = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTOpciones.Name = "BTOpciones"
        Me.BTOpciones.Padding = New System.Windows.Forms.Padding(1)
        Me.BTOpciones.Size = New System.Drawing.Size(612, 42)
        Me.BTOpciones.TabIndex = 4
        Me.BTOpciones.Tipo = BaseForms.TiposDeBotoneras.Grilla
        '
        'DP
        '
        Me.DP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DP.Caption = Global.MainMelvaZa.My.Resources.Resources.gStringEmpty
        Me.TableLayoutPanel1.SetColumnSpan(Me.DP, 2)
        Me.DP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DP.Estado = BaseForms.EstadosPanel.DatosDeGrillaCargados
        Me.DP.Font = New System.Drawing.Font(Traductor.gStrNombreFuente, 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DP.GrillaEnlazada = Nothing
        Me.DP.Location = New System.Drawing.Point(335, 3)
        Me.DP.Name = "DP"
        Me.DP.Paleta = Nothing
        Me.TableLayoutPanel1.SetRowSpan(Me.DP, 2)
        Me.DP.Size = New System.Drawing.Size(684, 379)
        Me.DP.TabIndex = 2
        Me.DP.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'BTGeneral
        '
        Me.BTGeneral.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTGeneral.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.BTGeneral.AutoSize = True
        Me.BTGeneral.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTGeneral.BackColor = System.Drawing.Color.Transparent
        Me.BTGeneral.Location = New System.Drawing.Point(653, 388)
        Me.BTGeneral.Margin = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTGeneral.Name = "BTGeneral"
        Me.BTGeneral.Padding = New System.Windows.Forms.Padding(1)
        Me.BTGeneral.Size = New System.Drawing.Size(368, 42)
        Me.BTGeneral.TabIndex = 3
        Me.BTGeneral.Tipo = BaseForms.TiposDeBotoneras.DatosDeGrilla
        '
        'FastReportes1
        '
        Me.FastReportes1.Tipo = BaseForms.TiposDeReportes.General
        '
        'FrmEtapas_Fac
        '
        Me.ClientSize = New System.Drawing.Size(1022, 457)
        Me.Estado_Info = Global.MainMelvaZa.My.Resources.Resources.CadenaCreacion
        Me.Name = "FrmEtapas_Fac"
        CType(Me.StateCommon.Header, Krypton.Toolkit.PaletteTripleRedirect).Content.LongText.Font = New System.Drawing.Font(Traductor.gStrNombreFuente, 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.StateCommon.Header, Krypton.Toolkit.PaletteTripleRedirect).Content.ShortText.Font = New System.Drawing.Font(Traductor.gStrNombreFuente, 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = Global.MainMelvaZa.My.Resources.Resources.NDC_025
        CType(Me.Panel1, ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel

    Friend WithEvents DG As BaseForms.Grilla
    Friend WithEvents FT As BaseForms.FilterTextBox
    Friend WithEvents BTGeneral As BaseForms.Botonera
    Friend WithEvents BTOpciones As BaseForms.Botonera
    Friend WithEvents DP As BaseForms.DataPanel
    Friend WithEvents FastReportes1 As BaseForms.FastReportes
End Class
