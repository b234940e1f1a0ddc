/*
 * Static class that maps one Bearer-protected GET route, /codbar/get. The route awaits the barcode
 * configuration from IBarcodesConfigService and returns 200 with it, or 400 with just its Errors
 * when Success is false.
 */
using Microsoft.AspNetCore.Mvc;
using SabioAPI.Controllers;
using SabioAPI.DTOs.DTOModels;
using SabioAPI.DTOs.ConfigCodigosBarra;
using SabioAPI.Interfaces;
using System.Net;

namespace SabioAPI.MinimalControllers.ValvatecPicking
{
    public static class ConfigCodBarraMinimalController
    {
        public static void Map(WebApplication app)
        {
            // No request data is read here; the whole result comes from the service.
            app.MapGet("/codbar/get", [Microsoft.AspNetCore.Authorization.Authorize(AuthenticationSchemes = "Bearer")] async ([FromServices] IBarcodesConfigService _barcodesConfigService) =>
            {
                ObtenerConfigCodigosBarraResponseDTO response = await _barcodesConfigService.ObtenerConfigDeCodBarAsync();

                if (!response.Success)
                {
                    return Results.BadRequest(response.Errors);
                }

                return Results.Ok(response);
            });
        }
    }
}
