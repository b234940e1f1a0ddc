using System;
using System.Security.Cryptography.Pkcs;
using System.Security.Cryptography.X509Certificates;

namespace BE_Ws_Afip
{
    /// <summary>
    /// Certificados X.509 del WSAA: carga del PFX y firma CMS del pedido de ticket.
    /// </summary>
    public static class CertificadosX509Lib
    {
        public static X509Certificate2 ObtieneCertificado(byte[] pfx, string password)
        {
            return new X509Certificate2(pfx, string.IsNullOrEmpty(password) ? null : password, X509KeyStorageFlags.Exportable | X509KeyStorageFlags.MachineKeySet);
        }

        /// <summary>
        /// Firma el mensaje con el certificado (CMS con el contenido incluido) y devuelve los bytes
        /// codificados.
        /// </summary>
        public static byte[] FirmaBytesMensaje(byte[] mensaje, X509Certificate2 certificado)
        {
            var cms = new SignedCms(new ContentInfo(mensaje));
            var firmante = new CmsSigner(certificado) { IncludeOption = X509IncludeOption.EndCertOnly };
            cms.ComputeSignature(firmante);
            return cms.Encode();
        }
    }
}
