Namespace BaseForms
Partial Public Class Grilla
    Inherits System.Windows.Forms.UserControl

    ' Names that an item's Formato takes in an editable grid for a date, a time and an amount.
    Private NotInheritable Class GrillaFormatoNumerico
        Public Const Fecha As String = "Fecha"
        Public Const Hora As String = "Hora"
        Public Const Moneda As String = "Moneda"
    End Class

    ''' <summary>
    ''' Readies the search box: empty, with the grey text it shows while it has no focus.
    ''' </summary>
    Private Sub ConfigurarTxtBuscador()
        txtBuscador.Text = ""
        txtBuscador.StateCommon.Content.Color1 = Drawing.Color.Gray
    End Sub

    ''' <summary>
    ''' Builds the totals row under the grid: one column per grid column, same width and format.
    ''' </summary>
    Private Sub ConfigurarDGTotales()
        With DGTotales
            .DataSource = Nothing
            .Rows.Clear()
            .Columns.Clear()
            .AllowUserToAddRows = False
            .ReadOnly = True
            .ColumnHeadersVisible = False
            .RowHeadersVisible = DG.RowHeadersVisible
            .RowHeadersWidth = DG.RowHeadersWidth
            For Each c As DataGridViewColumn In DG.Columns
                Dim t As New DataGridViewTextBoxColumn With {.Name = c.Name, .Width = c.Width, .Visible = c.Visible}
                t.DefaultCellStyle = c.DefaultCellStyle.Clone()
                .Columns.Add(t)
            Next
            If .Columns.Count > 0 Then .Rows.Add()
        End With
        CalcularTotales()
    End Sub

    ''' <summary>
    ''' Sums the shown rows of each item marked SubTotal into the totals row.
    ''' </summary>
    Private Sub CalcularTotales()
        If DGTotales.Rows.Count = 0 OrElse Items Is Nothing Then Exit Sub
        For Each it As DataItem In Items
            If it.SubTotal AndAlso DG.Columns.Contains(it.Nombre) AndAlso DGTotales.Columns.Contains(it.Nombre) Then
                Dim total As Decimal = 0
                For Each r As DataGridViewRow In DG.Rows
                    If r.Visible AndAlso Not r.IsNewRow Then total += NNDecimal(r.Cells(it.Nombre).Value)
                Next
                DGTotales.Rows(0).Cells(it.Nombre).Value = total
            End If
        Next
    End Sub

End Class
End Namespace
