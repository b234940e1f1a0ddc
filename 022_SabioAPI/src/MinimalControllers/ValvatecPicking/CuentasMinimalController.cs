/*
 * Maps the Bearer-protected account routes: list all, list clients, get by id, create, update and
 * delete. Every handler calls ICuentasService synchronously and turns a false Success into 400
 * with only the Errors. Reads and modifications return 200 on success. Creation returns 201.
 */
using Microsoft.AspNetCore.Mvc;
using SabioAPI.Controllers;
using SabioAPI.DTOs.DTOModels;
using SabioAPI.DTOs.Cuentas;
using SabioAPI.Interfaces;
using System.Net;

namespace SabioAPI.MinimalControllers.ValvatecPicking
{
    public static class CuentasMinimalController
    {
        public static void Map(WebApplication app)
        {
            app.MapGet("/cuenta/get", [Microsoft.AspNetCore.Authorization.Authorize(AuthenticationSchemes = "Bearer")] ([FromServices] ICuentasService cuentasService) =>
            {
                ObtenerCuentasResponseDTO response = cuentasService.ObtenerCuentas();

                if(!response.Success)
                {
                    return Results.BadRequest(response.Errors);
                }

                return Results.Ok(response);
            });

            // Clients come back in the same ObtenerCuentasResponseDTO shape as the full account
            // list, so callers can parse both routes the same way.
            app.MapGet("/cuenta/clientes/get", [Microsoft.AspNetCore.Authorization.Authorize(AuthenticationSchemes = "Bearer")] ([FromServices] ICuentasService cuentasService) =>
            {
                ObtenerCuentasResponseDTO response = cuentasService.ObtenerClientes();

                if (!response.Success)
                {
                    return Results.BadRequest(response.Errors);
                }

                return Results.Ok(response);
            });

            // The :int constraint makes a non-numeric id fail to match, so it never reaches
            // ObtenerCuenta. The id is taken from the route by name.
            app.MapGet("/cuenta/get/{id:int}", [Microsoft.AspNetCore.Authorization.Authorize(AuthenticationSchemes = "Bearer")] (int id, [FromServices] ICuentasService cuentasService) =>
            {
                ObtenerCuentasResponseDTO response = cuentasService.ObtenerCuenta(id);

                if (!response.Success)
                {
                    return Results.BadRequest(response.Errors);
                }

                return Results.Ok(response);
            });

            // The CuentaDTO is read from the JSON body and passed to RegistrarCuenta unchanged.
            app.MapPost("/cuenta/post", [Microsoft.AspNetCore.Authorization.Authorize(AuthenticationSchemes = "Bearer")] ([FromBody] CuentaDTO cuenta, [FromServices] ICuentasService cuentasService) =>
            {
                ResponseModelDTO response = cuentasService.RegistrarCuenta(cuenta);

                if(!response.Success)
                {
                    return Results.BadRequest(response.Errors);
                }

                // On success the response is 201. Its Location header is the literal "/post", and
                // the body is the ResponseModelDTO.
                return Results.Created("/post", response);
            });

            // Update takes the same CuentaDTO body shape as creation but answers 200 instead of
            // 201.
            app.MapPut("/cuenta/put", [Microsoft.AspNetCore.Authorization.Authorize(AuthenticationSchemes = "Bearer")] ([FromBody] CuentaDTO cuenta, [FromServices] ICuentasService cuentasService) =>
            {
                ResponseModelDTO response = cuentasService.ModificarCuenta(cuenta);

                if (!response.Success)
                {
                    return Results.BadRequest(response.Errors);
                }

                return Results.Ok(response);
            });

            // The id comes from the route with an int constraint, like the single-account GET.
            app.MapDelete("/cuenta/delete/{id:int}", [Microsoft.AspNetCore.Authorization.Authorize(AuthenticationSchemes = "Bearer")] (int id, [FromServices] ICuentasService cuentasService) =>
            {
                ResponseModelDTO response = cuentasService.BorrarCuenta(id);

                if (!response.Success)
                {
                    return Results.BadRequest(response.Errors);
                }

                return Results.Ok(response);
            });
        }
    }
}
