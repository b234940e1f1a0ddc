/*
 * Holds one DETRETENCIONE row with references to a MOVCONTABLE and a COMPROBANTE. COMPRO and
 * NUMERO start null despite their non-nullable type.
 */
namespace DBContext;

public class DETRETENCIONE
{
    public int NUMINT { get; set; }

    public int ASIENT { get; set; }

    public short REGLON { get; set; }

    public string COMPRO { get; set; } = null!;

    public string? DESCRI { get; set; }

    public decimal? TOTAL { get; set; }

    public string? OBSERV { get; set; }

    public string NUMERO { get; set; } = null!;

    public virtual MOVCONTABLE ASIENTNavigation { get; set; } = null!;

    public virtual COMPROBANTE COMPRONavigation { get; set; } = null!;
}
