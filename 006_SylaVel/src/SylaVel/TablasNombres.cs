// Table names read through SylaVel.TABLAS outside the table classes (002 BEComproCON.8): written plainly.
namespace SylaVel
{
    public static class TABLAS
    {
        public static class ASIENTOSX
        {
            public const string TABLA_ = "ASIENTOS";
        }
    }
}
