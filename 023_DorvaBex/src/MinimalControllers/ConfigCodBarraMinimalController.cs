/*
 * Registers an authenticated GET endpoint at /codbar/get that asks IBarcodesConfigService for the
 * barcode configuration of the caller's alias and user. These come from the bearer token claims.
 */
using DorvaBex.DTOs.ConfigCodigosBarra;
using DorvaBex.DTOs.DTOModels;
using DorvaBex.DTOs.Pedidos;
using DorvaBex.Extensions;
using DorvaBex.Interfaces;
using Microsoft.AspNetCore.Authorization;
using Microsoft.AspNetCore.Builder;
using Microsoft.AspNetCore.Http;
using Microsoft.AspNetCore.Mvc;
using Serilog;
using System.Security.Claims;

namespace DorvaBex.MinimalControllers
{
    public static class ConfigCodBarraMinimalController
    {
        public static void Map(WebApplication app)
        {
            app.MapGet("/codbar/get", [Authorize(AuthenticationSchemes = "Bearer")] async ([FromServices] IBarcodesConfigService _barcodesConfigService, HttpContext context) =>
            {
                var resultado = await _barcodesConfigService.ObtenerConfigDeCodBarAsync(context.User.GetAlias(), context.User.GetUser());

                // A success returns the whole result object. A failure sends only its Errors as a
                // 400, so the Success flag is not in that body.
                return resultado.Success ? Results.Ok(resultado) : Results.BadRequest(resultado.Errors);
            });
        }
    }
}
