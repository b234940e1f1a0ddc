// The auto-entry codes (AUTOASIENTO's Codi) and the permission name that BETesoreria refers to.
namespace SylaVel
{
    internal static class AutoAsiento
    {
        internal enum Codigo
        {
            B_CanjeCheques = 1,
            EntregaChequesPropios = 2
        }
    }
}

namespace BE_Tesoreria
{
    internal enum PatronPermisos
    {
        PERMISO_EDICION
    }
}
