namespace DBContext;

/// <summary>
/// A row of DEPOSITOS, with the columns of its table class in SylaVel. Yes/no columns are read as numbers
/// (0 or 1); every column but the key may be null.
/// </summary>
public class DEPOSITO
{
    public short NUMERO { get; set; }

    public string NOMBRE { get; set; }

    public string DIRECC { get; set; }

    public string TELEFO { get; set; }

    public string BOCA { get; set; }

    public string BOCFAC { get; set; }

    public short? CASCEN { get; set; }

    public short? LOCVEN { get; set; }

    public short? FABRIC { get; set; }

    public short? ADMINI { get; set; }

    public short? MONEDA { get; set; }

    public short? CENCOS { get; set; }

    public short? NUMSUC { get; set; }
}
