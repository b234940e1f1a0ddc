/*
 * Holds one MOVCUPONE row referring to a DETASIENTO and a CUPONE. FECHA is nullable here, unlike
 * in MOVCHEQUES3 and MOVCHEQUESPRO.
 */
using System;

namespace DBContext;

public class MOVCUPONE
{
    public int NUMINT { get; set; }

    public int ASIENT { get; set; }

    public short REGLON { get; set; }

    public short ESTADO { get; set; }

    public DateTime? FECHA { get; set; }

    public int CAJA { get; set; }

    public virtual DETASIENTO DETASIENTO { get; set; } = null!;

    public virtual CUPONE NUMINTNavigation { get; set; } = null!;
}
