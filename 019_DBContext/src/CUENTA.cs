/*
 * Holds one CUENTAS row as plain settable properties with no logic of its own. NUMINT is the only
 * non-nullable column, so it is the key. A new instance has NUMINT at 0 and every other property
 * null until it is set.
 */
using System;

namespace DBContext;

/// <summary>
/// A row of CUENTAS, with the columns of its table class in SylaVel. Yes/no columns are read as numbers
/// (0 or 1); every column but the key may be null.
/// </summary>
public class CUENTA
{
    /// <summary>
    /// This is an int rather than an int?, so it is never null and reads 0 until it is assigned.
    /// </summary>
    public int NUMINT { get; set; }

    public short? TIPO { get; set; }

    public int? NUMERO { get; set; }

    public string NOMBRE { get; set; }

    public string DENOMI { get; set; }

    public string DOMICI { get; set; }

    public string BARRIO { get; set; }

    public int? LOCALI { get; set; }

    public string CODPOS { get; set; }

    public string TELEFO { get; set; }

    public string FAX { get; set; }

    public string MOVIL { get; set; }

    public string MAIL { get; set; }

    public string WWW { get; set; }

    public short? ZONA { get; set; }

    public string REPRES { get; set; }

    public short? ACTIVI { get; set; }

    public short? IDENTI { get; set; }

    public string CUIT { get; set; }

    public short? REGIVA { get; set; }

    public short? REGIBR { get; set; }

    public short? REGGAN { get; set; }

    public string INGBRU { get; set; }

    /// <summary>
    /// Nullable, so a missing date is null rather than DateTime.MinValue; check HasValue before
    /// reading Value.
    /// </summary>
    public DateTime? FECALT { get; set; }

    public string OBSERV { get; set; }

    public short? CATEGO { get; set; }

    public short? HABILI { get; set; }

    public string CAUSA { get; set; }

    public string TRANSP { get; set; }

    public int? NROPRO { get; set; }

    public short? CONGAN { get; set; }

    public string BANCO { get; set; }

    public string CBU { get; set; }

    public string RESPON { get; set; }

    public string PATH { get; set; }

    public DateTime? FECNAC { get; set; }

    public decimal? LIMCTA { get; set; }

    /// <summary>
    /// The amounts are decimal?, so base-ten values add exactly, but null is not zero: MONTO1 +
    /// MONTO2 is null when either one is null, so 5 + null gives null.
    /// </summary>
    public decimal? MONTO1 { get; set; }

    public decimal? MONTO2 { get; set; }

    public short? VENDED { get; set; }

    /// <summary>
    /// The CUENTA column; the name CUENTA is the class's own, so the property is CUENTA1.
    /// </summary>
    public string CUENTA1 { get; set; }

    public string NROCAI { get; set; }

    public DateTime? FECCAI { get; set; }

    public int? ALIIBR { get; set; }

    public string TEXTO1 { get; set; }

    public string TEXTO2 { get; set; }

    public int? NUMER1 { get; set; }

    public int? NUMER2 { get; set; }

    public DateTime? FECHA1 { get; set; }

    public DateTime? FECHA2 { get; set; }

    public short? BOOLE1 { get; set; }

    public short? BOOLE2 { get; set; }

    public short? MONEDA { get; set; }

    public int? WOOID { get; set; }

    public short? PERMISO { get; set; }

    public string PASSWD { get; set; }

    /// <summary>
    /// ACTIVO is a DateTime?, so it is read as a date, not as a 0/1 number like the yes/no columns.
    /// </summary>
    public DateTime? ACTIVO { get; set; }

    public short? NOPERC { get; set; }
}
