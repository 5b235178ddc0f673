using System;
using System.Collections.Generic;

namespace Minetec.Common.Caches
{
    /// <summary>
    /// Implements a capacity constrainted LRU (Least Recently Used) cache. When the
    /// cache's capacity is reached it evicts the least recently used items from the cache.
    /// </summary>
    /// <typeparam name="Key">the type of the keys.</typeparam>
    /// <typeparam name="Value">the type of the value.</typeparam>
    /// <example>
    /// LruCache&lt;Key, Value&gt; cache = new LruCache&lt;int, DateTime&gt;("name", 10, 500);
    /// cache.CapacityReached += delegate(object sender, CacheCapacityReachedEventArg&lt;Key&gt; e)
    /// {
    ///     // here you have the chance to change the key before it is remove
    ///     // due to the Cache's capacity has been reached
    ///     e.ProposedKey = /* some other key */;
    /// };
    /// </example>
    public class LruCache<Key, Value> : ICache<Key, Value>, ICache
    {
        #region Constructors

        // Why can't you... Ctor A called Ctor B by default...
        public LruCache(string cacheName)
            : this(cacheName, 0, 0)
        {
        }

        /// <summary>
        /// A capacity of 0 means no limit, and items are then never evicted.
        /// </summary>
        public LruCache(string cacheName, long capacity)
            : this(cacheName, capacity, 0)
        {
        }

        public LruCache(string cacheName, long capacity, int threshold)
        {
            Check.ArgumentNotNullOrEmpty(cacheName, "cacheName", "le nom du cache doit être spécifié.");

            _KeyedValues = new Dictionary<Key, KeyValuePair<LinkedListNode<Key>, Value>>();
            _LRU = new LinkedList<Key>();
            _Capacity = capacity;
            _Threshold = threshold;
            _Access = 0;
            _Hits = 0;
            _CacheName = cacheName;
        }

        #endregion

        #region Methods

        /// <summary>
        /// Runs only when the list already exceeds capacity plus threshold. It replays the old
        /// entries oldest first through Put, so each insert past the limit evicts the oldest
        /// replayed key and the most recent ones survive in their previous order. For example, 15
        /// items replayed with capacity 10 and threshold 0 keep the 10 newest. Hit and access
        /// counters are kept.
        /// </summary>
        private void Rebuild()
        {
            if (_Capacity > 0 && _LRU.Count > _Capacity + _Threshold)
            {
                // rebuild LRU
                LinkedList<Key> iOldLru = _LRU;
                Dictionary<Key, KeyValuePair<LinkedListNode<Key>, Value>> oldValues = _KeyedValues;
                // Put takes the same lock again, which is allowed because Monitor locks are
                // reentrant.
                lock (_Lock)
                {
                    _LRU = new LinkedList<Key>();
                    _KeyedValues = new Dictionary<Key, KeyValuePair<LinkedListNode<Key>, Value>>();

                    LinkedListNode<Key> iNode = iOldLru.First;
                    while (iNode != null)
                    {
                        Put(iNode.Value, oldValues[iNode.Value].Value);
                        iNode = iNode.Next;
                    }
                }
            }
        }

        private void DoCapacityReached()
        {
            if (_LRU.Count > 0)
            {
                // The front of the list is the least recently used key, because every access and
                // insert moves its key to the end.
                LinkedListNode<Key> iKey = _LRU.First;

                if (!(CapacityReached == null))
                {
                    // A handler may replace ProposedKey. If the replacement is not in the cache,
                    // nothing is removed and the count stays above the limit until a later Put.
                    CacheCapacityReachedEventArg<Key> iProposedKeyToRemove = new CacheCapacityReachedEventArg<Key>(iKey.Value);

                    // Give oportunity to change the removed key...
                    CapacityReached(this, iProposedKeyToRemove);

                    // Actually remove the key...
                    Remove(iProposedKeyToRemove.ProposedKey);
                }
                else
                {
                    Remove(iKey.Value);
                }
            }
        }

        public Value Get(Key key)
        {
            Value iValue;
            if (!TryGet(key, out iValue))
                iValue = default(Value);
            return iValue;
        }

        /// <summary>
        /// Every call counts as an access and only a found key counts as a hit, which together feed
        /// HitRatio.
        /// </summary>
        public virtual bool TryGet(Key key, out Value value)
        {
            lock (_Lock)
            {
                value = default(Value);

                ++_Access;

                KeyValuePair<LinkedListNode<Key>, Value> iLruNode;
                bool iFound = _KeyedValues.TryGetValue(key, out iLruNode);

                if (iFound)
                {
                    value = iLruNode.Value;

                    // Make this key the most-recently-used item...
                    _LRU.Remove(iLruNode.Key);
                    // The node removed on the previous line is detached, so it can be appended
                    // again without allocating a new one.
                    _LRU.AddLast(iLruNode.Key);

                    ++_Hits;
                }

                return iFound;
            }

        }

        public bool Exists(Key key)
        {
            return _KeyedValues.ContainsKey(key);
        }

        public virtual void Put(Key key, Value value)
        {
            lock (_Lock)
            {
                // Post-condition:
                // Make sure we don't already have an existing value
                // for this key in the cache. We need to remove
                // it otherwise we would have a dangling pointer 
                // in the _LRU linked list, which serves to
                // track the LRU and also to identify who is the 
                // Nth most recently used item .
                KeyValuePair<LinkedListNode<Key>, Value> iOldLruNode;
                if (_KeyedValues.TryGetValue(key, out iOldLruNode))
                {
                    _LRU.Remove(iOldLruNode.Key);
                    _KeyedValues.Remove(key);
                }

                // It is now the most recently used item...
                iOldLruNode = new KeyValuePair<LinkedListNode<Key>, Value>(new LinkedListNode<Key>(key), value);
                _KeyedValues[key] = iOldLruNode;
                _LRU.AddLast(iOldLruNode.Key);

                // Eviction starts only once the count exceeds capacity plus threshold and removes
                // one key per Put. For example, with capacity 10 and threshold 5 the cache grows
                // to 15 and then stays there.
                if (_Capacity > 0 && _LRU.Count > _Capacity + _Threshold)
                {
                    // YES...capacity reached, evict least recently
                    // used item.
                    DoCapacityReached();
                }
            }


        }

        #endregion

        #region Properties
        /// <summary>
        /// Gets the keys of the items currently stored in the cache.
        /// </summary>
        public IEnumerable<Key> Keys
        {
            // Enumerates in dictionary order, not in least recently used order.
            get { return _KeyedValues.Keys; }
        }

        /// <summary>
        /// Gets the values of the items currently stored in the cache.
        /// </summary>
        public IEnumerable<Value> Values
        {
            get { foreach (KeyValuePair<LinkedListNode<Key>, Value> kv in _KeyedValues.Values) yield return kv.Value; }
        }


        public void Clear()
        {
            lock (_Lock)
            {
                _KeyedValues.Clear();
                _LRU.Clear();
                _Hits = 0;
                _Access = 0;
            }
        }

        public virtual void Remove(Key key)
        {
            lock (_Lock)
            {
                KeyValuePair<LinkedListNode<Key>, Value> iLru;
                if (_KeyedValues.TryGetValue(key, out iLru))
                {
                    _LRU.Remove(iLru.Key);
                    _KeyedValues.Remove(key);
                }
            }
        }


        public string CacheName
        {
            get { return _CacheName; }
        }

        /// <summary>
        /// gets ou sets la capacity du cache ou 0 si pas de limite
        /// </summary>
        public long Capacity
        {
            get { return _Capacity; }
            set
            {
                if (value != _Capacity)
                {
                    // Changing the capacity can evict entries immediately and raise
                    // CapacityReached through Rebuild.
                    Check.IsTrue(value >= 0, "La capacité doit être >= 0");
                    _Capacity = value;
                    Rebuild();
                }
            }
        }

        public long Count { get { return _KeyedValues.Count; } }

        public int Threshold
        {
            get { return _Threshold; }
            set
            {
                if (_Threshold != value)
                {
                    // Threshold must lie between 0 and Capacity, so with Capacity at 0 the only
                    // accepted threshold is 0.
                    Check.IsTrue(value >= 0 && !(value > Capacity), "Threshold doit être compris entre 0 et 'Capacity'");
                    _Threshold = value;
                    Rebuild();
                }
            }
        }

        /// <summary>
        /// Returned as a percentage, for example 3 hits in 4 accesses gives 75.
        /// </summary>
        public double HitRatio { get { return (_Access != 0 ? (double)_Hits / (double)_Access : 0.0D) * 100; } }

        /// <summary>
        /// Exposes the internal monitor so callers can hold it across several cache calls.
        /// </summary>
        public object Lock { get { return (object)_Lock; } }

        #endregion

        #region Internals
        private long _Capacity = 0;
        private string _CacheName;
        private int _Threshold = 0;
        private int _Access;
        private int _Hits;
        private object _Lock = new object();

        private Dictionary<Key, KeyValuePair<LinkedListNode<Key>, Value>> _KeyedValues;
        private LinkedList<Key> _LRU;

        #endregion

        /// <summary>
        /// Raised when this cache has reached its capacity.
        /// </summary>
        public event EventHandler<CacheCapacityReachedEventArg<Key>> CapacityReached;

    }

    /// <summary>
    /// Each ICacheable item is stored under its own Key, so a lookup with any T carrying an equal
    /// Key returns the stored item.
    /// </summary>
    public class LruCache<T> : LruCache<object, T>, ICache<T>, ICache
    where T : ICacheable
    {
        #region Constructors

        // Why can't you... Ctor A called Ctor B by default...
        public LruCache(string cacheName)
            : base(cacheName)
        {
        }

        public LruCache(string cacheName, long capacity)
            : base(cacheName, capacity, 0)
        {
        }

        public LruCache(string cacheName, long capacity, int threshold)
            : base(cacheName, capacity, threshold)
        {
        }

        #endregion

        T ICache<T>.Get(T key)
        {
            Check.NotNull(key, "la clé ne peut être null");
            return Get(key.Key);
        }

        void ICache<T>.Put(T keyValue)
        {
            Check.NotNull(keyValue, "la clé ne peut être null");
            Check.NotNull(keyValue.Key, "la clé de l'objet ICacheable ne peut être null");
            base.Put(keyValue.Key, keyValue);
        }

        bool ICache<T>.TryGet(T key, out T value)
        {
            Check.NotNull(key, "la clé ne peut être null");
            return base.TryGet(key.Key, out value);
        }

        bool ICache<T>.Exists(T key)
        {
            Check.NotNull(key, "la clé ne peut être null");
            return Exists(key.Key);
        }

        IEnumerable<T> ICache<T>.KeysValues { get { return Values; } }


        void ICache<T>.Remove(T key)
        {
            Check.NotNull(key, "la clé ne peut être null");
            base.Remove(key.Key);
        }

        void ICache<T>.Clear()
        {
            Clear();
        }

    }
}
