using System;
using System.Net.Http;
using System.Net.Http.Headers;
using Microsoft.AspNetCore.Authorization;
using Microsoft.AspNetCore.Builder;
using Microsoft.AspNetCore.Http;
using Microsoft.AspNetCore.Mvc;
using Microsoft.AspNetCore.Routing;
using Microsoft.Extensions.Configuration;
using SabioAPI.Interfaces;

namespace SabioAPI.MinimalControllers.ValvatecPicking;

/// <summary>
/// Second route for the full product master, with its own error handling.
/// </summary>
public class MaestroProductos2MinimalController
{
    public static void Map(WebApplication app)
    {

        app.MapGet("/maestroproductos2/get", [Authorize(AuthenticationSchemes = "Bearer")]async ([FromServices] IMaestroProductosService _maestroProductosService) =>
        {
            try
            {
                // Arguments are positional here: false matches conPaginacion and 1 matches page in the
                // named call of the sibling controller.
                var result = await _maestroProductosService.ObtenerMaestroProductosAsync(false,1);
                return result.Success ? Results.Ok(result) : Results.BadRequest(result.Errors);
            }
            catch (Exception ex)
            {
                // Only the message of the outer exception is logged, not the stack trace.
                Comunes.MyLogger.logger.Error("Error en /maestroproductos2/get: " + ex.Message);
                // The 500 response body the client receives carries only a generic message.
                return Results.Problem("Se produjo un error al procesar la solicitud.", statusCode: 500);
            }
        });
    }
}
