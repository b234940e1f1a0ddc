<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMainLogRepartos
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
        Me.FP = New BaseForms.FilterPanel()
        Me.DGLogRepartos = New BaseForms.Grilla()
        Me.BT = New BaseForms.Botonera()
        Me.BTSalir = New BaseForms.Botonera()
        Me.FastReportes1 = New BaseForms.FastReportes(Me.components)
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Size = New System.Drawing.Size(1008, 661)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.FP, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DGLogRepartos, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.BT, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.BTSalir, 1, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 208.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 661)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'FP
        '
        Me.FP.Bloqueado = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.FP, 2)
        Me.FP.ConAsistente = False
        Me.FP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FP.Location = New System.Drawing.Point(3, 3)
        Me.FP.Name = "FP"
        Me.FP.SinBoton = False
        Me.FP.Size = New System.Drawing.Size(1002, 202)
        Me.FP.SolapaActiva = ""
        Me.FP.TabIndex = 0
        Me.FP.Titulo = ""
        '
        'DGLogRepartos
        '
        Me.DGLogRepartos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGLogRepartos.CalculaTotales = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.DGLogRepartos, 2)
        Me.DGLogRepartos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGLogRepartos.EnterComoTABConsulta = True
        Me.DGLogRepartos.EnterComoTABEdicion = True
        Me.DGLogRepartos.Even = System.Drawing.Color.Empty
        Me.DGLogRepartos.FijarTitulo = False
        Me.DGLogRepartos.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGLogRepartos.HuboCambios = False
        Me.DGLogRepartos.Location = New System.Drawing.Point(3, 211)
        Me.DGLogRepartos.ModoPresentacion = False
        Me.DGLogRepartos.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGLogRepartos.MostrarBuscador = False
        Me.DGLogRepartos.MostrarBuscadorAutomaticamente = True
        Me.DGLogRepartos.MuestraCabeceraDeFila = True
        Me.DGLogRepartos.Name = "DGLogRepartos"
        Me.DGLogRepartos.OcultarColumnas = False
        Me.DGLogRepartos.Odd = System.Drawing.Color.Empty
        Me.DGLogRepartos.PermitirReajustarTamañoFilas = True
        Me.DGLogRepartos.Pie = ""
        Me.DGLogRepartos.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGLogRepartos.PuedeAgregar = True
        Me.DGLogRepartos.PuedeEliminar = True
        Me.DGLogRepartos.Scrolleable = False
        Me.DGLogRepartos.Size = New System.Drawing.Size(1002, 397)
        Me.DGLogRepartos.TabIndex = 2
        Me.DGLogRepartos.Tipo = BaseForms.TiposDeGrillas.Consulta_con_modificaciones
        Me.DGLogRepartos.Titulo = ""
        Me.DGLogRepartos.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'BT
        '
        Me.BT.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.BT.AutoSize = True
        Me.BT.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BT.BackColor = System.Drawing.Color.Transparent
        Me.BT.Location = New System.Drawing.Point(1, 611)
        Me.BT.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.BT.MinimumSize = New System.Drawing.Size(189, 39)
        Me.BT.Name = "BT"
        Me.BT.Padding = New System.Windows.Forms.Padding(1)
        Me.BT.Size = New System.Drawing.Size(286, 48)
        Me.BT.TabIndex = 1
        Me.BT.Tipo = BaseForms.TiposDeBotoneras.Filtro_o_reporte
        '
        'BTSalir
        '
        Me.BTSalir.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTSalir.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.BTSalir.AutoSize = True
        Me.BTSalir.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTSalir.BackColor = System.Drawing.Color.Transparent
        Me.BTSalir.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BTSalir.Location = New System.Drawing.Point(818, 612)
        Me.BTSalir.Margin = New System.Windows.Forms.Padding(1)
        Me.BTSalir.MinimumSize = New System.Drawing.Size(189, 39)
        Me.BTSalir.Name = "BTSalir"
        Me.BTSalir.Padding = New System.Windows.Forms.Padding(1)
        Me.BTSalir.Size = New System.Drawing.Size(189, 48)
        Me.BTSalir.TabIndex = 3
        Me.BTSalir.Tipo = BaseForms.TiposDeBotoneras.Salir
        '
        'FastReportes1
        '
        Me.FastReportes1.Tipo = BaseForms.TiposDeReportes.Etiquetas
        '
        'FrmMainLogRepartos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 689)
        Me.Estado_Info = ""
        Me.Name = "FrmMainLogRepartos"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Log de Repartos"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents FP As BaseForms.FilterPanel
    Friend WithEvents BT As BaseForms.Botonera
    Friend WithEvents DGLogRepartos As BaseForms.Grilla
    Friend WithEvents FastReportes1 As BaseForms.FastReportes
    Friend WithEvents BTSalir As BaseForms.Botonera
End Class
