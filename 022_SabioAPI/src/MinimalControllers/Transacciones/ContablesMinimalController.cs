/*
 * Maps three Bearer-protected routes for accounting movements: insert by POST, delete by DELETE,
 * and annul by PUT. Each handler makes one synchronous call to IContablesService and treats the
 * returned ResponseModelDTO the same way. It returns 400 with only the Errors when Success is
 * false, otherwise 200 with the whole response.
 */
using Microsoft.AspNetCore.Mvc;
using SabioAPI.DTOs.DTOModels;
using SabioAPI.DTOs.Transacciones;
using SabioAPI.Interfaces.Transacciones;
using System.Net;

namespace SabioAPI.MinimalControllers.Transacciones
{
    public class ContablesMinimalController
    {
        public static void Map(WebApplication app)
        {
            // The whole TransacContableDTO is bound from the JSON body and passed to the service
            // unchanged.
            app.MapPost("/contable/insert", [Microsoft.AspNetCore.Authorization.Authorize(AuthenticationSchemes = "Bearer")] ([FromBody] TransacContableDTO dto, IContablesService contablesService) =>
            {

                ResponseModelDTO response = contablesService.InsertarMovimientoContable(dto);

                if (!response.Success)
                {
                    return Results.BadRequest(response.Errors);
                }

                return Results.Ok(response);
            });

            // The body binds to a plain string, so the client must send a quoted JSON string
            // literal rather than an object. The annul route below works the same way.
            app.MapDelete("/contable/eliminar", [Microsoft.AspNetCore.Authorization.Authorize(AuthenticationSchemes = "Bearer")] ([FromBody] string dto, IContablesService contablesService) =>
            {

                ResponseModelDTO response = contablesService.EliminarMovimientoContable(dto);

                if (!response.Success)
                {
                    return Results.BadRequest(response.Errors);
                }

                return Results.Ok(response);
            });

            // Annulment uses PUT with the same string-body contract as deletion.
            app.MapPut("/contable/anular", [Microsoft.AspNetCore.Authorization.Authorize(AuthenticationSchemes = "Bearer")] ([FromBody] string dto, IContablesService contablesService) =>
            {

                ResponseModelDTO response = contablesService.AnularMovimientoContable(dto);

                if (!response.Success)
                {
                    return Results.BadRequest(response.Errors);
                }

                return Results.Ok(response);
            });
        }
    }
}
