/*
 * Holds one process-wide set of named caches reached through Current, created on first use by the
 * Singleton helper. Caches are keyed by name and created on demand as DictionaryCache instances.
 * Each stored item supplies both its cache name and its own key. One lock guards the name-to-cache
 * dictionary, while reads and writes inside a cache rely on that cache's own lock.
 */
using System.Collections.Generic;

namespace Minetec.Common.Caches
{
  /// <summary>
  /// Provide a comman global InternalCache for all Minetec software without reference modification.
  /// </summary>
  public sealed class CacheManager
  {
    private Dictionary<string, ICache<ICacheable>> _caches = new Dictionary<string, ICache<ICacheable>> ();

    private object _Lock = new object ();

    private CacheManager () { }

    private ICache<ICacheable> CreateCache (string cacheName) {
      switch (CacheTypeEnum.Dictionary) {
        case CacheTypeEnum.Lru:
          return new LruCache<ICacheable> (cacheName, 0, 0);
        case CacheTypeEnum.Dictionary:
        default:
          return new DictionaryCache<ICacheable> (cacheName);
      }
    }

    public static CacheManager Current {
      get {
        return Singleton<CacheManager, SingletonFactory<CacheManager>>.Instance;
      }
    }

    public ICache<ICacheable> GetOrCreate (ICacheable key) {
      Check.NotNull (key, "la clé ne peut être null");
      return GetOrCreate (key.CacheName);
    }

    public ICache<ICacheable> GetOrCreate (string cacheName) {
      ICache<ICacheable> cache;
      // Lookup and insertion share one lock, so two threads asking for the same new name get the
      // same cache instance.
      lock (_Lock)
        if (!_caches.TryGetValue (cacheName, out cache)) {
          cache = CreateCache (cacheName);
          _caches.Add (cacheName, cache);
        }
      return cache;
    }

    public ICache<ICacheable> Get (string cacheName) {
      ICache<ICacheable> cache = null;
      lock (_Lock)
        _caches.TryGetValue (cacheName, out cache);
      return cache;
    }

    public IEnumerable<ICache<ICacheable>> GetAll () {
      // Copies the values under the lock, so callers can enumerate the result while other threads
      // add caches.
      lock (_Lock)
        return new List<ICache<ICacheable>> (_caches.Values);
    }

    public ICacheable GetValue (ICacheable key) {
      // Creates the cache if it is missing, unlike TryGetValue, which never creates one.
      return GetOrCreate (key).Get (key);
    }

    public bool TryGetValue (ICacheable key, out ICacheable value) {
      value = null;
      ICache<ICacheable> cache = Get (key.CacheName);
      if (cache != null) {
        return cache.TryGet (key, out value);
      }

      return false;
    }

    public bool TryGetValue<Out> (ICacheable key, out Out value) where Out : ICacheable {
      value = default (Out);
      ICacheable result;
      if (TryGetValue (key, out result)) {
        // Throws InvalidCastException when the stored item is not an Out.
        value = (Out) result;
        return true;
      }

      return false;
    }

    public void PutValue (ICacheable key) {
      ICache<ICacheable> cache = GetOrCreate (key);
      cache.Put (key);
    }
  }
}
