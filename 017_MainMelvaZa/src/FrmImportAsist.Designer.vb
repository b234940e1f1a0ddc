<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmImportAsist

    ''' <summary>Disposes the form's components, and the base form even when that throws.</summary>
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

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The import set-up screen: the import's panel across the top, its details and fields side by
    ''' side below, and a navigator with the formula and format panels at the bottom; the dialogs
    ''' the screen opens (imports, files, preview, combination, test, predefined fields).
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tbl = New System.Windows.Forms.TableLayoutPanel()
        Me.DPImportacion = New BaseForms.DataPanel()
        Me.DGDetImp = New BaseForms.Grilla()
        Me.DGCampos = New BaseForms.Grilla()
        Me.nav1 = New Krypton.Docking.KryptonDockableNavigator()
        Me.DPFormula = New BaseForms.DataPanel()
        Me.DPFormato = New BaseForms.DataPanel()
        Me.DialogImp = New BaseForms.Dialogos(Me.components)
        Me.DialogArch = New BaseForms.Dialogos(Me.components)
        Me.DialogPrevi = New BaseForms.Dialogos(Me.components)
        Me.DialogCombinacion = New BaseForms.Dialogos(Me.components)
        Me.DialogPrueba = New BaseForms.Dialogos(Me.components)
        Me.DialogCamposAdef = New BaseForms.Dialogos(Me.components)
        Dim pagFormula As New Krypton.Navigator.KryptonPage()
        Dim pagFormato As New Krypton.Navigator.KryptonPage()
        Me.tbl.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbl
        '
        Me.tbl.ColumnCount = 2
        Me.tbl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tbl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tbl.RowCount = 3
        Me.tbl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 170.0!))
        Me.tbl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.tbl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.tbl.Controls.Add(Me.DPImportacion, 0, 0)
        Me.tbl.SetColumnSpan(Me.DPImportacion, 2)
        Me.tbl.Controls.Add(Me.DGDetImp, 0, 1)
        Me.tbl.Controls.Add(Me.DGCampos, 1, 1)
        Me.tbl.Controls.Add(Me.nav1, 0, 2)
        Me.tbl.SetColumnSpan(Me.nav1, 2)
        Me.tbl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbl.Name = "tbl"
        '
        'DPImportacion, DGDetImp, DGCampos
        '
        Me.DPImportacion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPImportacion.Name = "DPImportacion"
        Me.DGDetImp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGDetImp.Name = "DGDetImp"
        Me.DGCampos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGCampos.Name = "DGCampos"
        '
        'nav1: a page with the field's formula and one with its format
        '
        Me.DPFormula.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPFormula.Name = "DPFormula"
        Me.DPFormato.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPFormato.Name = "DPFormato"
        pagFormula.Name = "pagFormula"
        pagFormula.Text = "Fórmula"
        pagFormula.Controls.Add(Me.DPFormula)
        pagFormato.Name = "pagFormato"
        pagFormato.Text = "Formato"
        pagFormato.Controls.Add(Me.DPFormato)
        Me.nav1.Pages.Add(pagFormula)
        Me.nav1.Pages.Add(pagFormato)
        Me.nav1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nav1.Name = "nav1"
        '
        'FrmImportAsist
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 680)
        Me.Panel1.Controls.Add(Me.tbl)
        Me.Name = "FrmImportAsist"
        Me.Text = "Asistente de importaciones"
        Me.tbl.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

End Class
