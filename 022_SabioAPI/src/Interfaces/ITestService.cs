/*
 * Contract for a synchronous test call that returns ObtenerTestResponseDTO rows.
 */
using SabioAPI.DTOs.DTOModels;
using SabioAPI.DTOs.Test;

namespace SabioAPI.Interfaces
{
    public interface ITestService
    {
        ObtenerTestResponseDTO RealizarTest();
    }
}
