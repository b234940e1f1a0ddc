namespace DBContext;

/// <summary>
/// A row of UNIDADNEGOCIO, with the columns of its table class in SylaVel. Yes/no columns are read as numbers
/// (0 or 1); every column but the key may be null.
/// </summary>
public class UNIDADNEGOCIO
{
    public short NUMERO { get; set; }

    public string NOMBRE { get; set; }

    public short? EMPRES { get; set; }

    public string CTACOS { get; set; }
}
