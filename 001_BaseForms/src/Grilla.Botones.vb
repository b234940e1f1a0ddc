Namespace BaseForms
Partial Public Class Grilla
    Inherits System.Windows.Forms.UserControl

    ' The four paging buttons of the footer (shown by ConPaginado) tell the hosting form which page to load.
    Private Sub BtnPrincipio_Click(sender As Object, e As EventArgs) Handles btnPrincipio.Click
        RaiseEvent IrAlPrincipio()
    End Sub

    Private Sub BtnAtras_Click(sender As Object, e As EventArgs) Handles btnAtras.Click
        RaiseEvent PaginaAnterior()
    End Sub

    Private Sub BtnSiguiente_Click(sender As Object, e As EventArgs) Handles btnSiguiente.Click
        RaiseEvent PaginaSiguiente()
    End Sub

    Private Sub BtnFin_Click(sender As Object, e As EventArgs) Handles btnFin.Click
        RaiseEvent IrAlFinal()
    End Sub

    Private Sub BtnLimpiarFiltros_Click(sender As Object, e As EventArgs) Handles btnLimpiarFiltros.Click
        LimpiarFiltros()
    End Sub

    ' In presentation mode a double click on the report acts as one on the grid; FilaSeleccionada gives the clicked band's row.
    Private Sub FRPreview_DoubleClick(sender As Object, e As EventArgs) Handles FRPreview.DoubleClick
        RaiseEvent DobleClick(Me, e)
    End Sub

End Class
End Namespace
