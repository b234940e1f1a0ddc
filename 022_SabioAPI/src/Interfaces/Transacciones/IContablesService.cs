/*
 * Synchronous contract for accounting movements. Insert takes a TransacContableDTO, while delete
 * and annul identify the movement by an elkey string.
 */
using SabioAPI.DTOs.DTOModels;
using SabioAPI.DTOs.Transacciones;

namespace SabioAPI.Interfaces.Transacciones
{
	public interface IContablesService
	{
		ResponseModelDTO InsertarMovimientoContable(TransacContableDTO dto);
		ResponseModelDTO EliminarMovimientoContable(string elkey);
		ResponseModelDTO AnularMovimientoContable(string elkey);
	}
}
