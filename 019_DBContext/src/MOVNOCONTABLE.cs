/*
 * Holds one MOVNOCONTABLES row as plain settable properties with no behavior. NUMINT, the only
 * non-nullable column, is the key. A new instance has NUMINT at 0 and every other property null.
 */
using System;

namespace DBContext;

/// <summary>
/// A row of MOVNOCONTABLES, with the columns of its table class in SylaVel. Yes/no columns are read as numbers
/// (0 or 1); every column but the key may be null.
/// </summary>
public class MOVNOCONTABLE
{
    public int NUMINT { get; set; }

    public string COMPRO { get; set; }

    public string NROCOM { get; set; }

    public DateTime? FECHA { get; set; }

    public DateTime? FECVEN { get; set; }

    public int? CTACTE { get; set; }

    public string ATENCI { get; set; }

    public short? MONEDA { get; set; }

    public decimal? TASA { get; set; }

    public short? UNINEG { get; set; }

    public string OBSERV { get; set; }

    public decimal? ALICU1 { get; set; }

    public decimal? ALICU2 { get; set; }

    public decimal? NETO1 { get; set; }

    public decimal? NETO2 { get; set; }

    public decimal? NOGRAB { get; set; }

    public decimal? IVA1 { get; set; }

    public decimal? IVA2 { get; set; }

    /// <summary>
    /// TOTAL is stored on its own. Nothing in this class computes it from NETO1, NETO2, IVA1, IVA2
    /// or NOGRAB, so setting those leaves TOTAL unchanged.
    /// </summary>
    public decimal? TOTAL { get; set; }

    public decimal? DESCUE { get; set; }

    public string STRDES { get; set; }

    public decimal? PORDES { get; set; }

    public short? FORPAG { get; set; }

    public short? LISPRE { get; set; }

    public decimal? FACTOR { get; set; }

    public short? VENDED { get; set; }

    public short? RESPON { get; set; }

    public short? DEPOSI { get; set; }

    public int? NUMORI { get; set; }

    public short? DEPORI { get; set; }

    public DateTime? FECANU { get; set; }

    public short? ESTADO { get; set; }

    public string NRODES { get; set; }

    public decimal? IMPINT { get; set; }

    public string TEXTO1 { get; set; }

    public string TEXTO2 { get; set; }

    public decimal? CANTI1 { get; set; }

    public decimal? CANTI2 { get; set; }

    /// <summary>
    /// HORA is a TimeSpan, which carries no date, while FECHA is a DateTime. They are separate
    /// properties, so changing one does not change the other.
    /// </summary>
    public TimeSpan? HORA { get; set; }

    public DateTime? FECING { get; set; }

    public string TITULA { get; set; }
}
