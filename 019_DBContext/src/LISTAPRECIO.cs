/*
 * Holds one LISTAPRECIO row and five collections of the rows that refer to it. Each collection is
 * initialized to an empty HashSet, so it is never null on a new instance.
 */
using System;
using System.Collections.Generic;

namespace DBContext;

public class LISTAPRECIO
{
    public short NUMERO { get; set; }

    public string DESCRI { get; set; } = null!;

    public short? CATEGO { get; set; }

    public decimal? FACTOR { get; set; }

    public int? DIAVEN { get; set; }

    public short? FACSUB { get; set; }

    /// <summary>
    /// Both bounds are optional DateTime values. The class does not check that VALDES comes before
    /// VALHAS.
    /// </summary>
    public DateTime? VALDES { get; set; }

    public DateTime? VALHAS { get; set; }

    public short? EXCLUS { get; set; }

    public virtual ICollection<DETMOVCONTABLE> DETMOVCONTABLEs { get; set; } = new HashSet<DETMOVCONTABLE>();

    public virtual ICollection<DETMOVNOCONART> DETMOVNOCONARTs { get; set; } = new HashSet<DETMOVNOCONART>();

    public virtual ICollection<MOVCONTABLE> MOVCONTABLEs { get; set; } = new HashSet<MOVCONTABLE>();

    public virtual ICollection<MOVNOCONTABLE> MOVNOCONTABLEs { get; set; } = new HashSet<MOVNOCONTABLE>();

    public virtual ICollection<PRECIOS_X_LISTAPRE> PRECIOS_X_LISTAPREs { get; set; } = new HashSet<PRECIOS_X_LISTAPRE>();
}
