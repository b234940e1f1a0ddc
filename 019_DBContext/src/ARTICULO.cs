/*
 * Holds one article's columns as plain get/set properties with no logic of their own. Each type
 * fits what the column stores: short or int for codes, counts and yes/no flags, decimal for
 * amounts and quantities, DateTime for dates, and string for text and codes with letters. A value
 * can only land in a property whose type holds it.
 */
using System;

namespace DBContext;

/// <summary>
/// A row of ARTICULOS, with the columns of its table class in SylaVel. Yes/no columns are read as numbers
/// (0 or 1); every column but the key may be null.
/// </summary>
public class ARTICULO
{
    /// <summary>
    /// The key is a string, so unlike the int and short keys of ASIENTO or CHEQUESPRO, its type
    /// still admits null. Code should not count on the type to keep it filled.
    /// </summary>
    public string CODIGO { get; set; }

    public string CODBAR { get; set; }

    public string CODABR { get; set; }

    public short? SUBRUB { get; set; }

    public short? TIPPRO { get; set; }

    public string DESCRI { get; set; }

    public string OBSERV { get; set; }

    public short? MUESTK { get; set; }

    public int? MODELO { get; set; }

    public short? PERFIL { get; set; }

    public short? UNIDAD { get; set; }

    public DateTime? FECALT { get; set; }

    public short? TIPMOV { get; set; }

    public decimal? COSREP { get; set; }

    public decimal? PRELIS { get; set; }

    public decimal? PORUTI { get; set; }

    public decimal? IVA { get; set; }

    public short? MONEDA { get; set; }

    public decimal? NIVMIN { get; set; }

    public decimal? NIVREP { get; set; }

    public decimal? NIVOPT { get; set; }

    public string STRUTI { get; set; }

    public int? UBICAC { get; set; }

    public decimal? COMISI { get; set; }

    public short? ESCOMP { get; set; }

    public short? TIPCOM { get; set; }

    public short? CONSER { get; set; }

    public short? GTACOM { get; set; }

    public short? GTAVTA { get; set; }

    public short? PRESEN { get; set; }

    /// <summary>
    /// The quantity is decimal?, so it keeps fractions such as 2.5, while the pack counts below are
    /// whole numbers.
    /// </summary>
    public decimal? CANTID { get; set; }

    public decimal? IMPINT { get; set; }

    public short? CALCAN { get; set; }

    public short? MUELIS { get; set; }

    public DateTime? FECMOD { get; set; }

    public decimal? BONIFI { get; set; }

    public decimal? MERMAS { get; set; }

    public string CODMTX { get; set; }

    public string CODAFI { get; set; }

    public DateTime? FECWEB { get; set; }

    public string STRBON { get; set; }

    public string REMCAR { get; set; }

    public decimal? PESO { get; set; }

    public int? WOOID { get; set; }

    public string PERCEP { get; set; }

    public short? SINDTO { get; set; }

    public short? SINPRE { get; set; }

    public short? SINIVA { get; set; }

    public short? CONAUT { get; set; }

    public short? CONLOTE { get; set; }

    public short? VTAWEB { get; set; }

    /// <summary>
    /// NROPACKn goes with CANTXPACKn by its digit, for n from 1 to 3. Each count is int?, so a
    /// fractional amount cannot be stored in it.
    /// </summary>
    public string NROPACK1 { get; set; }

    public int? CANTXPACK1 { get; set; }

    public string NROPACK2 { get; set; }

    public int? CANTXPACK2 { get; set; }

    public string NROPACK3 { get; set; }

    public int? CANTXPACK3 { get; set; }

    public string CODPRO { get; set; }

    public short? CONPIC { get; set; }

    public short? ESLIQUI { get; set; }

    public int? NIVEL_DESTACADO { get; set; }

    public decimal? VOLUMEN { get; set; }

    public int? UNIVTA { get; set; }
}
