/*
 * Contract for checking that a business id exists and for finding a business id from an alias.
 */
namespace SabioAPI.Interfaces
{
    public interface IBusinessService
    {
        Task<bool> ExistBusinessAsync(int id);
        Task<int> GetBusinessIdAsync(string Alias);
    }
}
