Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.X509Certificates

Namespace BaseForms
''' <summary>
''' X.509 certificates of the WSAA login: reads the PFX and signs the access request as CMS.
''' </summary>
Public NotInheritable Class CertificadosX509Lib

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Opens a PFX (PKCS#12) with its password; an empty password opens one that has none.
    ''' </summary>
    Public Shared Function ObtieneCertificado(ByVal pfx As Byte(), ByVal password As String) As X509Certificate2
        Return New X509Certificate2(pfx, If(String.IsNullOrEmpty(password), Nothing, password), X509KeyStorageFlags.Exportable Or X509KeyStorageFlags.MachineKeySet)
    End Function

    ''' <summary>
    ''' Signs the message with the certificate's private key and returns the encoded CMS, which
    ''' carries the message itself and the signer's certificate.
    ''' </summary>
    Public Shared Function FirmaBytesMensaje(ByVal mensaje As Byte(), ByVal certificado As X509Certificate2) As Byte()
        Dim cms As New SignedCms(New ContentInfo(mensaje))
        Dim firmante As New CmsSigner(certificado) With {.IncludeOption = X509IncludeOption.EndCertOnly}
        cms.ComputeSignature(firmante)
        Return cms.Encode()
    End Function

End Class
End Namespace
