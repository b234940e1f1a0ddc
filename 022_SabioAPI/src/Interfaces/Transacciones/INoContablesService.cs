namespace SabioAPI.Interfaces.Transacciones
{
	/// <summary>
	/// The non-accounting documents service; it declares nothing yet beyond what BaseService gives.
	/// </summary>
	public interface INoContablesService
	{
	}
}
