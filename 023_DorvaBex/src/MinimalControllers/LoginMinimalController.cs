/*
 * Exposes the login route: the LoginDTO from the body goes to ILoginService.Login, and the awaited
 * AuthenticationResponseDTO is returned as 200, or as 400 with only its Errors when Success is
 * false.
 */
using DorvaBex.DTOs.Login;
using DorvaBex.Interfaces;
using Microsoft.AspNetCore.Mvc;

namespace DorvaBex.MinimalControllers
{
    public class LoginMinimalController
    {
        public static void Map(WebApplication app)
        {
            app.MapPost("/cuenta/login", async (
              [FromBody] LoginDTO dto, ILoginService loginService) =>
            {
                AuthenticationResponseDTO response = await loginService.Login(dto);

                return response.Success ? Results.Ok(response) : Results.BadRequest(response.Errors);
            });

        }
    }
}
