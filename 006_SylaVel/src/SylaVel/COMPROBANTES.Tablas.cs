// Lookup tables of the vouchers that the voucher query form lists (COMPROBANTES.Tablas).
namespace SylaVel
{
    public partial class COMPROBANTES
    {
        public static class Tablas
        {
            /// <summary>The voucher tables (TABLA_ of each voucher type).</summary>
            public const string TABLAS = "TABLAS";
            /// <summary>The states a voucher can be in.</summary>
            public const string COMPRO_ESTADOS = "COMPRO_ESTADOS";
        }
    }
}
