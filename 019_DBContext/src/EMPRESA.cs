using System;

namespace DBContext;

/// <summary>
/// A row of EMPRESAS, with the columns of its table class in SylaVel. Yes/no columns are read as numbers
/// (0 or 1); every column but the key may be null.
/// </summary>
public class EMPRESA
{
    public short NUMERO { get; set; }

    public string NOMBRE { get; set; }

    public string DENOMI { get; set; }

    public string DOMICI { get; set; }

    public string BARRIO { get; set; }

    public int? LOCALI { get; set; }

    public string CODPOS { get; set; }

    public string TELEFO { get; set; }

    public string FAX { get; set; }

    public string MAIL { get; set; }

    public string WWW { get; set; }

    public string REPRES { get; set; }

    public short? IDENTI { get; set; }

    public string CUIT { get; set; }

    public short? REGIVA { get; set; }

    public short? REGIBR { get; set; }

    public short? REGGAN { get; set; }

    public short? CONGAN { get; set; }

    public string INGBRU { get; set; }

    public string MUNICI { get; set; }

    public DateTime? FECALT { get; set; }

    public string OBSERV { get; set; }

    public short? HABILI { get; set; }

    public string CAUSA { get; set; }
}
