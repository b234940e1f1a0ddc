/*
 * Contract that exchanges LoginDTO credentials for an AuthenticationResponseDTO.
 */
using SabioAPI.DTOs.Login;

namespace SabioAPI.Interfaces
{
    public interface ILoginService
    {
        Task<AuthenticationResponseDTO> Login(LoginDTO dto);
    }
}
