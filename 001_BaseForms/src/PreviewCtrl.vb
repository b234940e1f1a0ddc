Namespace BaseForms
''' <summary>
''' A dashboard page: shows a prepared report of an export; its buttons ask the host to draw the
''' export again (RefreshReport) or to recalculate the data behind it (RecalcularDatos).
''' </summary>
Public Class PreviewCtrl
    Inherits UserControl

    Public Ent As Entorno
    Public NroExportacion As Integer

    Public Event RefreshReport(ByRef prev As PreviewCtrl, NroExportacion As Integer)
    Public Event RecalcularDatos()

    Private ReadOnly pv As New FastReport.Preview.PreviewControl With {.Dock = DockStyle.Fill}
    Private ReadOnly barra As New ToolStrip With {.Dock = DockStyle.Top}

    Public Sub New()
        Controls.Add(pv)
        Controls.Add(barra)
        barra.Items.Add("Actualizar", Nothing, Sub() RaiseEvent RefreshReport(Me, NroExportacion))
        barra.Items.Add("Recalcular", Nothing, Sub() RaiseEvent RecalcularDatos())
    End Sub

    ''' <summary>Prepares the report and shows it in this page.</summary>
    Public Sub Mostrar(ByRef Rep As FastReport.Report, Optional ModoDialog As Boolean = False)
        Rep.Preview = pv
        Rep.Prepare()
        Rep.ShowPrepared()
    End Sub

End Class
End Namespace
