namespace DBContext;

/// <summary>
/// A row of TIPOMOV, with the columns of its table class in SylaVel. Yes/no columns are read as numbers
/// (0 or 1); every column but the key may be null.
/// </summary>
public class TIPOMOV
{
    public short NUMERO { get; set; }

    public string NOMBRE { get; set; }

    public string CTAING { get; set; }

    public string CTAEGR { get; set; }

    public short? CENCOS { get; set; }
}
