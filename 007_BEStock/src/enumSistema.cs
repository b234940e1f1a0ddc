// The names BEStock.MarcasRubros imports with "using BE;" and "using static SylaVel.enumSistema;": nothing of either is used, so both stand empty.
namespace BE
{
}

namespace SylaVel
{
    internal static class enumSistema
    {
    }
}
