namespace SylaVel
{
    /// <summary>Where a stored row comes from, as the serial numbers of a voucher note it.</summary>
    public static class Almacenamiento
    {
        public enum TablasOrigenEnDB
        {
            COMPROS_STOCK_DETALLESERIES = 1
        }
    }
}
