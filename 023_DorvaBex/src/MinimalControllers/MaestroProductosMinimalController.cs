/*
 * Returns the product master data for a bearer-authenticated caller. The alias and user from the
 * principal go to ObtenerMaestroProductosAsync, and the result becomes 200 with the full response
 * or 400 with only its Errors.
 */
using DorvaBex.DTOs.MaestroProductos;
using DorvaBex.Extensions;
using DorvaBex.Interfaces;
using Microsoft.AspNetCore.Authorization;

namespace DorvaBex.MinimalControllers
{
    public class MaestroProductosMinimalController
    {
        public static void Map(WebApplication app)
        {
            app.MapGet("/maestroproductos/get", [Authorize(AuthenticationSchemes = "Bearer")] async (
               IMaestroProductosService productMasterService, HttpContext context) =>
            {
                ObtenerMaestroProductosResponseDTO response = await productMasterService.ObtenerMaestroProductosAsync(context.User.GetAlias(), context.User.GetUser());

                return response.Success ? Results.Ok(response) : Results.BadRequest(response.Errors);
            });

        }
    }
}
