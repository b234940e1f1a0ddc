/*
 * Holds one DET_MOV_ARTICULO row with optional links to an ARTICULO, a MOV_ARTICULO and another
 * DET_MOV_ARTICULO, plus a required UBICACIONES_ART and a set of SERIALE.
 */
using System.Collections.Generic;

namespace DBContext;

public class DET_MOV_ARTICULO
{
    public int NUMERO { get; set; }

    public int? NROINT { get; set; }

    public string? ARTICU { get; set; }

    public decimal? CANTID { get; set; }

    public int? CTRCOM { get; set; }

    public int? TRANID { get; set; }

    public decimal? STKFIS { get; set; }

    public int UBICAR { get; set; }

    public decimal? PREPAR { get; set; }

    public virtual ARTICULO? ARTICUNavigation { get; set; }

    /// <summary>
    /// This is a self-reference: InverseCTRCOMNavigation holds the same type. The class keeps the
    /// two sides independent, so setting one does not update the other.
    /// </summary>
    public virtual DET_MOV_ARTICULO? CTRCOMNavigation { get; set; }

    public virtual MOV_ARTICULO? NROINTNavigation { get; set; }

    public virtual UBICACIONES_ART UBICARNavigation { get; set; } = null!;

    public virtual ICollection<DET_MOV_ARTICULO> InverseCTRCOMNavigation { get; set; } = new HashSet<DET_MOV_ARTICULO>();

    public virtual ICollection<SERIALE> NROSERs { get; set; } = new HashSet<SERIALE>();
}
