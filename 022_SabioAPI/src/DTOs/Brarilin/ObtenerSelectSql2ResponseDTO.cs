/*
 * Response holding SelectSql2ModelDTO rows from IBrarilinService.GetSelectSql2; the list starts
 * empty rather than null.
 */
using SabioAPI.DTOs.DTOModels;

namespace SabioAPI.DTOs.Brarilin
{
    public class ObtenerSelectSql2ResponseDTO : ResponseModelDTO
    {
        public List<SelectSql2ModelDTO> selectsql2 { get; set; } = new List<SelectSql2ModelDTO>();
    }
}
