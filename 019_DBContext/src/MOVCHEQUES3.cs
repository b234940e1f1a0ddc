/*
 * Holds one MOVCHEQUES3 row whose only reference is a DETASIENTO. ESTADO accepts any short value.
 */
using System;

namespace DBContext;

public class MOVCHEQUES3
{
    public int NUMINT { get; set; }

    public int ASIENT { get; set; }

    public short REGLON { get; set; }

    public DateTime FECHA { get; set; }

    public short ESTADO { get; set; }

    public int CAJA { get; set; }

    public virtual DETASIENTO DETASIENTO { get; set; } = null!;
}
