/*
 * Holds one DETMOVNOCONART row as plain settable properties with no behavior. NUMINT, the only
 * non-nullable column, is the key. Every other property starts null on a new instance.
 */
using System;

namespace DBContext;

/// <summary>
/// A row of DETMOVNOCONART, with the columns of its table class in SylaVel. Yes/no columns are read as numbers
/// (0 or 1); every column but the key may be null.
/// </summary>
public class DETMOVNOCONART
{
    public int NUMINT { get; set; }

    public int? NUMERO { get; set; }

    public short? ORDEN { get; set; }

    /// <summary>
    /// CANTID and PREUNI are decimal?, so CANTID * PREUNI is exact in base ten, but it is null if
    /// either one is null: 3 * null gives null, not 0.
    /// </summary>
    public decimal? CANTID { get; set; }

    public string CODART { get; set; }

    public string DESCRI { get; set; }

    public decimal? PREUNI { get; set; }

    public DateTime? FECENT { get; set; }

    public int? CTRCOM { get; set; }

    public short? CENCOS { get; set; }

    public decimal? IVA { get; set; }

    public decimal? DESCUE { get; set; }

    public decimal? TARA { get; set; }

    public string STRDES { get; set; }

    public short? ESHIJO { get; set; }

    public short? GTACOM { get; set; }

    public short? GTAVTA { get; set; }

    public string NRODES { get; set; }

    public decimal? COSREP { get; set; }

    public decimal? PRESEN { get; set; }

    public decimal? IMPINT { get; set; }

    public int? TRANID { get; set; }

    public decimal? COMISI { get; set; }

    public decimal? PREPAR { get; set; }

    public short? PRIORI { get; set; }

    public short? LISPRE { get; set; }

    public decimal? AJUSTE { get; set; }

    public decimal? VALADI { get; set; }

    public short? NOIMPR { get; set; }

    public int? NUMPAD { get; set; }

    public decimal? PESO { get; set; }

    public int? UBICAR { get; set; }

    public short? ESTADO { get; set; }

    public short? USUARI { get; set; }

    public short? AFESTK { get; set; }

    public short? DEPOSI { get; set; }

    /// <summary>
    /// A null here means no date was stored; read Value only after HasValue is true.
    /// </summary>
    public DateTime? FECSTK { get; set; }

    public short? CPRSTK { get; set; }

    public short? DESCPR { get; set; }

    public decimal? CANHIS { get; set; }
}
