/*
 * Exposes the product master through two Bearer-protected GETs that call one service method,
 * either unpaginated or for a single page, and turn the result's Success flag into 200 with the
 * result or 400 with its errors.
 */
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

public class MaestroProductosMinimalController
{
    public static void Map(WebApplication app)
    {

        app.MapGet("/maestroproductos/get", [Authorize(AuthenticationSchemes = "Bearer")] async (IMaestroProductosService productMasterService) =>
        {
            // conPaginacion false requests the whole master, so page 1 here does not limit it.
            var result = await productMasterService.ObtenerMaestroProductosAsync(conPaginacion:false, page:1);
            return result.Success ? Results.Ok(result) : Results.BadRequest(result.Errors);
        });

        app.MapGet("/maestroproductos/get/page/{page:int}", [Authorize(AuthenticationSchemes = "Bearer")]async (IMaestroProductosService productMasterService, [FromRoute] int page = 1) =>
        {
            // The int constraint keeps a non-numeric page segment from matching this route; apart
            // from conPaginacion being true, the call is the same as in the unpaginated route.
            var result = await productMasterService.ObtenerMaestroProductosAsync(conPaginacion: true, page);
            return result.Success ? Results.Ok(result) : Results.BadRequest(result.Errors);
        });
    }
}
