Imports BaseForms
Imports Xunit

Public Class FrmBaseTests

    Public Class FrmConFiltro
        Inherits FrmBase
        Public Filtro As String = ""
        Public Sub Filtrar(valor As String)
            Filtro = valor
        End Sub
    End Class

    ' The menu opens a form with its parameter text, "Method:argument": the form calls that method
    ' as it loads. The forms' culture shows amounts in the Argentine format.
    <Fact>
    Public Sub AlCargarLlamaAlMetodoDeSusParametrosYMuestraImportesArgentinos()
        Using f As New FrmConFiltro With {.Parametros = "Filtrar:CLIENTES"}
            f.Show()
            Application.DoEvents()
            Assert.Equal("CLIENTES", f.Filtro)
            Assert.Equal("1.210,50", (1210.5D).ToString("N2", FrmBase.CulturaArgento))
            f.Close()
        End Using
    End Sub

End Class
