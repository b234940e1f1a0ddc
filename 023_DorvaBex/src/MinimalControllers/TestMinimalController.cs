/*
 * Exposes /test, which runs ITestService.RealizarTest and returns 200 with the result or 400 with
 * its Errors; unlike the other routes, it carries no Authorize attribute.
 */
using DorvaBex.Interfaces;
using Microsoft.AspNetCore.Http;

namespace DorvaBex.MinimalControllers
{
    public class TestMinimalController
    {
        public static void Map(WebApplication app)
        {
            app.MapGet("/test", (ITestService testService) =>
            {
                var response = testService.RealizarTest();

                if(!response.Success)
                    return Results.BadRequest(response.Errors);

                return Results.Ok(response);
            });
        }
    }
}
