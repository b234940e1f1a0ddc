namespace DBContext;

/// <summary>
/// A row of AUTOASIENTO, with the columns of its table class in SylaVel. Yes/no columns are read as numbers
/// (0 or 1); every column but the key may be null.
/// </summary>
public class AUTOASIENTO
{
    public short UNINEG { get; set; }

    public string COMPRO { get; set; }

    public short CODIMP { get; set; }

    public string TIPO { get; set; }

    public string CUENTA { get; set; }

    public short? ORDEN { get; set; }

    public short? CENCOS { get; set; }

    public short? DEFECT { get; set; }
}
