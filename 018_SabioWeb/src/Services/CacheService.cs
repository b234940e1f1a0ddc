/*
 * Wraps one injected IMemoryCache behind task-returning methods. GetOrCreateAsync reads through
 * the cache: it runs the factory only on a miss and stores the result with optional absolute and
 * sliding expirations. Plain get, set with a fixed lifetime, and remove work alongside it. All
 * methods share the same cache, so an entry written by one is visible to the others under the same
 * key.
 */
using Microsoft.Extensions.Caching.Memory;

namespace SabioWeb.Services
{
    public class CacheService : ICacheService
    {
        private readonly IMemoryCache _memoryCache;

        public CacheService(IMemoryCache memoryCache)
        {
            _memoryCache = memoryCache;
        }

        public async Task<T> GetOrCreateAsync<T>(string cacheKey, Func<Task<T>> createItem, TimeSpan? absoluteExpireTime = null, TimeSpan? slidingExpireTime = null)
        {
            // On a hit, the stored value is returned as it is and no options are touched. On a
            // miss, createItem is awaited and its result is cached before being returned.
            if (!_memoryCache.TryGetValue(cacheKey, out T cacheEntry))
            {
                cacheEntry = await createItem();
                // If neither time is given, the options carry no expiration, so the entry stays
                // until it is removed or evicted.
                var cacheEntryOptions = new MemoryCacheEntryOptions();

                if (absoluteExpireTime.HasValue)
                {
                    cacheEntryOptions.SetAbsoluteExpiration(absoluteExpireTime.Value);
                }

                if (slidingExpireTime.HasValue)
                {
                    cacheEntryOptions.SetSlidingExpiration(slidingExpireTime.Value);
                }

                _memoryCache.Set(cacheKey, cacheEntry, cacheEntryOptions);
            }

            return cacheEntry;
        }

        public Task<T> GetAsync<T>(string key)
        {
            // A miss leaves value at default(T), so callers get null or zero instead of an
            // exception.
            _memoryCache.TryGetValue(key, out T value);
            return Task.FromResult(value);
        }

        public Task SetAsync<T>(string key, T value, TimeSpan expiration)
        {
            _memoryCache.Set(key, value, expiration);
            return Task.CompletedTask;
        }

        public Task RemoveAsync(string key)
        {
            _memoryCache.Remove(key);
            return Task.CompletedTask;
        }
    }
}
