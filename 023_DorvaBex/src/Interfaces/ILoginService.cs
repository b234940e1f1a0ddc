/*
 * Contract that exchanges a LoginDTO for an AuthenticationResponseDTO, asynchronously.
 */
namespace DorvaBex.Interfaces
{
    public interface ILoginService
    {
        Task<AuthenticationResponseDTO> Login(LoginDTO dto);
    }
}
