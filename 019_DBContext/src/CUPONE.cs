namespace DBContext;

/// <summary>
/// A row of CUPONES, with the columns of its table class in SylaVel. Yes/no columns are read as numbers
/// (0 or 1); every column but the key may be null.
/// </summary>
public class CUPONE
{
    public int NUMINT { get; set; }

    public string NUMTAR { get; set; }

    public short? TARJET { get; set; }

    public string AUTORI { get; set; }

    public short? TIPO { get; set; }

    public decimal? MONTO { get; set; }

    public string TITULA { get; set; }

    public string TELEFO { get; set; }

    public short? TRANDE { get; set; }

    public int? TRANID { get; set; }
}
