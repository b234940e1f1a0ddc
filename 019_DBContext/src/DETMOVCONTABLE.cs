/*
 * Holds one DETMOVCONTABLE row as plain properties plus virtual references to a MOVCONTABLE, an
 * ARTICULO, a DETASIENTO, a LISTAPRECIO, an UBICACIONES_ART and another DETMOVCONTABLE. The class
 * has no logic. Nothing checks that a scalar such as ASIENT or LISPRE agrees with its matching
 * reference, so whoever fills the object must keep the two consistent.
 */
using System.Collections.Generic;

namespace DBContext;

public class DETMOVCONTABLE
{
    public int ASIENT { get; set; }

    public short REGLON { get; set; }

    public decimal CANTID { get; set; }

    /// <summary>
    /// The null! initializer only silences the nullable warning. A new instance still holds null
    /// here until CODART is set.
    /// </summary>
    public string CODART { get; set; } = null!;

    public string DESCRI { get; set; } = null!;

    public decimal? PREUNI { get; set; }

    public decimal? DESCUE { get; set; }

    public decimal? IVA { get; set; }

    public int? CTRASI { get; set; }

    public short? CTRREG { get; set; }

    public string? STRDES { get; set; }

    public short? GTACOM { get; set; }

    public short? GTAVTA { get; set; }

    public string? NRODES { get; set; }

    public short? NOIMPR { get; set; }

    public decimal? COSREP { get; set; }

    public decimal? PRESEN { get; set; }

    public decimal? IMPINT { get; set; }

    public int? LIQPRO { get; set; }

    public decimal? COMISI { get; set; }

    public short LISPRE { get; set; }

    public decimal? VALADI { get; set; }

    public short? REGPAD { get; set; }

    public short? ESHIJO { get; set; }

    public int UBICAR { get; set; }

    public virtual MOVCONTABLE ASIENTNavigation { get; set; } = null!;

    public virtual ARTICULO CODARTNavigation { get; set; } = null!;

    /// <summary>
    /// CTR and InverseCTR are both typed with this class, so one row can point at another. Adding a
    /// row to InverseCTR does not set CTR on the added row.
    /// </summary>
    public virtual DETMOVCONTABLE? CTR { get; set; }

    public virtual DETASIENTO DETASIENTO { get; set; } = null!;

    public virtual LISTAPRECIO LISPRENavigation { get; set; } = null!;

    public virtual UBICACIONES_ART UBICARNavigation { get; set; } = null!;

    public virtual ICollection<DETCONXNOCONXART> DETCONXNOCONXARTs { get; set; } = new HashSet<DETCONXNOCONXART>();

    public virtual ICollection<DETMOVCONTABLE> InverseCTR { get; set; } = new HashSet<DETMOVCONTABLE>();
}
