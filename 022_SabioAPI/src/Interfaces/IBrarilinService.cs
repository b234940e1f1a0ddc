/*
 * Four asynchronous queries. GetSelectSql takes an idcliente and returns a single record, while
 * the numbered variants take no arguments and return lists.
 */
using SabioAPI.DTOs.Brarilin;

namespace SabioAPI.Interfaces
{
    public interface IBrarilinService
    {
        Task<ObtenerSelectSqlResponseDTO> GetSelectSql(int idcliente);
        Task<ObtenerSelectSql1ResponseDTO> GetSelectSql1();
        Task<ObtenerSelectSql2ResponseDTO> GetSelectSql2();
        Task<ObtenerSelectSql3ResponseDTO> GetSelectSql3();
    }
}
