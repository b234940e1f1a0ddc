/*
 * Exposes bearer-protected HTTP endpoints that list, fetch, create, update and delete cuentas,
 * each passing its work to ICuentasService. Every handler sends any route id or body together with
 * the caller's alias and user, read from the authenticated principal through GetAlias and GetUser.
 * It then turns the service's Success flag into a result: 400 with only the Errors collection on
 * failure, otherwise 200, or 201 for creation.
 */
using DorvaBex.DTOs.Cuentas;
using DorvaBex.DTOs.DTOModels;
using DorvaBex.Extensions;
using DorvaBex.Interfaces;
using Microsoft.AspNetCore.Authorization;
using Microsoft.AspNetCore.Mvc;

namespace DorvaBex.MinimalControllers
{
    public static class CuentasMinimalController
    {
        /// <summary>
        /// Registers the five routes on app. Call it once while the application is being
        /// configured, because a second call adds duplicate routes and makes matching ambiguous.
        /// </summary>
        public static void Map(WebApplication app)
        {
            // A request without a valid token for the Bearer scheme is rejected before the handler
            // runs, so GetAlias and GetUser work on an authenticated principal.
            app.MapGet("/cuenta/get", [Authorize(AuthenticationSchemes = "Bearer")] (
                [FromServices] ICuentasService cuentasService, HttpContext context) =>
            {
                ObtenerCuentasResponseDTO response = cuentasService.ObtenerCuentas(context.User.GetAlias(), context.User.GetUser());
                if (!response.Success)
                    return Results.BadRequest(response.Errors);

                return Results.Ok(response);
            });

            // Because of the int constraint, /cuenta/get/7 binds id = 7, while /cuenta/get/abc
            // matches no route and gets 404 rather than 400.
            app.MapGet("/cuenta/get/{id:int}", [Authorize(AuthenticationSchemes = "Bearer")] (
                int id, [FromServices] ICuentasService cuentasService, HttpContext context) =>
            {
                ObtenerCuentasResponseDTO response = cuentasService.ObtenerCuenta(id, context.User.GetAlias(), context.User.GetUser());
                if (!response.Success)
                    return Results.BadRequest(response.Errors);

                return Results.Ok(response);
            });

            app.MapPost("/cuenta/post", [Authorize(AuthenticationSchemes = "Bearer")] (
                [FromBody] CuentaDTO cuenta, [FromServices] ICuentasService cuentasService, HttpContext context) =>
            {
                ResponseModelDTO response = cuentasService.RegistrarCuenta(cuenta, context.User.GetAlias(), context.User.GetUser());
                if (!response.Success)
                    return Results.BadRequest(response.Errors);

                // The Location header is the literal "/post", not a path built from the new
                // cuenta.
                return Results.Created("/post", response);
            });

            // No id comes from the route, so the service must identify the cuenta to change from
            // the CuentaDTO body alone.
            app.MapPut("/cuenta/put", [Authorize(AuthenticationSchemes = "Bearer")] (
                [FromBody] CuentaDTO cuenta, [FromServices] ICuentasService cuentasService, HttpContext context) =>
            {
                ResponseModelDTO response = cuentasService.ModificarCuenta(cuenta, context.User.GetAlias(), context.User.GetUser());
                if (!response.Success)
                    return Results.BadRequest(response.Errors);

                return Results.Ok(response);
            });

            app.MapDelete("/cuenta/delete/{id:int}", [Authorize(AuthenticationSchemes = "Bearer")] (
                int id, [FromServices] ICuentasService cuentasService, HttpContext context) =>
            {
                ResponseModelDTO response = cuentasService.BorrarCuenta(id, context.User.GetAlias(), context.User.GetUser());
                if (!response.Success)
                    return Results.BadRequest(response.Errors);

                return Results.Ok(response);
            });
        }
    }
}
