/*
 * Holds one MOVCONTABLE row: many amounts, dates and texts, plus references to its ASIENTO,
 * COMPROBANTE, two CUENTA objects, UNIDADNEGOCIO and an optional LISTAPRECIO, and sets of detail
 * rows. The class has no methods, so no total is computed or validated here. TOTAL and the other
 * amounts are whatever the caller stores.
 */
using System;
using System.Collections.Generic;

namespace DBContext;

public class MOVCONTABLE
{
    public int ASIENT { get; set; }

    public short UNINEG { get; set; }

    public DateTime FECHA { get; set; }

    public string COMPRO { get; set; } = null!;

    public string NROCOM { get; set; } = null!;

    public int CTACTE { get; set; }

    public short FORPAG { get; set; }

    public DateTime? FECVEN { get; set; }

    /// <summary>
    /// Most amounts are decimal?, so an unset value is null, not 0. C# lifts arithmetic on them:
    /// with NETO1 = 100 and IVA1 = null, NETO1 + IVA1 is null rather than 100. Use ?? 0 when
    /// summing if a missing amount should count as zero.
    /// </summary>
    public decimal? NETO1 { get; set; }

    public decimal? NETO2 { get; set; }

    public decimal? NOGRAB { get; set; }

    public decimal? IVA1 { get; set; }

    public decimal? ALICU1 { get; set; }

    public decimal? IVA2 { get; set; }

    public decimal? ALICU2 { get; set; }

    public decimal? RETIVA { get; set; }

    public decimal? RETDGR { get; set; }

    public decimal? RETGAN { get; set; }

    public decimal? DESCUE { get; set; }

    public decimal? EFECTI { get; set; }

    public decimal? CHEQUE { get; set; }

    public decimal? TARCRE { get; set; }

    public decimal? TARDEB { get; set; }

    public decimal? DOCUME { get; set; }

    public decimal? TRANFE { get; set; }

    public decimal? TRACBU { get; set; }

    public string? NROCBU { get; set; }

    public DateTime? FECCBU { get; set; }

    /// <summary>
    /// TOTAL is one of the few non-nullable amounts, so a new instance reads 0 here rather than
    /// null.
    /// </summary>
    public decimal TOTAL { get; set; }

    public decimal? IMPINT { get; set; }

    public decimal? DEDNET { get; set; }

    public decimal? DEDNE2 { get; set; }

    public decimal? DEDNOG { get; set; }

    public decimal? DEDALI { get; set; }

    public decimal? DEDAL2 { get; set; }

    public decimal? DEDIVA { get; set; }

    public decimal? DEDIV2 { get; set; }

    public decimal? DEDPER { get; set; }

    public decimal? DEDTOT { get; set; }

    public int? CONTRA { get; set; }

    public DateTime? FECCAN { get; set; }

    public DateTime? FECANU { get; set; }

    public int NUMTIT { get; set; }

    public string TITULA { get; set; } = null!;

    public string CUIT { get; set; } = null!;

    public short MONEDA { get; set; }

    public decimal? TASA { get; set; }

    public string? OBSERV { get; set; }

    public decimal? TOTRET { get; set; }

    public string? STRDES { get; set; }

    public decimal? PORDES { get; set; }

    /// <summary>
    /// This is nullable to match the nullable LISPRENavigation. In DETMOVCONTABLE, the field of the
    /// same name is a plain short with a required reference.
    /// </summary>
    public short? LISPRE { get; set; }

    public decimal? FACTOR { get; set; }

    public string? NROCAI { get; set; }

    public DateTime? FECCAI { get; set; }

    public short? IMPFIS { get; set; }

    public string? NRODES { get; set; }

    public string? NROCAE { get; set; }

    public DateTime? FECCAE { get; set; }

    public int? CAE_ID { get; set; }

    public string? TEXTO1 { get; set; }

    public string? TEXTO2 { get; set; }

    public decimal? CANTI1 { get; set; }

    public decimal? CANTI2 { get; set; }

    public virtual ASIENTO ASIENTNavigation { get; set; } = null!;

    public virtual COMPROBANTE COMPRONavigation { get; set; } = null!;

    public virtual CUENTA CTACTENavigation { get; set; } = null!;

    public virtual LISTAPRECIO? LISPRENavigation { get; set; }

    /// <summary>
    /// This is a second reference of type CUENTA, separate from CTACTENavigation, so the two may
    /// point at different CUENTA objects.
    /// </summary>
    public virtual CUENTA NUMTITNavigation { get; set; } = null!;

    public virtual UNIDADNEGOCIO UNINEGNavigation { get; set; } = null!;

    /// <summary>
    /// Both DETAPLICACIONE sets hold the same type but are distinct collections, so an item added
    /// to one does not appear in the other.
    /// </summary>
    public virtual ICollection<DETAPLICACIONE> DETAPLICACIONEDESTINNavigations { get; set; } = new HashSet<DETAPLICACIONE>();

    public virtual ICollection<DETAPLICACIONE> DETAPLICACIONEORIGENNavigations { get; set; } = new HashSet<DETAPLICACIONE>();

    public virtual ICollection<DETMOVCONTABLE> DETMOVCONTABLEs { get; set; } = new HashSet<DETMOVCONTABLE>();

    public virtual ICollection<DETRETENCIONE> DETRETENCIONEs { get; set; } = new HashSet<DETRETENCIONE>();
}
