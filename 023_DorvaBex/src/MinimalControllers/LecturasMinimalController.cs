/*
 * Accepts a LecturaDTO in the request body from a bearer-authenticated caller and passes it, with
 * the caller's alias and user, to SubirLecturasAsync. The awaited result becomes 201 with the
 * whole response, or 400 with only its Errors.
 */
using DorvaBex.DTOs.DTOModels;
using DorvaBex.DTOs.Lecturas;
using DorvaBex.Extensions;
using DorvaBex.Interfaces;
using Microsoft.AspNetCore.Authorization;
using Microsoft.AspNetCore.Mvc;

namespace DorvaBex.MinimalControllers
{
    public static class LecturasMinimalController
    {
        public static void Map(WebApplication app)
        {
            app.MapPost("/lecturas/post", [Authorize(AuthenticationSchemes = "Bearer")] async (
                [FromBody] LecturaDTO dto, [FromServices] ILecturasService lecturasService, HttpContext context) =>
            {
                ResponseModelDTO response = await lecturasService.SubirLecturasAsync(dto, context.User.GetAlias(), context.User.GetUser());

                // The Location value is the fixed string "/post".
                return response.Success ? Results.Created("/post", response) : Results.BadRequest(response.Errors);
            });

        }
    }
}
