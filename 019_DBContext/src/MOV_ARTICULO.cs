using System;

namespace DBContext;

/// <summary>
/// A row of MOV_ARTICULOS, with the columns of its table class in SylaVel. Yes/no columns are read as numbers
/// (0 or 1); every column but the key may be null.
/// </summary>
public class MOV_ARTICULO
{
    public int NROINT { get; set; }

    public DateTime? FECHA { get; set; }

    public string COMPRO { get; set; }

    public string NROCOM { get; set; }

    public short? DEPOSI { get; set; }

    public string OBSERV { get; set; }

    public short? RESPON { get; set; }

    public int? NROCON { get; set; }

    public int? INTDEP { get; set; }

    public short? NRODEP { get; set; }

    public DateTime? FECMOD { get; set; }

    public TimeSpan? HORMOD { get; set; }
}
