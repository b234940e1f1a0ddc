/*
 * Registers a POST login route with no authorization attribute. It binds a LoginDTO from the JSON
 * body, awaits ILoginService.Login, and returns 200 with the whole response or 400 with only its
 * Errors.
 */
using Microsoft.AspNetCore.Mvc;
using SabioAPI.DTOs.Login;
using SabioAPI.Interfaces;

namespace SabioAPI.MinimalControllers
{
    public class LoginMinimalController
    {
        public static void Map(WebApplication app)
        {
            app.MapPost("/cuenta/login", async ([FromBody] LoginDTO dto, ILoginService loginService) =>
            {
                AuthenticationResponseDTO response = await loginService.Login(dto);

                if (response.Success)
                {
                    return Results.Ok(response);
                }

                // A failed login returns only the Errors collection, so the other fields of the
                // response never reach the client.
                return Results.BadRequest(response.Errors);
            });
        }
    }
}
