/*
 * Holds one MOVCHEQUESPRO row with required references to a CHEQUESPRO and a DETASIENTO. This
 * class does not tie the scalars beside them to those objects.
 */
using System;

namespace DBContext;

public class MOVCHEQUESPRO
{
    public short CHEQUE { get; set; }

    public int NUMERO { get; set; }

    public int ASIENT { get; set; }

    public short REGLON { get; set; }

    public DateTime FECHA { get; set; }

    public short ESTADO { get; set; }

    public int CAJA { get; set; }

    public virtual CHEQUESPRO CHEQUESPRO { get; set; } = null!;

    public virtual DETASIENTO DETASIENTO { get; set; } = null!;
}
