/*
 * Reports, for each company configured under Settings:Empresas, its alias, name, server, port and
 * database, along with the running API's assembly version. Each child section becomes one TestDTO
 * added to the response list.
 */
using SabioAPI.DTOs.DTOModels;
using SabioAPI.DTOs.Test;
using SabioAPI.Interfaces;

namespace SabioAPI.Services
{
    public class TestService : ITestService
    {
        private readonly IConfiguration _config;

        public TestService(IConfiguration config)
        {
            _config = config;
        }
        public ObtenerTestResponseDTO RealizarTest()
        {
            ObtenerTestResponseDTO response = new ObtenerTestResponseDTO();

            var empresasConfig = _config.GetSection("Settings:Empresas");



            if(!(empresasConfig is null))
            {
                // With no child sections the loop adds nothing, and the response keeps the list it
                // was created with.
                foreach (var empresa in empresasConfig.GetChildren())
                {

                    TestDTO test = new TestDTO();

                    // The child key serves as the alias. The other values come from its nombre,
                    // server, port and database entries and stay null when an entry is missing.
                    test.Alias = empresa.Key ?? "";
                    test.Nombre = empresa["nombre"];
                    test.Server = empresa["server"];
                    test.Puerto = empresa["port"];
                    test.Base = empresa["database"];
                    // Read from the entry assembly, so every company entry carries the same
                    // version.
                    test.ApiVersion = System.Reflection.Assembly.GetEntryAssembly().GetName().Version.ToString();

                    response.TestResult.Add(test);

                }
            }
            else
            {
                // Reports a 404 whose source names the method, marking the response as failed.
                response.Success = false;
                response.Errors = new ErrorDetailModel
                {
                    State = "Not Found",
                    Code = 404,
                    Type = "https://httpstatuses.com/404",
                    Detail = "Appsettings fue null o no se encontró!.",
                    Errors = new List<ErrorModel>
                    { new ErrorModel
                    {
                        Code = 404,
                        Title = "Appsettings fue null o no se encontró!.",
                        Detail = "Appsettings fue null o no se encontró!.",
                        Source = "TestService.ObtenerTest()"
                    }
                    }
                };
            }

             return response;
        }


    }
}
