using System;

namespace DBContext;

/// <summary>
/// A row of ASIENTOS, with the columns of its table class in SylaVel. Yes/no columns are read as numbers
/// (0 or 1); every column but the key may be null.
/// </summary>
public class ASIENTO
{
    public int NUMERO { get; set; }

    public DateTime? FECHA { get; set; }

    public string CONCEP { get; set; }

    public short? TIPO { get; set; }

    public short? OCULTA { get; set; }

    public short? DEPOSI { get; set; }

    public short? ASIDEP { get; set; }

    public int? ASINUM { get; set; }

    public short? RESPON { get; set; }

    public short? UNINEG { get; set; }

    public DateTime? FECING { get; set; }

    public short? PRESUP { get; set; }

    public short? SUBTIP { get; set; }

    public TimeSpan? HORA { get; set; }
}
