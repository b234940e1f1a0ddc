namespace DBContext;

/// <summary>
/// A row of COMPROBANTES, with the columns of its table class in SylaVel. Yes/no columns are read as numbers
/// (0 or 1); every column but the key may be null.
/// </summary>
public class COMPROBANTE
{
    public string CODIGO { get; set; }

    public string DESCRI { get; set; }

    public short? TIPO { get; set; }

    public short? AFESAL { get; set; }

    public string SIGNO { get; set; }

    public short? AFESTK { get; set; }

    public string SIGSTK { get; set; }

    public string ETIQUE { get; set; }

    public string TITULO { get; set; }

    public string CAPTIO { get; set; }

    public string LABEL { get; set; }

    public short? LIBIVA { get; set; }

    public short? DEDUCC { get; set; }

    public short? TIPCUE { get; set; }

    public short? DETALL { get; set; }

    public short? APLICA { get; set; }

    public short? FORPAG { get; set; }

    public string COMPOR { get; set; }

    public string OBSER1 { get; set; }

    public string OBSER2 { get; set; }

    public string OBSER3 { get; set; }

    public short? PERCEP { get; set; }

    public short? RETENC { get; set; }

    public short? TIPNUM { get; set; }

    public string LETRA { get; set; }

    public string CONTRA { get; set; }

    public string TABLA { get; set; }

    public short? ESTILO { get; set; }

    public short? CPRSTK { get; set; }

    public string SIGCPR { get; set; }

    public short? PRESUP { get; set; }

    public short? AFEREA { get; set; }

    public string SIGREA { get; set; }

    public short? DESCPR { get; set; }
}
