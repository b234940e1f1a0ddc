Imports BE_Comprobantes

''' <summary>
''' Gives a voucher helper the driver of the fiscal printer of its book: only fiscal vouchers
''' get one. The book's port (TALONARIOS.PUERTO_) names the printer, optionally preceded by its
''' model: "HASAR2:" for a Hasar of the second generation (the rest is its IP address), "HASAR:" for the first one; any other
''' port is an Epson printer.
''' </summary>
Public NotInheritable Class ControladorFiscal

    Private Const kHasarG2 As String = "HASAR2:"
    Private Const kHasarG1 As String = "HASAR:"

    Private Sub New()
    End Sub

    Public Shared Sub SetDriverFiscal(helper As BEComprobantes)
        If helper Is Nothing Then Exit Sub
        If Not helper.EsFiscal Then
            helper.DriverFiscal = Nothing
            Exit Sub
        End If
        Dim puerto As String = Comunes.FuncionesComunes.NNString(helper.Tal.PUERTO_).Trim
        If puerto.ToUpper.StartsWith(kHasarG2) Then
            helper.DriverFiscal = New BaseForms.HasarG2FiscalInterface(puerto.Substring(kHasarG2.Length))
        ElseIf puerto.ToUpper.StartsWith(kHasarG1) Then
            helper.DriverFiscal = New BaseForms.HasarG1FiscalInterface(puerto.Substring(kHasarG1.Length))
        Else
            helper.DriverFiscal = New BaseForms.EpsonFiscalInterfaceOCX With {.Puerto = puerto}
        End If
    End Sub

End Class
