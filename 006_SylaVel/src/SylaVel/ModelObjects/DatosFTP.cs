using System;

namespace SylaVel.ModelObjects
{
    /// <summary>
    /// The FTP/SFTP access of a transfer file, as its CONFIG_ JSON carries it.
    /// </summary>
    public class DatosFTP
    {
        public string Host { get; set; }
        public int Puerto { get; set; }
        public string Usuario { get; set; }
        public string Password { get; set; }
        public bool ModoSeguro { get; set; }
        public bool Pasivo { get; set; }
        public string Path { get; set; }
        public string UrlInicial { get; set; }
        public string Url { get; set; }
    }
}
