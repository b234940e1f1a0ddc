using System;

namespace DBContext;

/// <summary>
/// A row of USUARIOS, with the columns of its table class in SylaVel. Yes/no columns are read as numbers
/// (0 or 1); every column but the key may be null.
/// </summary>
public class USUARIO
{
    public short NUMERO { get; set; }

    public string LOGIN { get; set; }

    public string NOMBRE { get; set; }

    public string CLAVE { get; set; }

    public short? AREA { get; set; }

    public short? HABILI { get; set; }

    public short? UNINEG { get; set; }

    public short? ESROOT { get; set; }

    public string PATH { get; set; }

    public string URL { get; set; }

    public short? DEPOSI { get; set; }

    public string EMAIL { get; set; }

    public short? PTOVTA { get; set; }

    public DateTime? ACTIVO { get; set; }

    public string MFA_SECRET { get; set; }

    public short? MFA_HABILITADO { get; set; }

    public DateTime? MFA_FECHA_ALTA { get; set; }

    public long? MFA_ULTIMO_CONTADOR { get; set; }

    public short? MFA_FORZAR_REENROL { get; set; }
}
