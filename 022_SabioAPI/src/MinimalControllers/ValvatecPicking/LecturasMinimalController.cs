/*
 * Accepts posted readings from Bearer-authenticated callers and hands the body DTO and the route
 * user type to the readings service, mapping its Success flag to 201 or 400.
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
using SabioAPI.DTOs.Lecturas;
using SabioAPI.Interfaces;

namespace SabioAPI.MinimalControllers.ValvatecPicking;
public static class LecturasMinimalController
{
    public static void Map(WebApplication app)
    {
        app.MapPost("/lecturas/post/{usertype:int}", [Authorize(AuthenticationSchemes = "Bearer")]async ([FromRoute] int usertype ,[FromBody] LecturaDTO dto, [FromServices] ILecturasService lecturasService) =>
        {
            // On failure only the Errors list is sent back; on success the whole result is
            // returned with the 201.
            var result = await lecturasService.SubirLecturasAsync(dto, usertype);
            return result.Success 
                ? Results.Created("/post", result) 
                : Results.BadRequest(result.Errors);
        });
    }
}
