Imports BaseForms
Imports Xunit

Public Class DataPanelTests

    Private Shared Function Panel() As DataPanel
        Dim dp As New DataPanel
        dp.items.Add("NOMBRE", "Nombre", TiposDeControl.eTextBox, 40, False)
        dp.items.Add("FECHA", "Fecha", TiposDeControl.eFecha, 0, True)
        dp.items.Add("CUIT", "CUIT", TiposDeControl.eCUIT, 0, True)
        Return dp
    End Function

    ' The panel builds one control per item, of the item's kind, and refuses to accept while a
    ' required field is empty.
    <Fact>
    Public Sub ArmaSusCamposYRechazaUnRequeridoVacio()
        Dim dp = Panel()
        Using v As New Ventana(dp)
            dp.ReCrearControles()
            dp.Estado = EstadosPanel.eEditable
            Assert.IsAssignableFrom(Of TextBox)(dp.items("NOMBRE").Control)
            Assert.IsType(Of FastDatePicker)(dp.items("FECHA").Control)
            Assert.IsType(Of CUIT)(dp.items("CUIT").Control)

            Dim hay As Boolean
            v.CerrandoDialogos(Sub() hay = dp.HayErrores())
            Assert.True(hay)
            Assert.Equal("Requerido", dp.GetError(dp.items("NOMBRE")))

            dp.items("NOMBRE").Valor = "Juan"
            DirectCast(dp.items("CUIT").Control, CUIT).Valor = "20123456786"
            v.CerrandoDialogos(Sub() hay = dp.HayErrores())
            Assert.False(hay)
        End Using
    End Sub

    ' A CUIT whose check digit does not match is refused; the right one is taken.
    <Fact>
    Public Sub RechazaUnCuitConDigitoVerificadorErroneo()
        Dim dp = Panel()
        Using v As New Ventana(dp)
            dp.ReCrearControles()
            dp.Estado = EstadosPanel.eEditable
            dp.items("NOMBRE").Valor = "Juan"
            Dim cuit = DirectCast(dp.items("CUIT").Control, CUIT)

            Assert.False(cuit.ValidaCuit("20-12345678-5"))
            cuit.Valor = "20123456785"
            Dim hay As Boolean
            v.CerrandoDialogos(Sub() hay = dp.HayErrores())
            Assert.True(hay)
            Assert.Equal("CUIT Incorrecto", dp.GetError(dp.items("CUIT")))

            Assert.True(cuit.ValidaCuit("20-12345678-6"))
            cuit.Valor = "20123456786"
            v.CerrandoDialogos(Sub() hay = dp.HayErrores())
            Assert.False(hay)
        End Using
    End Sub

    ' An amount field gives back the negative, fractional value that it holds.
    <Fact>
    Public Sub UnImporteNegativoConDecimalesSeLeeIgual()
        Dim dp As New DataPanel
        dp.items.Add("SALDO", "Saldo", TiposDeControl.eMontos, 0, True)
        Using v As New Ventana(dp)
            dp.ReCrearControles()
            dp.Estado = EstadosPanel.eEditable
            dp.items("SALDO").Valor = -1.5
            Assert.Equal(-1.5, CDbl(dp.items("SALDO").Valor))
        End Using
    End Sub

    ' The password prompt places its one field after a name that no item carries: the field
    ' still joins the panel and the prompt opens with it.
    <Fact>
    Public Sub LaClaveSePideEnSuPropioCampo()
        Using f As New FrmPideClave
            Dim campo As Control = Nothing
            Dim reloj As New Timer With {.Interval = 200}
            AddHandler reloj.Tick, Sub()
                                       reloj.Stop()
                                       campo = f.DP.items("Clave").Control
                                       f.Close()
                                   End Sub
            reloj.Start()
            f.Mostrar("1234")
            reloj.Dispose()
            Assert.IsAssignableFrom(Of TextBox)(campo)
            Assert.Equal(DialogResult.Cancel, f.DialogResult)
        End Using
    End Sub

End Class
