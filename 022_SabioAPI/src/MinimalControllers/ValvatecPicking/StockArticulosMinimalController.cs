/*
 * Returns the articles stocked at a position given in the route to Bearer-authenticated callers,
 * as 200 with the service result or 400 with its errors.
 */
using Microsoft.AspNetCore.Authorization;
using Microsoft.AspNetCore.Builder;
using Microsoft.AspNetCore.Http;
using Microsoft.AspNetCore.Mvc;
using Microsoft.AspNetCore.Routing;
using Microsoft.Extensions.Configuration;
using SabioAPI.Interfaces;

namespace SabioAPI.MinimalControllers.ValvatecPicking;

public class StockArticulosMinimalController
{
    public static void Map(WebApplication app)
    {
        app.MapGet("/stockxposicion/get/{posicion}", [Authorize(AuthenticationSchemes = "Bearer")]async ([FromRoute] string posicion, [FromServices] IStockArticulosService stockArticulosService) =>
        {
            // posicion is a plain string with no route constraint, so any single segment reaches
            // the service.
            var result = await stockArticulosService.ConsultarArticulosXPosicionAsync(posicion);
            return result.Success ? Results.Ok(result) : Results.BadRequest(result.Errors);
        });
    }
}
