/*
 * Builds a diagnostic listing of the companies configured under settings:empresas, one TestDTO per
 * child section. Each entry reports the section's name and connection settings plus the version of
 * the running entry assembly.
 */
using DorvaBex.DTOs.DTOModels;
using DorvaBex.DTOs.Test;
using DorvaBex.Interfaces;
using Microsoft.AspNetCore.Http;
using System.Reflection;
using static System.Net.Mime.MediaTypeNames;

namespace DorvaBex.Services
{
    public class TestService : ITestService
    {
        private readonly IConfiguration _config;

        public TestService(IConfiguration config) => _config = config;

        public ObtenerTestResponseDTO RealizarTest()
        {
            var result = new ObtenerTestResponseDTO();
            IConfigurationSection configuration = _config.GetSection("settings:empresas");
            if (configuration != null)
            {
                // Each child key is a company alias. For a child "E1", item["server"] reads
                // settings:empresas:E1:server, and a missing key gives null.
                foreach (var item in configuration.GetChildren())
                {
                    var testDto = new TestDTO();

                    testDto.Alias = item.Key;
                    testDto.Nombre = item["nombre"];
                    testDto.Server = item["server"];
                    testDto.Puerto = item["port"];
                    testDto.Base = item["database"];
                    // Read again on every iteration, but every entry gets the same version string.
                    testDto.ApiVersion = Assembly.GetEntryAssembly().GetName().Version.ToString();

                    result.TestResult.Add(testDto);
                }
            }
            else
            {
                // In this branch TestResult gets no entries, and the result carries a 404 error
                // naming TestService.ObtenerTest() as its source.
                result.Success = false;
                result.Errors = new ErrorDetailModel
                {
                    State = "Not Found",
                    Code = 404,
                    Type = "https://httpstatuses.com/404",
                    Detail = "Appsettings fue null o no se encontró!.",
                    Errors = new List<ErrorModel>()
                    {
                        new ErrorModel()
                        {
                            Code = 404,
                            Title = "Appsettings fue null o no se encontró!.",
                            Detail = "Appsettings fue null o no se encontró!.",
                            Source = "TestService.ObtenerTest()"
                        }
                    }
                };
            }
            return result;
        }
    }
}
