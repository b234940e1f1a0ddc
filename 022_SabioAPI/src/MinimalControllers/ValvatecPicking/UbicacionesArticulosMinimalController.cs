/*
 * Lists article locations for Bearer-authenticated callers through one parameterless GET,
 * returning 200 with the service result or 400 with its errors.
 */
using Microsoft.AspNetCore.Authorization;
using Microsoft.AspNetCore.Builder;
using Microsoft.AspNetCore.Http;
using Microsoft.AspNetCore.Mvc;
using Microsoft.AspNetCore.Routing;
using Microsoft.Extensions.Configuration;
using SabioAPI.Interfaces;

namespace SabioAPI.MinimalControllers.ValvatecPicking;

public static class UbicacionesArticulosMinimalController
{
    public static void Map(WebApplication app)
    {
        app.MapGet("/ubicacionesart/get", [Authorize(AuthenticationSchemes = "Bearer")]async ([FromServices] IUbicacionesArticulosService _ubicacionesArticulosService) =>
        {
            // No route, query or body input is read; the service is called without arguments.
            var result = await _ubicacionesArticulosService.ObtenerUbicacionesArticulosAsync();
            return result.Success ? Results.Ok(result) : Results.BadRequest(result.Errors);
        });
    }
}
