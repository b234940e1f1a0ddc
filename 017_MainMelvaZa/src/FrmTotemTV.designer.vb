<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTotemTV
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
        Me.navTurnos = New Krypton.Navigator.KryptonNavigator()
        Me.PagTurnos = New Krypton.Navigator.KryptonPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.KryptonLabel1 = New Krypton.Toolkit.KryptonLabel()
        Me.DGTurnos = New BaseForms.Grilla()
        Me.PagMensajeTurno = New Krypton.Navigator.KryptonPage()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtAlertaTurno = New Krypton.Toolkit.KryptonTextBox()
        Me.navConsultorios = New Krypton.Navigator.KryptonNavigator()
        Me.PagConsultorio = New Krypton.Navigator.KryptonPage()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.KryptonLabel2 = New Krypton.Toolkit.KryptonLabel()
        Me.DGMedico = New BaseForms.Grilla()
        Me.PagAlertaConsultorio = New Krypton.Navigator.KryptonPage()
        Me.lblHora = New Krypton.Toolkit.KryptonLabel()
        Me.imgLogo = New System.Windows.Forms.PictureBox()
        Me.TimerTV = New System.Windows.Forms.Timer(Me.components)
        Me.TimerAlertas = New System.Windows.Forms.Timer(Me.components)
        Me.txtZona = New Krypton.Toolkit.KryptonTextBox()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.navTurnos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.navTurnos.SuspendLayout()
        CType(Me.PagTurnos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PagTurnos.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.PagMensajeTurno, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PagMensajeTurno.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        CType(Me.navConsultorios, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.navConsultorios.SuspendLayout()
        CType(Me.PagConsultorio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PagConsultorio.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.PagAlertaConsultorio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Panel1.Size = New System.Drawing.Size(933, 495)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.65488!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.39871!))
        Me.TableLayoutPanel1.Controls.Add(Me.navTurnos, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.navConsultorios, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblHora, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.imgLogo, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtZona, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 142.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(933, 495)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'navTurnos
        '
        Me.navTurnos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.navTurnos.Location = New System.Drawing.Point(3, 145)
        Me.navTurnos.Name = "navTurnos"
        Me.navTurnos.Pages.AddRange(New Krypton.Navigator.KryptonPage() {Me.PagTurnos, Me.PagMensajeTurno})
        Me.navTurnos.SelectedIndex = 0
        Me.navTurnos.Size = New System.Drawing.Size(460, 347)
        Me.navTurnos.TabIndex = 0
        Me.navTurnos.Text = "KryptonNavigator1"
        '
        'PagTurnos
        '
        Me.PagTurnos.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.PagTurnos.Controls.Add(Me.TableLayoutPanel2)
        Me.PagTurnos.Flags = 65534
        Me.PagTurnos.LastVisibleSet = True
        Me.PagTurnos.MinimumSize = New System.Drawing.Size(50, 50)
        Me.PagTurnos.Name = "PagTurnos"
        Me.PagTurnos.Size = New System.Drawing.Size(458, 320)
        Me.PagTurnos.Text = "Turnos"
        Me.PagTurnos.ToolTipTitle = "Page ToolTip"
        Me.PagTurnos.UniqueName = Global.Comunes.eLenguajes.SoloEspañol
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.KryptonLabel1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.DGTurnos, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(458, 320)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'KryptonLabel1
        '
        Me.KryptonLabel1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TableLayoutPanel2.SetColumnSpan(Me.KryptonLabel1, 2)
        Me.KryptonLabel1.Location = New System.Drawing.Point(3, 3)
        Me.KryptonLabel1.Name = "KryptonLabel1"
        Me.KryptonLabel1.Size = New System.Drawing.Size(452, 109)
        Me.KryptonLabel1.StateCommon.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 60.0!, System.Drawing.FontStyle.Bold)
        Me.KryptonLabel1.TabIndex = 0
        Me.KryptonLabel1.Values.Text = "Turnos"
        '
        'DGTurnos
        '
        Me.DGTurnos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGTurnos.CalculaTotales = False
        Me.TableLayoutPanel2.SetColumnSpan(Me.DGTurnos, 2)
        Me.DGTurnos.ConPaginado = False
        Me.DGTurnos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGTurnos.EnterComoTABConsulta = True
        Me.DGTurnos.EnterComoTABEdicion = True
        Me.DGTurnos.Even = System.Drawing.Color.Empty
        Me.DGTurnos.FijarTitulo = False
        Me.DGTurnos.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGTurnos.HuboCambios = False
        Me.DGTurnos.Location = New System.Drawing.Point(3, 118)
        Me.DGTurnos.ModoPresentacion = False
        Me.DGTurnos.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGTurnos.MostrarBuscador = True
        Me.DGTurnos.MostrarBuscadorAutomaticamente = True
        Me.DGTurnos.MostrarBuscadorEditable = False
        Me.DGTurnos.MuestraCabeceraDeFila = True
        Me.DGTurnos.Name = "DGTurnos"
        Me.DGTurnos.OcultarColumnas = False
        Me.DGTurnos.Odd = System.Drawing.Color.Empty
        Me.DGTurnos.PermitirReajustarTamañoFilas = True
        Me.DGTurnos.Pie = Global.Comunes.eLenguajes.SinTitulo
        Me.DGTurnos.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGTurnos.PuedeAgregar = True
        Me.DGTurnos.PuedeEliminar = True
        Me.DGTurnos.Scrolleable = False
        Me.DGTurnos.Size = New System.Drawing.Size(452, 199)
        Me.DGTurnos.TabIndex = 10
        Me.DGTurnos.Tipo = BaseForms.TiposDeGrillas.Simple
        Me.DGTurnos.Titulo = Global.Comunes.eLenguajes.SinTitulo
        Me.DGTurnos.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'PagMensajeTurno
        '
        Me.PagMensajeTurno.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.PagMensajeTurno.Controls.Add(Me.TableLayoutPanel4)
        Me.PagMensajeTurno.Flags = 65534
        Me.PagMensajeTurno.LastVisibleSet = True
        Me.PagMensajeTurno.MinimumSize = New System.Drawing.Size(50, 50)
        Me.PagMensajeTurno.Name = "PagMensajeTurno"
        Me.PagMensajeTurno.Size = New System.Drawing.Size(458, 287)
        Me.PagMensajeTurno.Text = "Alertas"
        Me.PagMensajeTurno.ToolTipTitle = "Page ToolTip"
        Me.PagMensajeTurno.UniqueName = Global.Comunes.eLenguajes.SoloEspañol
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.txtAlertaTurno, 0, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(458, 287)
        Me.TableLayoutPanel4.TabIndex = 0
        '
        'txtAlertaTurno
        '
        Me.txtAlertaTurno.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAlertaTurno.Location = New System.Drawing.Point(3, 3)
        Me.txtAlertaTurno.Multiline = True
        Me.txtAlertaTurno.Name = "txtAlertaTurno"
        Me.txtAlertaTurno.ReadOnly = True
        Me.txtAlertaTurno.Size = New System.Drawing.Size(452, 281)
        Me.txtAlertaTurno.TabIndex = 1
        Me.txtAlertaTurno.Text = " ESPERANDO"
        Me.txtAlertaTurno.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'navConsultorios
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.navConsultorios, 2)
        Me.navConsultorios.Dock = System.Windows.Forms.DockStyle.Fill
        Me.navConsultorios.Location = New System.Drawing.Point(469, 145)
        Me.navConsultorios.Name = "navConsultorios"
        Me.navConsultorios.Pages.AddRange(New Krypton.Navigator.KryptonPage() {Me.PagConsultorio, Me.PagAlertaConsultorio})
        Me.navConsultorios.SelectedIndex = 0
        Me.navConsultorios.Size = New System.Drawing.Size(461, 347)
        Me.navConsultorios.TabIndex = 1
        Me.navConsultorios.Text = "KryptonNavigator2"
        '
        'PagConsultorio
        '
        Me.PagConsultorio.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.PagConsultorio.Controls.Add(Me.TableLayoutPanel3)
        Me.PagConsultorio.Flags = 65534
        Me.PagConsultorio.LastVisibleSet = True
        Me.PagConsultorio.MinimumSize = New System.Drawing.Size(50, 50)
        Me.PagConsultorio.Name = "PagConsultorio"
        Me.PagConsultorio.Size = New System.Drawing.Size(459, 320)
        Me.PagConsultorio.Text = "Pacientes"
        Me.PagConsultorio.ToolTipTitle = "Page ToolTip"
        Me.PagConsultorio.UniqueName = Global.Comunes.eLenguajes.SoloEspañol
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.KryptonLabel2, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.DGMedico, 0, 1)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(459, 320)
        Me.TableLayoutPanel3.TabIndex = 3
        '
        'KryptonLabel2
        '
        Me.KryptonLabel2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TableLayoutPanel3.SetColumnSpan(Me.KryptonLabel2, 2)
        Me.KryptonLabel2.Location = New System.Drawing.Point(3, 3)
        Me.KryptonLabel2.Name = "KryptonLabel2"
        Me.KryptonLabel2.Size = New System.Drawing.Size(453, 109)
        Me.KryptonLabel2.StateCommon.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 60.0!, System.Drawing.FontStyle.Bold)
        Me.KryptonLabel2.TabIndex = 0
        Me.KryptonLabel2.Values.Text = "Consultorios"
        '
        'DGMedico
        '
        Me.DGMedico.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DGMedico.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGMedico.CalculaTotales = False
        Me.TableLayoutPanel3.SetColumnSpan(Me.DGMedico, 2)
        Me.DGMedico.ConPaginado = False
        Me.DGMedico.EnterComoTABConsulta = True
        Me.DGMedico.EnterComoTABEdicion = True
        Me.DGMedico.Even = System.Drawing.Color.Empty
        Me.DGMedico.FijarTitulo = False
        Me.DGMedico.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGMedico.HuboCambios = False
        Me.DGMedico.Location = New System.Drawing.Point(3, 118)
        Me.DGMedico.ModoPresentacion = False
        Me.DGMedico.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGMedico.MostrarBuscador = True
        Me.DGMedico.MostrarBuscadorAutomaticamente = True
        Me.DGMedico.MostrarBuscadorEditable = False
        Me.DGMedico.MuestraCabeceraDeFila = True
        Me.DGMedico.Name = "DGMedico"
        Me.DGMedico.OcultarColumnas = False
        Me.DGMedico.Odd = System.Drawing.Color.Empty
        Me.DGMedico.PermitirReajustarTamañoFilas = True
        Me.DGMedico.Pie = Global.Comunes.eLenguajes.SinTitulo
        Me.DGMedico.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGMedico.PuedeAgregar = True
        Me.DGMedico.PuedeEliminar = True
        Me.DGMedico.Scrolleable = False
        Me.DGMedico.Size = New System.Drawing.Size(453, 199)
        Me.DGMedico.TabIndex = 10
        Me.DGMedico.Tipo = BaseForms.TiposDeGrillas.Simple
        Me.DGMedico.Titulo = Global.Comunes.eLenguajes.SinTitulo
        Me.DGMedico.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'PagAlertaConsultorio
        '
        Me.PagAlertaConsultorio.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.PagAlertaConsultorio.Flags = 65534
        Me.PagAlertaConsultorio.LastVisibleSet = True
        Me.PagAlertaConsultorio.MinimumSize = New System.Drawing.Size(50, 50)
        Me.PagAlertaConsultorio.Name = "PagAlertaConsultorio"
        Me.PagAlertaConsultorio.Size = New System.Drawing.Size(459, 287)
        Me.PagAlertaConsultorio.Text = "Alertas"
        Me.PagAlertaConsultorio.ToolTipTitle = "Page ToolTip"
        Me.PagAlertaConsultorio.UniqueName = Global.Comunes.eLenguajes.SoloEspañol
        '
        'lblHora
        '
        Me.lblHora.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHora.Location = New System.Drawing.Point(804, 3)
        Me.lblHora.Name = "lblHora"
        Me.lblHora.Size = New System.Drawing.Size(126, 56)
        Me.lblHora.StateCommon.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.0!, System.Drawing.FontStyle.Bold)
        Me.lblHora.TabIndex = 3
        Me.lblHora.Values.Text = "00:00"
        '
        'imgLogo
        '
        Me.imgLogo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.imgLogo.Image = My.Resources.Resources.tordalia32
        Me.imgLogo.Location = New System.Drawing.Point(3, 3)
        Me.imgLogo.Name = "imgLogo"
        Me.imgLogo.Size = New System.Drawing.Size(460, 136)
        Me.imgLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgLogo.TabIndex = 4
        Me.imgLogo.TabStop = False
        '
        'TimerTV
        '
        '
        'TimerAlertas
        '
        '
        'txtZona
        '
        Me.txtZona.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtZona.Location = New System.Drawing.Point(469, 3)
        Me.txtZona.Multiline = True
        Me.txtZona.Name = "txtZona"
        Me.txtZona.ReadOnly = True
        Me.txtZona.Size = New System.Drawing.Size(307, 136)
        Me.txtZona.TabIndex = 5
        Me.txtZona.Text = " E S P E R A N D O"
        Me.txtZona.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'frmTotemTV
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(933, 519)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Name = "frmTotemTV"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Totem TV"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.navTurnos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.navTurnos.ResumeLayout(False)
        CType(Me.PagTurnos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PagTurnos.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.PagMensajeTurno, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PagMensajeTurno.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        CType(Me.navConsultorios, System.ComponentModel.ISupportInitialize).EndInit()
        Me.navConsultorios.ResumeLayout(False)
        CType(Me.PagConsultorio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PagConsultorio.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        CType(Me.PagAlertaConsultorio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents navTurnos As Krypton.Navigator.KryptonNavigator
    Friend WithEvents PagTurnos As Krypton.Navigator.KryptonPage
    Friend WithEvents PagMensajeTurno As Krypton.Navigator.KryptonPage
    Friend WithEvents navConsultorios As Krypton.Navigator.KryptonNavigator
    Friend WithEvents PagConsultorio As Krypton.Navigator.KryptonPage
    Friend WithEvents PagAlertaConsultorio As Krypton.Navigator.KryptonPage
    Friend WithEvents lblHora As Krypton.Toolkit.KryptonLabel
    Friend WithEvents imgLogo As PictureBox
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents KryptonLabel1 As Krypton.Toolkit.KryptonLabel
    Friend WithEvents DGTurnos As BaseForms.Grilla
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents KryptonLabel2 As Krypton.Toolkit.KryptonLabel
    Friend WithEvents TimerTV As Timer
    Friend WithEvents DGMedico As BaseForms.Grilla
    Friend WithEvents TableLayoutPanel4 As TableLayoutPanel
    Friend WithEvents txtAlertaTurno As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents TimerAlertas As Timer
    Friend WithEvents txtZona As Krypton.Toolkit.KryptonTextBox
End Class
