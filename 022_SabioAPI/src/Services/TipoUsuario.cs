/*
 * User kinds with explicit values 0, 1 and 2, so their numeric meaning stays fixed if members are
 * reordered.
 */
namespace SabioAPI.Services
{
	public enum TipoUsuario {
		Interno = 0,
		Cliente = 1,
		Vendedor = 2
	}
}
