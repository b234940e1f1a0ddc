/*
 * Response holding one SelectSqlModelDTO from IBrarilinService.GetSelectSql; it stays null until
 * set.
 */
using SabioAPI.DTOs.DTOModels;

namespace SabioAPI.DTOs.Brarilin
{
    public class ObtenerSelectSqlResponseDTO : ResponseModelDTO
    {
        public SelectSqlModelDTO selectsql { get; set; }
    }
}
