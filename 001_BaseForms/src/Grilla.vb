Imports System.Text.RegularExpressions
Imports FastReport
Imports FastReport.Data
Imports FastReport.Preview
Imports System.Drawing.Printing

Namespace BaseForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Grilla
    Inherits System.Windows.Forms.UserControl

#Region "Variables de clase"
    ' Conjunto de Datos a representar
    Public Items As DataItems
    Public DSource As Object
    ''' <summary>
    ''' Like the other reference fields here, list is not assigned in this part of the class, so it
    ''' is Nothing until set elsewhere.
    ''' </summary>
    Public list As IEnumerable(Of Object)
    Public StringXML As String
    ''' <summary>
    ''' Not created here, so it stays Nothing until assigned, and code must create the dictionary
    ''' before adding to it.
    ''' </summary>
    Public FiltrosAplicados As Dictionary(Of String, String)
    Public LogoReporte As Image
    Public ds As DataSet
    ''' <summary>
    ''' Boolean fields default to False when the control is created.
    ''' </summary>
    Public apaisada As Boolean

    Public PH As Comunes.IParametrosHelper

    ' Tipo de Grilla, si es de cabecera o de lineas

    Private ModoSeleccion_ As DataGridViewSelectionMode
    Private ModoPresentacion_ As Boolean
    Private OcultarColumnas_ As Boolean

    ' Bloque de banda a representar
    Private BandaSeleccionada As FastReport.DataBand
    Private FilaSel As DataRow

    'Variable que me indica si se modifico o no el contenido de la grilla
    Private HuboCambios_ As Boolean
    Private GrillaAgrupadaSeteada_ As Boolean
    Private FijarTitulo_ As Boolean
    Private CalculaTotales_ As Boolean
    Private Scrolleable_ As Boolean
    Private MostrarBuscador_ As Boolean
    Private MostrarBuscadorEditable_ As Boolean

#End Region

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base class still releases the control even when disposing the
        ' designer components throws.
        Try
            ' components stays Nothing unless the designer created non-control components, and
            ' when disposing is False nothing managed is touched here.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim OutlookGridGroupCollection2 As Krypton.Toolkit.Suite.Extended.Outlook.Grid.OutlookGridGroupCollection = New Krypton.Toolkit.Suite.Extended.Outlook.Grid.OutlookGridGroupCollection()
        Me.lblTitulo = New Krypton.Toolkit.KryptonLabel()
        Me.lblPie = New Krypton.Toolkit.KryptonTextBox()
        Me.btnAtras = New Krypton.Toolkit.ButtonSpecAny()
        Me.btnPrincipio = New Krypton.Toolkit.ButtonSpecAny()
        Me.btnSiguiente = New Krypton.Toolkit.ButtonSpecAny()
        Me.btnFin = New Krypton.Toolkit.ButtonSpecAny()
        Me.FRPreview = New FastReport.Preview.PreviewControl()
        Me.outDG = New Krypton.Toolkit.Suite.Extended.Outlook.Grid.KryptonOutlookGrid()
        Me.outGr = New Krypton.Toolkit.Suite.Extended.Outlook.Grid.KryptonOutlookGridGroupBox()
        Me.txtBuscador = New Krypton.Toolkit.KryptonTextBox()
        Me.btnLimpiarFiltros = New Krypton.Toolkit.ButtonSpecAny()
        Me.DG = New BaseForms.CustomDataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGTotales = New BaseForms.CustomDataGridView()
        CType(Me.outDG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGTotales, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTitulo
        '
        Me.lblTitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitulo.Font = New System.Drawing.Font(a.am.끥뀿(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblTitulo.Location = New System.Drawing.Point(0, 0)
        Me.lblTitulo.Name = a.am.뀂뀿()
        Me.lblTitulo.Size = New System.Drawing.Size(526, 22)
        Me.lblTitulo.StateCommon.ShortText.Font = New System.Drawing.Font(a.am.끥뀲(), 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.StateCommon.ShortText.TextH = Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.lblTitulo.TabIndex = 1
        Me.lblTitulo.Values.Text = a.am.뀂뀦()
        Me.lblTitulo.Visible = False
        '
        'lblPie
        '
        Me.lblPie.ButtonSpecs.AddRange(New Krypton.Toolkit.ButtonSpecAny() {Me.btnAtras, Me.btnPrincipio, Me.btnSiguiente, Me.btnFin})
        Me.lblPie.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblPie.Font = New System.Drawing.Font(a.am.끥뀿(), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPie.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblPie.Location = New System.Drawing.Point(0, 337)
        Me.lblPie.Name = a.am.뀂뀯()
        Me.lblPie.ReadOnly = True
        Me.lblPie.Size = New System.Drawing.Size(526, 26)
        Me.lblPie.StateCommon.Back.Color1 = System.Drawing.SystemColors.ActiveCaption
        Me.lblPie.StateCommon.Content.Font = New System.Drawing.Font(a.am.끥뀲(), 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPie.TabIndex = 2
        Me.lblPie.Text = a.am.뀭끌()
        Me.lblPie.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.lblPie.Visible = False
        '
        'btnAtras
        '
        Me.btnAtras.Edge = Krypton.Toolkit.PaletteRelativeEdgeAlign.Near
        Me.btnAtras.Type = Krypton.Toolkit.PaletteButtonSpecStyle.Previous
        Me.btnAtras.UniqueName = a.am.뀂끋()
        Me.btnAtras.Visible = False
        '
        'btnPrincipio
        '
        Me.btnPrincipio.Edge = Krypton.Toolkit.PaletteRelativeEdgeAlign.Near
        Me.btnPrincipio.Type = Krypton.Toolkit.PaletteButtonSpecStyle.ArrowLeft
        Me.btnPrincipio.UniqueName = a.am.뀂뀘()
        Me.btnPrincipio.Visible = False
        '
        'btnSiguiente
        '
        Me.btnSiguiente.Type = Krypton.Toolkit.PaletteButtonSpecStyle.Next
        Me.btnSiguiente.UniqueName = a.am.뀂끃()
        Me.btnSiguiente.Visible = False
        '
        'btnFin
        '
        Me.btnFin.Type = Krypton.Toolkit.PaletteButtonSpecStyle.ArrowRight
        Me.btnFin.UniqueName = a.am.뀂끐()
        Me.btnFin.Visible = False
        '
        'FRPreview
        '
        Me.FRPreview.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.FRPreview.Buttons = CType((((((((((((((FastReport.PreviewButtons.Print Or FastReport.PreviewButtons.Open) _
            Or FastReport.PreviewButtons.Save) _
            Or FastReport.PreviewButtons.Email) _
            Or FastReport.PreviewButtons.Find) _
            Or FastReport.PreviewButtons.Zoom) _
            Or FastReport.PreviewButtons.Outline) _
            Or FastReport.PreviewButtons.PageSetup) _
            Or FastReport.PreviewButtons.Edit) _
            Or FastReport.PreviewButtons.Watermark) _
            Or FastReport.PreviewButtons.Navigator) _
            Or FastReport.PreviewButtons.Close) _
            Or FastReport.PreviewButtons.Design) _
            Or FastReport.PreviewButtons.CopyPage) _
            Or FastReport.PreviewButtons.DeletePage, FastReport.PreviewButtons)
        Me.FRPreview.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.FRPreview.Font = New System.Drawing.Font(a.am.끥뀲(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FRPreview.Location = New System.Drawing.Point(294, 106)
        Me.FRPreview.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.FRPreview.Name = a.am.뀂뀥()
        Me.FRPreview.PageOffset = New System.Drawing.Point(10, 10)
        Me.FRPreview.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRPreview.SaveInitialDirectory = Nothing
        Me.FRPreview.Size = New System.Drawing.Size(229, 158)
        Me.FRPreview.TabIndex = 3
        Me.FRPreview.Visible = False
        '
        'outDG
        '
        Me.outDG.ColumnHeadersHeight = 25
        Me.outDG.FillMode = Krypton.Toolkit.Suite.Extended.Outlook.Grid.FillMode.GROUPSONLY
        Me.outDG.GroupCollection = OutlookGridGroupCollection2
        Me.outDG.Location = New System.Drawing.Point(3, 106)
        Me.outDG.Name = a.am.뀂끉()
        Me.outDG.PreviousSelectedGroupRow = -1
        Me.outDG.ShowLines = False
        Me.outDG.Size = New System.Drawing.Size(240, 173)
        Me.outDG.TabIndex = 4
        Me.outDG.Visible = False
        '
        'outGr
        '
        Me.outGr.AllowDrop = True
        Me.outGr.Location = New System.Drawing.Point(155, 51)
        Me.outGr.Name = a.am.뀂뀚()
        Me.outGr.Size = New System.Drawing.Size(145, 33)
        Me.outGr.TabIndex = 5
        Me.outGr.Visible = False
        '
        'txtBuscador
        '
        Me.txtBuscador.ButtonSpecs.AddRange(New Krypton.Toolkit.ButtonSpecAny() {Me.btnLimpiarFiltros})
        Me.txtBuscador.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtBuscador.Location = New System.Drawing.Point(0, 22)
        Me.txtBuscador.Margin = New System.Windows.Forms.Padding(0)
        Me.txtBuscador.MinimumSize = New System.Drawing.Size(235, 22)
        Me.txtBuscador.Name = a.am.뀂뀏()
        Me.txtBuscador.Size = New System.Drawing.Size(526, 24)
        Me.txtBuscador.TabIndex = 6
        Me.txtBuscador.Tag = a.am.뀟끲()
        Me.txtBuscador.Visible = False
        '
        'btnLimpiarFiltros
        '
        Me.btnLimpiarFiltros.Image = My.Resources.Resources.close16
        Me.btnLimpiarFiltros.UniqueName = a.am.뀂끀()
        '
        'DG
        '
        Me.DG.AllowUserToResizeRows = False
        Me.DG.ColumnHeadersHeight = 22
        Me.DG.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1})
        Me.DG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DG.Font = New System.Drawing.Font(a.am.뀭끒(), 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.DG.Location = New System.Drawing.Point(0, 46)
        Me.DG.Name = a.am.뀂꿽()
        Me.DG.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DG.Size = New System.Drawing.Size(526, 263)
        Me.DG.StateCommon.BackStyle = Krypton.Toolkit.PaletteBackStyle.GridBackgroundCustom3
        Me.DG.StateCommon.DataCell.Content.Font = New System.Drawing.Font(a.am.끥뀲(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DG.StateCommon.HeaderColumn.Content.Font = New System.Drawing.Font(a.am.끥뀲(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DG.StateCommon.HeaderRow.Content.Font = New System.Drawing.Font(a.am.끥뀲(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DG.TabIndex = 0
        '
        'Column1
        '
        Me.Column1.HeaderText = a.am.뀂끱()
        Me.Column1.Name = a.am.뀂끱()
        '
        'DGTotales
        '
        Me.DGTotales.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DGTotales.GridStyles.Style = Krypton.Toolkit.DataGridViewStyle.Custom3
        Me.DGTotales.GridStyles.StyleBackground = Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.DGTotales.Location = New System.Drawing.Point(0, 309)
        Me.DGTotales.Name = a.am.뀂끖()
        Me.DGTotales.Size = New System.Drawing.Size(526, 28)
        Me.DGTotales.StateCommon.Background.Color1 = System.Drawing.Color.LightGray
        Me.DGTotales.StateCommon.BackStyle = Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.DGTotales.StateCommon.DataCell.Back.Color1 = System.Drawing.Color.LightGray
        Me.DGTotales.StateDisabled.Background.Color1 = System.Drawing.Color.Silver
        Me.DGTotales.StateDisabled.DataCell.Back.Color1 = System.Drawing.Color.LightGray
        Me.DGTotales.StateDisabled.DataCell.Content.Color1 = System.Drawing.Color.Black
        Me.DGTotales.StateDisabled.DataCell.Content.Color2 = System.Drawing.Color.Black
        Me.DGTotales.TabIndex = 3
        Me.DGTotales.Visible = False
        '
        'Grilla
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.outGr)
        Me.Controls.Add(Me.outDG)
        Me.Controls.Add(Me.FRPreview)
        Me.Controls.Add(Me.DG)
        Me.Controls.Add(Me.txtBuscador)
        Me.Controls.Add(Me.DGTotales)
        Me.Controls.Add(Me.lblPie)
        Me.Controls.Add(Me.lblTitulo)
        Me.Font = New System.Drawing.Font(a.am.끥뀲(), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = a.am.뀂뀩()
        Me.Size = New System.Drawing.Size(526, 363)
        CType(Me.outDG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGTotales, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    ''' <summary>
    ''' Public, unlike the other child controls, which are Friend, so code outside this assembly can
    ''' reach the main grid and handle its events.
    ''' </summary>
    Public WithEvents DG As BaseForms.CustomDataGridView
    ''' <summary>
    ''' Docked to the top and added last, so it docks first at y=0; txtBuscador, also docked top,
    ''' sits below it at y=22, and DG fills the rest from y=46.
    ''' </summary>
    Friend WithEvents lblTitulo As Krypton.Toolkit.KryptonLabel
    ''' <summary>
    ''' The only column InitializeComponent adds to DG, with its header text and name from the same
    ''' call.
    ''' </summary>
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Docked to the bottom below DGTotales. Docking follows the order in which InitializeComponent
    ''' adds the controls, so changing that order changes which control takes each edge.
    ''' </summary>
    Friend WithEvents lblPie As Krypton.Toolkit.KryptonTextBox
    ''' <summary>
    ''' Not docked and hidden at start; Buttons combines the toolbar flags with Or into one
    ''' PreviewButtons value.
    ''' </summary>
    Friend WithEvents FRPreview As FastReport.Preview.PreviewControl
    ''' <summary>
    ''' Hidden at start, with FillMode GROUPSONLY and the group collection built at the top of
    ''' InitializeComponent.
    ''' </summary>
    Friend WithEvents outDG As Krypton.Toolkit.Suite.Extended.Outlook.Grid.KryptonOutlookGrid
    Friend WithEvents outGr As Krypton.Toolkit.Suite.Extended.Outlook.Grid.KryptonOutlookGridGroupBox
    ''' <summary>
    ''' Docked to the bottom and hidden; when disabled, its cells still show black text on light
    ''' gray.
    ''' </summary>
    Friend WithEvents DGTotales As BaseForms.CustomDataGridView
    Friend WithEvents txtBuscador As Krypton.Toolkit.KryptonTextBox
    ''' <summary>
    ''' Shown with the close16 image as a button inside txtBuscador through its ButtonSpecs.
    ''' </summary>
    Friend WithEvents btnLimpiarFiltros As Krypton.Toolkit.ButtonSpecAny
    ''' <summary>
    ''' These four buttons live in lblPie's ButtonSpecs and start hidden; btnAtras and btnPrincipio
    ''' sit on the near edge, btnSiguiente and btnFin on the default edge.
    ''' </summary>
    Friend WithEvents btnPrincipio As Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents btnAtras As Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents btnSiguiente As Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents btnFin As Krypton.Toolkit.ButtonSpecAny

End Class
End Namespace
