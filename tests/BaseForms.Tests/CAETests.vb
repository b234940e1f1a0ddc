Imports BaseForms
Imports BE_Comprobantes
Imports SylaVel
Imports Xunit

Public Class CAETests

    ' The repository root: the folder that holds scripts/afip-server.sh.
    Private Shared Function Raiz() As String
        Dim d As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While d IsNot Nothing AndAlso Not IO.File.Exists(IO.Path.Combine(d.FullName, "scripts", "afip-server.sh"))
            d = d.Parent
        End While
        Return d.FullName
    End Function

    Private Shared Sub Guardar(t As Tabla)
        If t.Validar() Then t.Modificar() Else t.Agregar()
    End Sub

    ' The CAE class logs in to the AFIP stand-in (WSAA, with the company's certificate row) and asks
    ' WSFEv1 for the last voucher number, as it does before asking for a voucher's CAE. The CAE request
    ' itself stops earlier than the service: the table classes it builds hold hidden column types.
    <Fact>
    Public Sub PideAlServicioElUltimoNumeroConSuTicketDeAcceso()
        Dim raizRepo = Raiz()
        Using p = Process.Start(New ProcessStartInfo("bash", """" & IO.Path.Combine(raizRepo, "scripts", "afip-server.sh") & """") With {.UseShellExecute = False})
            p.WaitForExit()
        End Using

        Dim EN As New Entorno With {.Server = "127.0.0.1", .Base = "demo", .User = "SYSDBA", .Pass = "masterkey"}
        EN.Conectar()
        EN.Empresa.NUMERO_ = 1
        EN.Empresa.Validar()

        ' The certificate row: key "" (the company's own CUIT), the client PFX of the stand-in in MEMO1_.
        Dim pfx As Byte() = IO.File.ReadAllBytes(IO.Path.Combine(raizRepo, "stubs", "AfipServer", "certs", "client.pfx"))
        Dim cert = CertificadosX509Lib.ObtieneCertificado(pfx, "")
        EN.DB.ClearAllParameters()
        EN.DB.AddParameter("@T", cert.Subject)
        EN.DB.AddParameter("@F1", cert.NotBefore)
        EN.DB.AddParameter("@F2", cert.NotAfter)
        EN.DB.AddParameter("@M", Convert.ToBase64String(pfx))
        Assert.True(EN.DB.Execute("UPDATE OR INSERT INTO PARAMETROS (EMPRES_, CODIGO_, DESCRI_, TEXTO1_, FECHA1_, FECHA2_, MEMO1_) VALUES (1, '', 'Certificado Digital Fiscal', @T, @F1, @F2, @M) MATCHING (EMPRES_, CODIGO_)"))
        EN.DB.ClearAllParameters()
        Guardar(New PARAMETROS(EN) With {.EMPRES_ = 1, .CODIGO_ = "CUIT_GEN", .DESCRI_ = "AFIP", .TEXTO1_ = "wsfe", .NUMER1_ = 1011, .BOOLE1_ = False,
                                         .MEMO1_ = "https://127.0.0.1:8443/ws/services/LoginCms", .MEMO2_ = "https://127.0.0.1:8443/wsfev1/service.asmx"})
        EN.PH.Reset()
        Guardar(New TBL_COMPRO_IVA(EN) With {.CODCOM_ = "FA", .LETRA_ = "A", .CODIGO_ = 1})

        ' The business helpers get it as their ICAE, as the program hands it in.
        Dim cae As ICAE = New CAE(EN)
        Dim errores As New List(Of String)
        AddHandler cae.HayError, Sub(c, d) errores.Add(c & " " & d)
        Dim ultimo As Integer = cae.SolicitarUltNro(1, "A", "FA")

        Assert.Empty(errores)
        Assert.True(ultimo >= 0)
        Assert.Equal("https://127.0.0.1:8443/wsfev1/service.asmx", cae.UrlService)
        Assert.NotEqual("", cae.StrTokenAut)
        Assert.NotEqual("**ERROR**", cae.StrTokenAut)
        ' The ticket is asked for the service that the parameter row names (wsfe), not for another name of its value.
        Assert.Contains("<service>wsfe</service>", Text.Encoding.UTF8.GetString(Convert.FromBase64String(cae.StrTokenAut)))
    End Sub

    ' The poultry settlement keeps its request as XML: the access block and the request are written
    ' together as one Object array.
    <Fact>
    Public Sub SerializaElAccesoYLaSolicitudAvicolaJuntos()
        Dim xml = CAE.ReturnSerializedObject(New WSLSP.Auth With {.token = "TOKEN-LSP", .sign = "FIRMA-LSP", .cuit = 20111111112},
                                             New WSLSP.GenerarLiquidacionAvicolaSolicitud With {.codOperacion = 7})
        Assert.Contains("TOKEN-LSP", xml)
        Assert.Contains("FIRMA-LSP", xml)
    End Sub

    ' The same pair through the C# class that the program's business helpers use.
    <Fact>
    Public Sub SerializaElAccesoYLaSolicitudAvicolaJuntosEnBEComprobantes()
        Dim xml = BE_Comprobantes.Cae.ReturnSerializedObject(New Global.WSLSP.Auth With {.token = "TOKEN-LSP", .sign = "FIRMA-LSP", .cuit = 20111111112},
                                                             New Global.WSLSP.GenerarLiquidacionAvicolaSolicitud With {.codOperacion = 7})
        Assert.Contains("TOKEN-LSP", xml)
        Assert.Contains("FIRMA-LSP", xml)
    End Sub

End Class
