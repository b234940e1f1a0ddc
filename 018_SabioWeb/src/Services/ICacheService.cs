/*
 * Async cache contract for reading, writing with an expiry, removing, or getting an entry or
 * creating it from a factory with optional absolute or sliding expiry.
 */
namespace SabioWeb.Services
{
    public interface ICacheService
    {
        Task<T> GetOrCreateAsync<T>(string cacheKey, Func<Task<T>> createItem, TimeSpan? absoluteExpireTime = null, TimeSpan? slidingExpireTime = null);

        Task<T> GetAsync<T>(string key);

        Task SetAsync<T>(string key, T value, TimeSpan expiration);

        Task RemoveAsync(string key);
    }
}
