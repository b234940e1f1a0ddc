/*
 * Response of ITestService.RealizarTest, holding an initially empty list of TestDTO rows. Each row
 * is a set of nullable strings: alias, name, server, port, database and API version.
 */
using SabioAPI.DTOs.DTOModels;

namespace SabioAPI.DTOs.Test
{
    public class ObtenerTestResponseDTO : ResponseModelDTO
    {
        public List<TestDTO> TestResult { get; set; } = [];
    }

    public class TestDTO
    {
        public string? Alias { get; set; }
        public string? Nombre { get; set; }
        public string? Server { get; set; }
        public string? Puerto { get; set; }
        public string? Base { get; set; }
        public string? ApiVersion { get; set; }
    }
}
