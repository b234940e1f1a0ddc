/*
 * Contract for a synchronous call returning an ObtenerTestResponseDTO.
 */
namespace DorvaBex.Interfaces
{
    public interface ITestService
    {
        ObtenerTestResponseDTO RealizarTest();
    }
}
