/*
 * Response holding SelectSql3ModelDTO rows from IBrarilinService.GetSelectSql3; the list starts
 * empty rather than null.
 */
using SabioAPI.DTOs.DTOModels;

namespace SabioAPI.DTOs.Brarilin
{
    public class ObtenerSelectSql3ResponseDTO : ResponseModelDTO
    {
        public List<SelectSql3ModelDTO> selectsql3 { get; set; } = new List<SelectSql3ModelDTO>();
    }
}
