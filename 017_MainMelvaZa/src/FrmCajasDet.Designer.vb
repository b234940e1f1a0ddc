<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCajasDet
    Inherits BaseForms.FrmBaseConsultas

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
        Me.Dialogos1 = New BaseForms.Dialogos(Me.components)
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Dialogos1
        '
        Me.Dialogos1.Altura = 500
        Me.Dialogos1.Ancho = 500
        Me.Dialogos1.BTOpciones = Nothing
        Me.Dialogos1.DG = Nothing
        Me.Dialogos1.DP = Nothing
        Me.Dialogos1.Dt = Nothing
        Me.Dialogos1.Estado = BaseForms.EstadosPanel.Principal
        Me.Dialogos1.FastReport = Nothing
        Me.Dialogos1.FP = Nothing
        Me.Dialogos1.Frm = Nothing
        Me.Dialogos1.Tex = Nothing
        Me.Dialogos1.Tipo = BaseForms.TiposDeDialogos.Reportes
        Me.Dialogos1.TipoGrilla = BaseForms.TiposDeGrillas.Personalizada
        '
        'FrmCajasDet
        '
        Me.ClientSize = New System.Drawing.Size(1008, 689)
        Me.Estado_Info = Primitivas.String_Info.Text
        Me.Name = Primitivas.String_Info.NombreFormulario
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Dialogos1 As BaseForms.Dialogos
End Class
