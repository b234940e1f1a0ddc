using System;

namespace SylaVel.ModelObjects
{
    /// <summary>
    /// Debug level of an import or export task (0 = none, 1 = log each step).
    /// </summary>
    public enum enumDebug
    {
        NoDebug = 0,
        Debug = 1
    }

    /// <summary>
    /// Settings of an import task (a transfer file's CONFIG_ JSON or the task's settings file).
    /// </summary>
    public class ConfigImport
    {
        public string XmlRoot { get; set; }
        public int Debug { get; set; }
        public string Moneda { get; set; }
        public string MueStk { get; set; }
        public string Perfil { get; set; }
        public string Subrub { get; set; }
        public string TipMov { get; set; }
        public string Ubicac { get; set; }
        public short Consignados { get; set; }
        public short TpNoCon { get; set; }
        public short TpConsi { get; set; }
        public short Presen { get; set; }
        public short Deposi { get; set; }
        public short Estado { get; set; }
        public short ForPag { get; set; }
        public short LisPre { get; set; }
        public short Respon { get; set; }
        public short CenCos { get; set; }
        public int CtaCte { get; set; }
        public string Compro { get; set; }
        public string ComproCredito { get; set; }
        public string TopSecret { get; set; }
        public short LineasReservadas { get; set; }
        public short Catego { get; set; }
        public short NoCon { get; set; }
        public short Boca { get; set; }
        public string UrlService { get; set; }
        public string Usuario { get; set; }
        public string Clave { get; set; }
        public DatosFTP DatosFtp { get; set; } = new DatosFTP();
    }

    /// <summary>
    /// Settings of an export task.
    /// </summary>
    public class ConfigExport
    {
        public int Debug { get; set; }
        public string XmlRoot { get; set; }
        public string UrlService { get; set; }
        public string Usuario { get; set; }
        public string Clave { get; set; }
        public DatosFTP DatosFtp { get; set; } = new DatosFTP();
    }

    /// <summary>
    /// Mail account and message parts with which a task reports what it did.
    /// </summary>
    public class DatosMail
    {
        public string Remitente { get; set; }
        public string Destinatario { get; set; }
        public string Cc { get; set; }
        public string Cco { get; set; }
        public string Prefijo { get; set; }
        public string Titulo { get; set; }
        public string Cuerpo { get; set; }
        public string Firma { get; set; }
        public string SmtpServer { get; set; }
        public string SmtpPort { get; set; }
        public string SmtpUser { get; set; }
        public string SmtpPass { get; set; }
    }
}
