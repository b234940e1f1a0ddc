/*
 * Exposes one Bearer-protected POST route for stock provisioning. It awaits
 * IAprovisionamientoService.AprovisionarAsync with the EnviarAprovisionamientoRequestDTO taken
 * from the request body. A failed result becomes 400 with its errors, and success becomes 200 with
 * the full response.
 */
using SabioAPI.Controllers;
using SabioAPI.Interfaces;
using SabioAPI.DTOs.DTOModels;
using System.Net;
using static SabioAPI.DTOs.AprovisionamientoStock.EnviarAprovisionamientoRequestDTO;
using Microsoft.AspNetCore.Mvc;
using SabioAPI.DTOs.AprovisionamientoStock;
using SabioAPI.DTOs.MovimientoStock;

namespace SabioAPI.MinimalControllers.ValvatecPicking
{
    public class AprovisionamientoMinimalController
    {
        /// <summary>
        /// Namespace ends in ValvatecPicking although the folder is TestValvatecPicking; callers import by
        /// namespace.
        /// </summary>
        public static void Map(WebApplication app)
        {
            // FromServices resolves the service per request from dependency injection. The leading
            // underscore is only this lambda parameter's name.
            app.MapPost("/aprovisionamiento/post", [Microsoft.AspNetCore.Authorization.Authorize(AuthenticationSchemes = "Bearer")] async ([FromServices] IAprovisionamientoService _aprovisionamientoService, [FromBody] EnviarAprovisionamientoRequestDTO dto) =>
            {
                ResponseModelDTO response = await _aprovisionamientoService.AprovisionarAsync(dto);

                // On failure only the Errors collection is sent back, and the rest of the
                // ResponseModelDTO is dropped.
                if (!response.Success)
                {
                    return Results.BadRequest(response.Errors);
                }

                return Results.Ok(response);
            });
        }
    }
}
