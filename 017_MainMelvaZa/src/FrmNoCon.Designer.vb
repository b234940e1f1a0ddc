Partial Public Class FrmNoCon

    ''' <summary>
    ''' The controls the form's code uses: the account, voucher and totals panels, the lines with
    ''' their kit parts beside them, the pages of extra data, carcass delivery notes and log, and the
    ''' button bar.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TLP = New System.Windows.Forms.TableLayoutPanel()
        Me.DPCta = New BaseForms.DataPanel()
        Me.DPCom = New BaseForms.DataPanel()
        Me.DPTot = New BaseForms.DataPanel()
        Me.SplitArt = New Krypton.Toolkit.KryptonSplitContainer()
        Me.DGArt = New BaseForms.Grilla()
        Me.DGComp = New BaseForms.Grilla()
        Me.navDatos = New Krypton.Navigator.KryptonNavigator()
        Me.pagGeneral = New Krypton.Navigator.KryptonPage()
        Me.DPDatos = New BaseForms.DataPanel()
        Me.pagRemCar = New Krypton.Navigator.KryptonPage()
        Me.DGRemCar = New BaseForms.Grilla()
        Me.pagLogs = New Krypton.Navigator.KryptonPage()
        Me.lisLog = New Krypton.Toolkit.KryptonListBox()
        Me.bt = New BaseForms.Botonera()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TLP.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TLP)
        '
        'TLP
        '
        Me.TLP.BackColor = System.Drawing.Color.Transparent
        Me.TLP.ColumnCount = 2
        Me.TLP.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TLP.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TLP.Controls.Add(Me.DPCta, 0, 0)
        Me.TLP.Controls.Add(Me.DPCom, 1, 0)
        Me.TLP.Controls.Add(Me.SplitArt, 0, 1)
        Me.TLP.Controls.Add(Me.navDatos, 0, 2)
        Me.TLP.Controls.Add(Me.DPTot, 1, 2)
        Me.TLP.Controls.Add(Me.bt, 1, 3)
        Me.TLP.SetColumnSpan(Me.SplitArt, 2)
        Me.TLP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP.Name = "TLP"
        Me.TLP.RowCount = 4
        Me.TLP.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TLP.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 230.0!))
        Me.TLP.RowStyles.Add(New System.Windows.Forms.RowStyle())
        '
        'DPCta
        '
        Me.DPCta.Caption = "Cuenta"
        Me.DPCta.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPCta.Estado = BaseForms.EstadosPanel.Panel
        Me.DPCta.Name = "DPCta"
        Me.DPCta.TabIndex = 0
        '
        'DPCom
        '
        Me.DPCom.Caption = "Comprobante"
        Me.DPCom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPCom.Estado = BaseForms.EstadosPanel.Panel
        Me.DPCom.Name = "DPCom"
        Me.DPCom.TabIndex = 1
        '
        'SplitArt
        '
        Me.SplitArt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitArt.Name = "SplitArt"
        Me.SplitArt.Panel1.Controls.Add(Me.DGArt)
        Me.SplitArt.Panel2.Controls.Add(Me.DGComp)
        Me.SplitArt.Panel2Collapsed = True
        Me.SplitArt.TabIndex = 2
        '
        'DGArt
        '
        Me.DGArt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGArt.Name = "DGArt"
        Me.DGArt.Tipo = BaseForms.TiposDeGrillas.Edicion
        '
        'DGComp
        '
        Me.DGComp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGComp.Name = "DGComp"
        Me.DGComp.Tipo = BaseForms.TiposDeGrillas.Consulta
        '
        'navDatos
        '
        Me.navDatos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.navDatos.Name = "navDatos"
        Me.navDatos.NavigatorMode = Krypton.Navigator.NavigatorMode.BarCheckButtonGroupOutside
        Me.navDatos.Pages.AddRange(New Krypton.Navigator.KryptonPage() {Me.pagGeneral, Me.pagRemCar, Me.pagLogs})
        Me.navDatos.SelectedIndex = 0
        Me.navDatos.TabIndex = 3
        '
        'pagGeneral
        '
        Me.pagGeneral.Controls.Add(Me.DPDatos)
        Me.pagGeneral.Name = "pagGeneral"
        Me.pagGeneral.Text = "General"
        Me.pagGeneral.UniqueName = "pagGeneral"
        '
        'DPDatos
        '
        Me.DPDatos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPDatos.Estado = BaseForms.EstadosPanel.Panel
        Me.DPDatos.Name = "DPDatos"
        '
        'pagRemCar
        '
        Me.pagRemCar.Controls.Add(Me.DGRemCar)
        Me.pagRemCar.Name = "pagRemCar"
        Me.pagRemCar.Text = "Remitos cárnicos"
        Me.pagRemCar.UniqueName = "pagRemCar"
        '
        'DGRemCar
        '
        Me.DGRemCar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGRemCar.Name = "DGRemCar"
        Me.DGRemCar.Tipo = BaseForms.TiposDeGrillas.Consulta
        '
        'pagLogs
        '
        Me.pagLogs.Controls.Add(Me.lisLog)
        Me.pagLogs.Name = "pagLogs"
        Me.pagLogs.Text = "Log"
        Me.pagLogs.UniqueName = "pagLogs"
        '
        'lisLog
        '
        Me.lisLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lisLog.Name = "lisLog"
        '
        'DPTot
        '
        Me.DPTot.Caption = "Totales"
        Me.DPTot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPTot.Estado = BaseForms.EstadosPanel.SoloLectura
        Me.DPTot.Name = "DPTot"
        Me.DPTot.TabIndex = 4
        '
        'bt
        '
        Me.bt.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
        Me.bt.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.bt.AutoSize = True
        Me.bt.Name = "bt"
        Me.bt.TabIndex = 5
        '
        'FrmNoCon
        '
        Me.ClientSize = New System.Drawing.Size(1024, 700)
        Me.MinimumSize = New System.Drawing.Size(1024, 600)
        Me.Name = "FrmNoCon"
        Me.Text = "Comprobantes no contables"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TLP.ResumeLayout(False)
        Me.TLP.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

End Class
