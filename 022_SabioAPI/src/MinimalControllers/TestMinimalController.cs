/*
 * Registers GET /test with no authorization. It calls ITestService.RealizarTest synchronously and
 * returns 400 with the Errors when Success is false, otherwise 200 with the full response.
 */
using Microsoft.AspNetCore.Mvc;
using SabioAPI.DTOs.Test;
using SabioAPI.Interfaces;

namespace SabioAPI.MinimalControllers
{
    public class TestMinimalController
    {
        public static void Map(WebApplication app)
        {
            app.MapGet("/test", (ITestService testService) =>
            {
                ObtenerTestResponseDTO response = testService.RealizarTest();

                if (!response.Success)
                {
                    return Results.BadRequest(response.Errors);
                }

                return Results.Ok(response);
            });
        }
    }
}
