namespace DBContext;

/// <summary>
/// A row of CUEBANCOS, with the columns of its table class in SylaVel. Yes/no columns are read as numbers
/// (0 or 1); every column but the key may be null.
/// </summary>
public class CUEBANCO
{
    public short NUMERO { get; set; }

    public string CTABAN { get; set; }

    public short? TIPO { get; set; }

    public short? MONEDA { get; set; }

    public short? BANCO { get; set; }

    public short? SUCURS { get; set; }

    public string SUCNOM { get; set; }

    public string DOMICI { get; set; }

    public string TELEFO { get; set; }

    public string FAX { get; set; }

    public string CONTAC { get; set; }

    public string MAIL { get; set; }

    public string CUENTA { get; set; }

    public short? TRANDE { get; set; }

    public int? TRANID { get; set; }

    public short? DESHAB { get; set; }
}
