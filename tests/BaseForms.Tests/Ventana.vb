' Windows Forms runs on one thread: the tests run one after another.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Hosts a control in a shown form, as the program does, so it gets its handle and binding context;
''' Cerrar closes the modal dialogs (message boxes) that a step opens.
''' </summary>
Friend NotInheritable Class Ventana
    Implements IDisposable

    Public ReadOnly Form As New Form With {.Width = 800, .Height = 600}
    Private WithEvents reloj As New Timer With {.Interval = 200}

    Public Sub New(c As Control)
        c.Dock = DockStyle.Fill
        Form.Controls.Add(c)
        Form.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>Runs the action while closing any modal dialog it opens.</summary>
    Public Sub CerrandoDialogos(accion As Action)
        reloj.Start()
        Try
            accion()
        Finally
            reloj.Stop()
        End Try
    End Sub

    Private Sub Reloj_Tick(sender As Object, e As EventArgs) Handles reloj.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f IsNot Form AndAlso f.Modal Then f.Close()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        reloj.Dispose()
        Form.Close()
        Form.Dispose()
    End Sub
End Class
