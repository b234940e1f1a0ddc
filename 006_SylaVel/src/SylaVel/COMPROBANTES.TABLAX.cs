// The operation text that BEComproCon.CsvAfip (002) logs for a cancelled voucher: no file holds it, so it holds String.Empty (no plain text in its place).
namespace SylaVel
{
    public partial class COMPROBANTES
    {
        public static class TABLAX
        {
            public const string TABLA_ = "";
        }
    }
}
