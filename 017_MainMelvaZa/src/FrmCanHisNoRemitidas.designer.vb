<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCanHisNoRemitidas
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btAccion = New BaseForms.Botonera()
        Me.BT = New BaseForms.Botonera()
        Me.DG = New BaseForms.Grilla()
        CType(Me.Panel1, ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Size = New System.Drawing.Size(984, 452)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btAccion, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.BT, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DG, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = Global.MainMelvaZa.My.Resources.Resources.FGYMMXJCIawgdeb
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(984, 452)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btAccion
        '
        Me.btAccion.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.btAccion.AutoSize = True
        Me.btAccion.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btAccion.BackColor = System.Drawing.Color.Transparent
        Me.btAccion.Location = New System.Drawing.Point(1, 403)
        Me.btAccion.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.btAccion.MinimumSize = New System.Drawing.Size(189, 39)
        Me.btAccion.Name = Global.MainMelvaZa.My.Resources.Resources.URRDSJKVEOGNQJK
        Me.btAccion.Padding = New System.Windows.Forms.Padding(1)
        Me.btAccion.Size = New System.Drawing.Size(286, 48)
        Me.btAccion.TabIndex = 2
        Me.btAccion.Tipo = BaseForms.TiposDeBotoneras.AgregarTopEliminarTodaSeleccion
        '
        'BT
        '
        Me.BT.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BT.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.BT.AutoSize = True
        Me.BT.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BT.BackColor = System.Drawing.Color.Transparent
        Me.BT.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BT.Location = New System.Drawing.Point(697, 403)
        Me.BT.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.BT.MinimumSize = New System.Drawing.Size(189, 39)
        Me.BT.Name = Global.MainMelvaZa.My.Resources.Resources.BKJMQVUWZUTOZHI
        Me.BT.Padding = New System.Windows.Forms.Padding(1)
        Me.BT.Size = New System.Drawing.Size(286, 48)
        Me.BT.TabIndex = 3
        Me.BT.Tipo = BaseForms.TiposDeBotoneras.OKCancelar
        '
        'DG
        '
        Me.DG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DG.CalculaTotales = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.DG, 2)
        Me.DG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DG.EnterComoTABConsulta = True
        Me.DG.EnterComoTABEdicion = True
        Me.DG.Even = System.Drawing.Color.Empty
        Me.DG.FijarTitulo = False
        Me.DG.Font = New System.Drawing.Font(Global.MainMelvaZa.My.Resources.Resources.HSXQTVSHRPDTBLF, 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DG.HuboCambios = False
        Me.DG.Location = New System.Drawing.Point(3, 3)
        Me.DG.ModoPresentacion = False
        Me.DG.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG.MostrarBuscador = False
        Me.DG.MostrarBuscadorAutomaticamente = True
        Me.DG.MuestraCabeceraDeFila = True
        Me.DG.Name = Global.MainMelvaZa.My.Resources.Resources.MYKYMMXAPAOKJGU
        Me.DG.OcultarColumnas = False
        Me.DG.Odd = System.Drawing.Color.Empty
        Me.DG.PermitirReajustarTamañoFilas = True
        Me.DG.Pie = Global.MainMelvaZa.My.Resources.Resources.EZQIFDQKBFAJCWC
        Me.DG.PuedeAgregar = False
        Me.DG.PuedeEliminar = False
        Me.DG.Scrolleable = False
        Me.DG.Size = New System.Drawing.Size(978, 397)
        Me.DG.TabIndex = 1
        Me.DG.Tag = Global.MainMelvaZa.My.Resources.Resources.EZQIFDQKBFAJCWC
        Me.DG.Tipo = BaseForms.TiposDeGrillas.Consulta
        Me.DG.Titulo = Global.MainMelvaZa.My.Resources.Resources.EZQIFDQKBFAJCWC
        '
        'FrmCanHisNoRemitidas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 480)
        Me.Estado_Info = Global.MainMelvaZa.My.Resources.Resources.XRGAXGQQZUDICPN
        Me.Name = Global.MainMelvaZa.My.Resources.Resources.VEENHGFUXGPDEZJ
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = Global.MainMelvaZa.My.Resources.Resources.HWXPEXYFGKXTPWH
        CType(Me.Panel1, ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents DG As BaseForms.Grilla
    Friend WithEvents btAccion As BaseForms.Botonera
    Friend WithEvents BT As BaseForms.Botonera
End Class
