/*
 * Contract that uploads one LecturaDTO for an alias and user.
 */
namespace DorvaBex.Interfaces
{
    public interface ILecturasService
    {
        Task<ResponseModelDTO> SubirLecturasAsync(LecturaDTO dto, string alias, string user);
    }
}
