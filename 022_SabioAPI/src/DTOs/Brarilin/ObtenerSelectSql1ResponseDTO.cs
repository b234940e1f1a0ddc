/*
 * Response holding SelectSql1ModelDTO rows from IBrarilinService.GetSelectSql1; the list starts
 * empty rather than null.
 */
using SabioAPI.DTOs.DTOModels;

namespace SabioAPI.DTOs.Brarilin
{
    public class ObtenerSelectSql1ResponseDTO : ResponseModelDTO
    {
        public List<SelectSql1ModelDTO> selectsql1 { get; set; } = new List<SelectSql1ModelDTO>();
    }
}
