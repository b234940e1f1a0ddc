// Stand-in for Krypton Docking: the dockable navigator is a plain navigator here.
using Krypton.Navigator;

namespace Krypton.Docking
{
    public class KryptonDockableNavigator : KryptonNavigator
    {
    }
}
