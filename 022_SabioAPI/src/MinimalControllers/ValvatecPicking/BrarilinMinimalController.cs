/*
 * Maps four Bearer-protected GET routes on IBrarilinService, each awaiting one query method and
 * returning its own response DTO type. All four use the same result rule: 400 with only Errors
 * when Success is false, otherwise 200 with the full response.
 */
using Microsoft.AspNetCore.Mvc;
using SabioAPI.Controllers;
using SabioAPI.DTOs.DTOModels;
using SabioAPI.DTOs.Brarilin;
using SabioAPI.Interfaces;
using System.Net;

namespace SabioAPI.MinimalControllers.ValvatecPicking
{
    public class BrarilinMinimalController
    {
        public static void Map(WebApplication app)
        {
            // The :int constraint keeps non-integer segments from matching this route, so they
            // never reach the handler. For example, /selectsql/7 passes 7 to GetSelectSql, while
            // /selectsql/abc does not match.
            app.MapGet("/selectsql/{idcliente:int}", [Microsoft.AspNetCore.Authorization.Authorize(AuthenticationSchemes = "Bearer")] async ([FromServices] IBrarilinService brarilinService, [FromRoute] int idcliente) =>
            {
                ObtenerSelectSqlResponseDTO response = await brarilinService.GetSelectSql(idcliente);

                if (!response.Success)
                {
                    return Results.BadRequest(response.Errors);
                }

                return Results.Ok(response);
            });

            // This route and the next two take no request input. They differ only in which service
            // method is awaited and which DTO type comes back.
            app.MapGet("/selectsql1", [Microsoft.AspNetCore.Authorization.Authorize(AuthenticationSchemes = "Bearer")] async ([FromServices] IBrarilinService brarilinService) =>
            {
                ObtenerSelectSql1ResponseDTO response = await brarilinService.GetSelectSql1();

                if (!response.Success)
                {
                    return Results.BadRequest(response.Errors);
                }

                return Results.Ok(response);
            });

            app.MapGet("/selectsql2", [Microsoft.AspNetCore.Authorization.Authorize(AuthenticationSchemes = "Bearer")] async ([FromServices] IBrarilinService brarilinService) =>
            {
                ObtenerSelectSql2ResponseDTO response = await brarilinService.GetSelectSql2();

                if (!response.Success)
                {
                    return Results.BadRequest(response.Errors);
                }

                return Results.Ok(response);
            });

            // The result is handled exactly as in the routes above.
            app.MapGet("/selectsql3", [Microsoft.AspNetCore.Authorization.Authorize(AuthenticationSchemes = "Bearer")] async ([FromServices] IBrarilinService brarilinService, HttpContext context) =>
            {
                ObtenerSelectSql3ResponseDTO response = await brarilinService.GetSelectSql3();

                if (!response.Success)
                {
                    return Results.BadRequest(response.Errors);
                }

                return Results.Ok(response);
            });
        }
    }
}
