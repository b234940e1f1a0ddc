using System;

namespace DBContext;

/// <summary>
/// A row of CHEQUESPRO, with the columns of its table class in SylaVel. Yes/no columns are read as numbers
/// (0 or 1); every column but the key may be null.
/// </summary>
public class CHEQUESPRO
{
    public short CHEQUE { get; set; }

    public int NUMERO { get; set; }

    public DateTime? FECHA { get; set; }

    public DateTime? FECVEN { get; set; }

    public decimal? MONTO { get; set; }

    public string TITULA { get; set; }

    public short? NOALAO { get; set; }
}
