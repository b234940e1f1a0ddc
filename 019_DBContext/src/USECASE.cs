namespace DBContext;

/// <summary>
/// A row of USECASE, with the columns of its table class in SylaVel. Yes/no columns are read as numbers
/// (0 or 1); every column but the key may be null.
/// </summary>
public class USECASE
{
    public string CODIGO { get; set; }

    public string DESCRI { get; set; }

    public short? BLOQUE { get; set; }

    public string RAMA { get; set; }

    public string LABEL { get; set; }

    public short? ESNODO { get; set; }

    public string NODO { get; set; }

    public string FORMUL { get; set; }

    public string PARAME { get; set; }

    public string IMAGE1 { get; set; }

    public string IMAGE2 { get; set; }

    public short? OCULTA { get; set; }

    public string WEBMNU { get; set; }

    public string WEBURL { get; set; }

    public string CONFIG { get; set; }
}
