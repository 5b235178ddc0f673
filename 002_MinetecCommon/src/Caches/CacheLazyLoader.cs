using System.Collections.Generic;

namespace Minetec.Common.Caches
{
    /// <summary>
    /// Classe spécialisée pour créer un cache directement avec une fonction qui permet de construire
    /// </summary>
    /// <typeparam name="T"></typeparam>
    public class CacheLazyLoader<T> : ICache<T>
        where T : ICacheable
    {
        ICache<ICacheable> _CacheToWrap;

        TryGetDelegate<T, T> _LoadingFunction;

        Dictionary<object, object> _Lockers = new Dictionary<object, object>();

        object _LockersLock = new object();

        /// <summary>
        /// Constructeur avec l'instance du cache à emballer
        /// </summary>
        /// <param name="cacheToWrap"></param>
        public CacheLazyLoader(ICache<ICacheable> cacheToWrap, TryGetDelegate<T, T> loadingFunction)
        {
            Check.NotNull(loadingFunction, "la fonction qui permet de remplir le cache est null");
            _LoadingFunction = loadingFunction;
            _CacheToWrap = cacheToWrap;
        }

        string _CacheName = null;

        /// <summary>
        ///  Constructeur avec le nom du cache à emballer
        /// </summary>
        /// <param name="cacheName"></param>
        public CacheLazyLoader(TryGetDelegate<T, T> loadingFunction, string cacheName)
            : this(null, loadingFunction)
        {
            Check.NotNull(cacheName, "le nom du cache doit être fourni, il sert à l'instanciation tardive d'un cache");
            _CacheName = cacheName;
            _LoadingFunction = loadingFunction;
            _CacheToWrap = null;
        }

        /// <summary>
        /// Retourne le cache à envelloper (si besoin on créé l'instance de ce cache)
        /// </summary>
        private ICache<ICacheable> CacheToWrap
        {
            get
            {
                if (_CacheToWrap == null)
                {
                    lock (this)
                    {
                        _CacheToWrap = CacheManager.Current.GetOrCreate(_CacheName);
                        Check.NotNull(_CacheToWrap, string.Format("Impossible de créer le cache '{0}' depuis {1}", _CacheName, GetType().FullName));
                    }
                }
                return _CacheToWrap;


            }
        }


        #region ICache<T> Members

        /// <summary>
        /// SYmétrique à TryGet
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        public T Get(T key)
        {
            T value;
            if (!TryGet(key, out value))
                value = default(T);
            return value;
        }

        /// <summary>
        /// Enregistre à la clef specifiée
        /// </summary>
        /// <param name="key"></param>
        /// <param name="value"></param>
        public void Put(T keyValue)
        {
            CacheToWrap.Put(keyValue);
        }

        /// <summary>
        /// Retourne l'entrée du cache à partir de sa clef, en la chargeant si besoin
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        public bool TryGet(T key, out T value)
        {
            ICacheable item;
            if (!CacheToWrap.TryGet(key, out item))
            {
                // l'élement n'est pas dans le cache, on l'ajoute
                using (LockManager.Lock(key.Key))
                {
                    // le regarder 2 fois pour etre sur que rien ne s'est passé entre temps
                    if (!CacheToWrap.TryGet(key, out item))
                    {
                        if (_LoadingFunction(key, out value))
                        {
                            Put(value);
                            return true;
                        }
                    }
                    else
                    {
                        // l'objet à été entre temps mis dans le cache, on le retourne
                        value = (T)item;
                        return true;
                    }
                }
                return false;
            }
            else
            {
                value = (T)item;
                return true;
            }
        }
        /// <summary>
        /// retourne True si la clef existe
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        public bool Exists(T keyValue)
        {
            return CacheToWrap.Exists(keyValue);

        }


        /// <summary>
        /// Retourne toutes les valeurs du cache
        /// </summary>
        public IEnumerable<T> KeysValues
        {
            get
            {
                foreach (ICacheable keyvalue in CacheToWrap.KeysValues)
                    yield return (T)keyvalue;
            }
        }
        #endregion
        /// <summary>
        /// Retire une entrée du cache à partir de sa clef
        /// </summary>
        /// <param name="key"></param>
        public void Remove(T key)
        {
            CacheToWrap.Remove(key);
        }
        /// <summary>
        /// Videz le cache
        /// </summary>
        public void Clear()
        {
            CacheToWrap.Clear();
        }

        /// <summary>
        /// retourne le nom du cache
        /// </summary>
        public string CacheName
        {
            get { return CacheToWrap.CacheName; }
        }
        /// <summary>
        ///  retourne la capacité du cache 
        /// </summary>
        public long Capacity
        {
            get
            {
                return CacheToWrap.Capacity;
            }
            set
            {
                CacheToWrap.Capacity = value;
            }
        }
        /// <summary>
        /// retourne le nombre de clef dans le cache
        /// </summary>
        public long Count
        {
            get { return CacheToWrap.Count; }
        }
        /// <summary>
        /// retourne la limite de remplissage du cache
        /// </summary>
        public int Threshold
        {
            get
            {
                return CacheToWrap.Threshold;
            }
            set
            {
                CacheToWrap.Threshold = value;
            }
        }

        /// <summary>
        /// retourne le ratio de valeur en cache vs valeur non en cache
        /// </summary>
        public double HitRatio
        {
            get { return CacheToWrap.HitRatio; }
        }
        /// <summary>
        /// retourne un objet permettant de verrouiller le cache pour interdire l'ecriture dans le cache
        /// </summary>
        public object Lock
        {
            get { return CacheToWrap.Lock; }
        }
    }
}
