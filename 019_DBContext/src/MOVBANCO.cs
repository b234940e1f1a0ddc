using System;

namespace DBContext;

/// <summary>
/// A row of MOVBANCOS, with the columns of its table class in SylaVel. Yes/no columns are read as numbers
/// (0 or 1); every column but the key may be null.
/// </summary>
public class MOVBANCO
{
    public short NUMERO { get; set; }

    public DateTime? FECHA { get; set; }

    public DateTime? FECVEN { get; set; }

    public short? TIPMOV { get; set; }

    public decimal? MONTO { get; set; }

    public int ASIENT { get; set; }

    public short REGLON { get; set; }

    public string OBSERV { get; set; }

    public string NROCOM { get; set; }

    public short? MESCON { get; set; }

    public short? ANICON { get; set; }

    public DateTime? FECCON { get; set; }

    public string EXTCON { get; set; }

    public decimal? ALICUO { get; set; }
}
