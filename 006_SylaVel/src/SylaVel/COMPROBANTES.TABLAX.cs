// The operation text that BEComproCon.CsvAfip (002) logs for a cancelled voucher: no file holds it, so it holds String.Empty.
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
