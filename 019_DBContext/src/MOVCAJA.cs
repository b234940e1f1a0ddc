/*
 * Holds one MOVCAJA row with its CAJA, its USUARIO and the ASIENTO set linked to it.
 */
using System;
using System.Collections.Generic;

namespace DBContext;

public class MOVCAJA
{
    public int NROMOV { get; set; }

    public short NROCAJ { get; set; }

    public short USUARI { get; set; }

    /// <summary>
    /// FECAPE is non-nullable and defaults to DateTime.MinValue. FECCIE, HORAPE and HORCIE stay
    /// null until set. Dates and times are kept in separate properties.
    /// </summary>
    public DateTime FECAPE { get; set; }

    public DateTime? FECCIE { get; set; }

    public TimeSpan? HORAPE { get; set; }

    public TimeSpan? HORCIE { get; set; }

    public decimal? CMONE1 { get; set; }

    public decimal? CMONE2 { get; set; }

    public decimal? COTRAS { get; set; }

    public short? ARQUEO { get; set; }

    public decimal? CMONE1X2 { get; set; }

    public decimal? CMONE2X2 { get; set; }

    public decimal? COTRASX2 { get; set; }

    public virtual CAJA NROCAJNavigation { get; set; } = null!;

    public virtual USUARIO USUARINavigation { get; set; } = null!;

    public virtual ICollection<ASIENTO> ASIENTs { get; set; } = new HashSet<ASIENTO>();
}
