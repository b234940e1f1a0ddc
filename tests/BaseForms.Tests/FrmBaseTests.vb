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

    ' A filter dialog's query closes the dialog and hands its filters to the host once.
    <Fact>
    Public Sub ElDialogoDeFiltrosPasaLaConsultaUnaSolaVez()
        Dim d As New Dialogos With {.Tipo = TiposDeDialogos.FilterPanel}
        d.ItemsFP.Add("NOMBRE", "Nombre")
        Dim consultas As Integer = 0
        AddHandler d.FP_ConsultarEvent, Sub(cp) consultas += 1
        d.Mostrar("Filtros", 0, 0, ModoDialog.Form)
        Application.DoEvents()
        d.ItemsFP("NOMBRE").Control.Text = "Ana"
        d.FP.Filtrar()
        Assert.Equal(1, consultas)
    End Sub

    ' A style with no Yes/No in it, such as Question alone, keeps the single OK button.
    <Fact>
    Public Sub UnMensajeDePreguntaSolaNoPideSiONo()
        Using v As New Ventana(New Label)
            v.CerrandoDialogos(Sub() FrmBase.MsgBox1("Listo", MsgBoxStyle.Question))
            Assert.Equal(Krypton.Toolkit.TaskDialogButtons.OK, FrmBase.KMbox.CommonButtons)
        End Using
    End Sub

End Class
