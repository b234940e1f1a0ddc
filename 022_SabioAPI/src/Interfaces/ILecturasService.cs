/*
 * Contract for submitting a LecturaDTO together with an integer user type.
 */
using SabioAPI.DTOs.DTOModels;
using SabioAPI.DTOs.Lecturas;

namespace SabioAPI.Interfaces
{
	public interface ILecturasService
	{
		Task<ResponseModelDTO> SubirLecturasAsync(LecturaDTO dto, int usertype);
	}
}
