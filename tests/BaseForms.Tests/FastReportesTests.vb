Imports BaseForms
Imports Xunit

''' <summary>
''' Builds a two-row table with three mapped columns, exports it to a PDF and searches the file's
''' raw text for the rows, the title and the total.
''' </summary>
Public Class FastReportesTests

    ' A list report of a table, exported: the file holds the table's rows.
    <Fact>
    Public Sub ArmaElListadoDeUnaTablaYLoExporta()
        Dim dt As New DataTable
        dt.Columns.Add("CODIGO", GetType(Integer))
        dt.Columns.Add("NOMBRE", GetType(String))
        dt.Columns.Add("SALDO", GetType(Decimal))
        dt.Rows.Add(1, "Ferretería Norte", 1500.5D)
        dt.Rows.Add(2, "Almacén Sur", 320D)

        Dim fr As New FastReportes With {.Titulo = "Clientes", .dv = dt.DefaultView}
        fr.Items.Add("CODIGO", "Código", 20)
        fr.Items.Add("NOMBRE", "Nombre", 50)
        fr.Items.Add("SALDO", "Saldo", 30)

        ' The GUID gives each run its own file. The Finally deletes it even when an assertion
        ' fails.
        Dim archivo As String = IO.Path.Combine(IO.Path.GetTempPath(), "listado-" & Guid.NewGuid().ToString("N") & ".pdf")
        Try
            fr.ExportPDF(archivo)
            Dim texto As String = IO.File.ReadAllText(archivo)
            Assert.Contains("Ferretería Norte", texto)
            Assert.Contains("Almacén Sur", texto)
            Assert.Contains("Clientes", texto)
            ' The footer prints the totals of the Decimal and Int32 columns.
            Assert.DoesNotContain("[Total", texto)
            ' 1500.5 + 320 = 1820.5, formatted N2 in the test thread's culture, for example
            ' "1,820.50" under en-US. The previous line checks that the total was computed rather
            ' than printed as its bracketed expression.
            Assert.Contains(1820.5D.ToString("N2"), texto)
        Finally
            If IO.File.Exists(archivo) Then IO.File.Delete(archivo)
        End Try
    End Sub

End Class
