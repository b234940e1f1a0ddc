/*
 * Declares a nested delegate type for handlers that take a code string and a description string.
 */
namespace BE_Comprobantes
{
    public partial class BEComproCon
    {
        public delegate void HayEventoEventHandler(string cod, string descri);
    }
}
