<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmConfiguraciones
    Inherits BaseForms.FrmBase

    'Descartar reemplazos de formularios para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmConfiguraciones))
        Me.tlp = New System.Windows.Forms.TableLayoutPanel()
        Me.BTOpcionesPortal = New BaseForms.Botonera()
        Me.DPDatosPortal = New BaseForms.DataPanel()
        Me.DGDatosLocales = New BaseForms.Grilla()
        Me.DGDatosPortal = New BaseForms.Grilla()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.dialog = New BaseForms.Dialogos(Me.components)
        Me.BTOpcionesLocal = New BaseForms.Botonera()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.tlp.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.tlp)
        Me.Panel1.Size = New System.Drawing.Size(1008, 665)
        Me.Panel1.TabIndex = 0
        '
        'tlp
        '
        Me.tlp.BackColor = System.Drawing.Color.Transparent
        Me.tlp.ColumnCount = 2
        Me.tlp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlp.Controls.Add(Me.DGDatosPortal, 0, 0)
        Me.tlp.Controls.Add(Me.DPDatosPortal, 0, 1)
        Me.tlp.Controls.Add(Me.BTOpcionesPortal, 0, 2)
        Me.tlp.Controls.Add(Me.BTOpcionesLocal, 1, 2)
        Me.tlp.Controls.Add(Me.DGDatosLocales, 1, 0)
        Me.tlp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlp.Location = New System.Drawing.Point(0, 0)
        Me.tlp.Name = "tlp"
        Me.tlp.RowCount = 3
        Me.tlp.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 76.45161!))
        Me.tlp.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 23.54839!))
        Me.tlp.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlp.Size = New System.Drawing.Size(1008, 665)
        Me.tlp.TabIndex = 0
        '
        'BTOpcionesPortal
        '
        Me.BTOpcionesPortal.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTOpcionesPortal.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.BTOpcionesPortal.AutoSize = True
        Me.BTOpcionesPortal.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTOpcionesPortal.BackColor = System.Drawing.Color.Transparent
        Me.BTOpcionesPortal.Location = New System.Drawing.Point(1, 621)
        Me.BTOpcionesPortal.Margin = New System.Windows.Forms.Padding(1)
        Me.BTOpcionesPortal.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTOpcionesPortal.Name = "BTOpcionesPortal"
        Me.BTOpcionesPortal.Padding = New System.Windows.Forms.Padding(1)
        Me.BTOpcionesPortal.Size = New System.Drawing.Size(246, 42)
        Me.BTOpcionesPortal.TabIndex = 1
        Me.BTOpcionesPortal.Tipo = BaseForms.TiposDeBotoneras.BarraHerramientas
        '
        'DPDatosPortal
        '
        Me.DPDatosPortal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DPDatosPortal.Caption = "Datos"
        Me.DPDatosPortal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPDatosPortal.Estado = BaseForms.EstadosPanel.Card
        Me.DPDatosPortal.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DPDatosPortal.GrillaEnlazada = Nothing
        Me.DPDatosPortal.Location = New System.Drawing.Point(3, 477)
        Me.DPDatosPortal.Name = "DPDatosPortal"
        Me.DPDatosPortal.Paleta = Nothing
        Me.DPDatosPortal.Size = New System.Drawing.Size(498, 140)
        Me.DPDatosPortal.TabIndex = 1
        Me.DPDatosPortal.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'DGDatosLocales
        '
        Me.DGDatosLocales.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGDatosLocales.CalculaTotales = False
        Me.DGDatosLocales.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGDatosLocales.EnterComoTABConsulta = True
        Me.DGDatosLocales.EnterComoTABEdicion = True
        Me.DGDatosLocales.Even = System.Drawing.Color.Empty
        Me.DGDatosLocales.FijarTitulo = False
        Me.DGDatosLocales.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGDatosLocales.HuboCambios = False
        Me.DGDatosLocales.Location = New System.Drawing.Point(507, 3)
        Me.DGDatosLocales.ModoPresentacion = False
        Me.DGDatosLocales.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGDatosLocales.MostrarBuscador = False
        Me.DGDatosLocales.MuestraCabeceraDeFila = True
        Me.DGDatosLocales.Name = "DGDatosLocales"
        Me.DGDatosLocales.OcultarColumnas = False
        Me.DGDatosLocales.Odd = System.Drawing.Color.Empty
        Me.DGDatosLocales.PermitirReajustarTamañoFilas = True
        Me.DGDatosLocales.Pie = ""
        Me.DGDatosLocales.PuedeAgregar = True
        Me.DGDatosLocales.PuedeEliminar = True
        Me.DGDatosLocales.Scrolleable = False
        Me.DGDatosLocales.Size = New System.Drawing.Size(498, 468)
        Me.DGDatosLocales.TabIndex = 2
        Me.DGDatosLocales.Tipo = BaseForms.TiposDeGrillas.CetGrilla
        Me.DGDatosLocales.Titulo = ""
        '
        'DGDatosPortal
        '
        Me.DGDatosPortal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGDatosPortal.CalculaTotales = False
        Me.DGDatosPortal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGDatosPortal.EnterComoTABConsulta = True
        Me.DGDatosPortal.EnterComoTABEdicion = True
        Me.DGDatosPortal.Even = System.Drawing.Color.Empty
        Me.DGDatosPortal.FijarTitulo = False
        Me.DGDatosPortal.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGDatosPortal.HuboCambios = False
        Me.DGDatosPortal.Location = New System.Drawing.Point(3, 3)
        Me.DGDatosPortal.ModoPresentacion = False
        Me.DGDatosPortal.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGDatosPortal.MostrarBuscador = False
        Me.DGDatosPortal.MuestraCabeceraDeFila = True
        Me.DGDatosPortal.Name = "DGDatosPortal"
        Me.DGDatosPortal.Odd = System.Drawing.Color.Empty
        Me.DGDatosPortal.PermitirReajustarTamañoFilas = True
        Me.DGDatosPortal.Pie = ""
        Me.DGDatosPortal.PuedeAgregar = True
        Me.DGDatosPortal.PuedeEliminar = True
        Me.DGDatosPortal.Scrolleable = False
        Me.DGDatosPortal.Size = New System.Drawing.Size(498, 468)
        Me.DGDatosPortal.TabIndex = 0
        Me.DGDatosPortal.Tipo = BaseForms.TiposDeGrillas.CetGrilla
        Me.DGDatosPortal.Titulo = ""
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(194, 75)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(200, 100)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'dialog
        '
        Me.dialog.Altura = 500
        Me.dialog.Ancho = 500
        Me.dialog.BTOpciones = Nothing
        Me.dialog.ConBotonera = False
        Me.dialog.DG = Nothing
        Me.dialog.DGPuedeAgregar = False
        Me.dialog.DGPuedeEliminar = False
        Me.dialog.DGScrolleable = False
        Me.dialog.DP = Nothing
        Me.dialog.DPParams = CType(resources.GetObject("dialog.DPParams"), System.Collections.Generic.Dictionary(Of String, Object))
        Me.dialog.DPTipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        Me.dialog.DPNOTomarValPorDefecto = False
        Me.dialog.Dt = Nothing
        Me.dialog.Estado = BaseForms.EstadosPanel.Card
        Me.dialog.FastReport = Nothing
        Me.dialog.FP = Nothing
        Me.dialog.FPSinBoton = False
        Me.dialog.Frm = Nothing
        Me.dialog.Tex = Nothing
        Me.dialog.Tipo = BaseForms.TiposDeDialogos.GrillaUnBoton_Chico
        Me.dialog.TipoGrilla = BaseForms.TiposDeGrillas.CetGrilla
        '
        'BTOpcionesLocal
        '
        Me.BTOpcionesLocal.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BTOpcionesLocal.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.BTOpcionesLocal.AutoSize = True
        Me.BTOpcionesLocal.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTOpcionesLocal.BackColor = System.Drawing.Color.Transparent
        Me.BTOpcionesLocal.Location = New System.Drawing.Point(505, 621)
        Me.BTOpcionesLocal.Margin = New System.Windows.Forms.Padding(1)
        Me.BTOpcionesLocal.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BTOpcionesLocal.Name = "BTOpcionesLocal"
        Me.BTOpcionesLocal.Padding = New System.Windows.Forms.Padding(1)
        Me.BTOpcionesLocal.Size = New System.Drawing.Size(246, 42)
        Me.BTOpcionesLocal.TabIndex = 2
        Me.BTOpcionesLocal.Tipo = BaseForms.TiposDeBotoneras.BarraHerramientas
        '
        'FrmConfiguraciones
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 689)
        Me.Estado_Info = ""
        Me.Name = "FrmConfiguraciones"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Configuración"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.tlp.ResumeLayout(False)
        Me.tlp.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlp As TableLayoutPanel
    Friend WithEvents TableLayoutPanel1 As Windows.Forms.TableLayoutPanel
    Friend WithEvents BTOpcionesPortal As BaseForms.Botonera
    Friend WithEvents DGDatosPortal As BaseForms.Grilla
    Friend WithEvents DPDatosPortal As BaseForms.DataPanel
    Friend WithEvents dialog As BaseForms.Dialogos
    Friend WithEvents DGDatosLocales As BaseForms.Grilla
    Friend WithEvents BTOpcionesLocal As BaseForms.Botonera
End Class
