Partial Public Class FrmCobPag

    ''' <summary>
    ''' The controls the form's code uses: the account, voucher and totals panels, the applications
    ''' grid, the values navigator (one page a payment kind, extra data and the log) and the button bar.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.DPCta = New BaseForms.DataPanel()
        Me.DPCom = New BaseForms.DataPanel()
        Me.DPTot = New BaseForms.DataPanel()
        Me.DGApli = New BaseForms.Grilla()
        Me.bt = New BaseForms.Botonera()
        Me.navDatos = New Krypton.Navigator.KryptonNavigator()
        Me.pagGeneral = New Krypton.Navigator.KryptonPage()
        Me.DPDatos = New BaseForms.DataPanel()
        Me.pagEfectivo = New Krypton.Navigator.KryptonPage()
        Me.DGEfe = New BaseForms.Grilla()
        Me.pagTarjetas = New Krypton.Navigator.KryptonPage()
        Me.DGTar = New BaseForms.Grilla()
        Me.pagChePro = New Krypton.Navigator.KryptonPage()
        Me.DGChePro = New BaseForms.Grilla()
        Me.pagCheTer = New Krypton.Navigator.KryptonPage()
        Me.DGCheTer = New BaseForms.Grilla()
        Me.pagTranfe = New Krypton.Navigator.KryptonPage()
        Me.DGTranfe = New BaseForms.Grilla()
        Me.pagReten = New Krypton.Navigator.KryptonPage()
        Me.DGReten = New BaseForms.Grilla()
        Me.pagDto = New Krypton.Navigator.KryptonPage()
        Me.DGDto = New BaseForms.Grilla()
        Me.pagLogs = New Krypton.Navigator.KryptonPage()
        Me.lisLog = New Krypton.Toolkit.KryptonListBox()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.DPCta, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DPCom, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DGApli, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.navDatos, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.DPTot, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.bt, 1, 3)
        Me.TableLayoutPanel1.SetColumnSpan(Me.DGApli, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 250.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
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
        'DPTot
        '
        Me.DPTot.Caption = "Totales"
        Me.DPTot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPTot.Estado = BaseForms.EstadosPanel.Panel
        Me.DPTot.Name = "DPTot"
        Me.DPTot.TabIndex = 5
        '
        'DGApli
        '
        Me.DGApli.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGApli.Name = "DGApli"
        Me.DGApli.TabIndex = 2
        Me.DGApli.Tipo = BaseForms.TiposDeGrillas.Edicion
        Me.DGApli.Titulo = "Comprobantes a aplicar"
        '
        'bt
        '
        Me.bt.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
        Me.bt.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.bt.AutoSize = True
        Me.bt.Name = "bt"
        Me.bt.TabIndex = 6
        '
        'navDatos
        '
        Me.navDatos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.navDatos.Name = "navDatos"
        Me.navDatos.NavigatorMode = Krypton.Navigator.NavigatorMode.BarCheckButtonGroupOutside
        Me.navDatos.Pages.AddRange(New Krypton.Navigator.KryptonPage() {Me.pagGeneral, Me.pagEfectivo, Me.pagTarjetas, Me.pagChePro, Me.pagCheTer, Me.pagTranfe, Me.pagReten, Me.pagDto, Me.pagLogs})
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
        Me.DPDatos.Name = "DPDatos"
        Me.DPDatos.Estado = BaseForms.EstadosPanel.Panel
        '
        'pagEfectivo
        '
        Me.pagEfectivo.Controls.Add(Me.DGEfe)
        Me.pagEfectivo.Name = "pagEfectivo"
        Me.pagEfectivo.Text = "Efectivo"
        Me.pagEfectivo.UniqueName = "pagEfectivo"
        '
        'DGEfe
        '
        Me.DGEfe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGEfe.Name = "DGEfe"
        Me.DGEfe.Tipo = BaseForms.TiposDeGrillas.Edicion
        '
        'pagTarjetas
        '
        Me.pagTarjetas.Controls.Add(Me.DGTar)
        Me.pagTarjetas.Name = "pagTarjetas"
        Me.pagTarjetas.Text = "Tarjetas"
        Me.pagTarjetas.UniqueName = "pagTarjetas"
        '
        'DGTar
        '
        Me.DGTar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGTar.Name = "DGTar"
        Me.DGTar.Tipo = BaseForms.TiposDeGrillas.Edicion
        '
        'pagChePro
        '
        Me.pagChePro.Controls.Add(Me.DGChePro)
        Me.pagChePro.Name = "pagChePro"
        Me.pagChePro.Text = "Cheques propios"
        Me.pagChePro.UniqueName = "pagChePro"
        '
        'DGChePro
        '
        Me.DGChePro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGChePro.Name = "DGChePro"
        Me.DGChePro.Tipo = BaseForms.TiposDeGrillas.Edicion
        '
        'pagCheTer
        '
        Me.pagCheTer.Controls.Add(Me.DGCheTer)
        Me.pagCheTer.Name = "pagCheTer"
        Me.pagCheTer.Text = "Cheques de terceros"
        Me.pagCheTer.UniqueName = "pagCheTer"
        '
        'DGCheTer
        '
        Me.DGCheTer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGCheTer.Name = "DGCheTer"
        Me.DGCheTer.Tipo = BaseForms.TiposDeGrillas.Edicion
        '
        'pagTranfe
        '
        Me.pagTranfe.Controls.Add(Me.DGTranfe)
        Me.pagTranfe.Name = "pagTranfe"
        Me.pagTranfe.Text = "Transferencias"
        Me.pagTranfe.UniqueName = "pagTranfe"
        '
        'DGTranfe
        '
        Me.DGTranfe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGTranfe.Name = "DGTranfe"
        Me.DGTranfe.Tipo = BaseForms.TiposDeGrillas.Edicion
        '
        'pagReten
        '
        Me.pagReten.Controls.Add(Me.DGReten)
        Me.pagReten.Name = "pagReten"
        Me.pagReten.Text = "Retenciones"
        Me.pagReten.UniqueName = "pagReten"
        '
        'DGReten
        '
        Me.DGReten.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGReten.Name = "DGReten"
        Me.DGReten.Tipo = BaseForms.TiposDeGrillas.Edicion
        '
        'pagDto
        '
        Me.pagDto.Controls.Add(Me.DGDto)
        Me.pagDto.Name = "pagDto"
        Me.pagDto.Text = "Descuentos"
        Me.pagDto.UniqueName = "pagDto"
        '
        'DGDto
        '
        Me.DGDto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGDto.Name = "DGDto"
        Me.DGDto.Tipo = BaseForms.TiposDeGrillas.Edicion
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
        'FrmCobPag
        '
        Me.ClientSize = New System.Drawing.Size(1024, 700)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(1024, 600)
        Me.Name = "FrmCobPag"
        Me.Text = "Cobranzas y pagos"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

End Class
