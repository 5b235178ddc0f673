/*
 * Implements a named, unbounded cache on a Dictionary, guarded by one lock and counting lookups
 * and hits for HitRatio. The two-parameter class does the storage. The single-parameter subclass
 * stores ICacheable items under their own Key property. Its explicit ICache<T> members check the
 * item for null and then delegate to the base methods.
 */
using System.Collections.Generic;
using System.Globalization;

namespace Minetec.Common.Caches
{
  public class DictionaryCache<Key, Value> : ICache<Key, Value>
  {
    private Dictionary<Key, Value> _Cache;
    private string _CacheName;
    /// <summary>
    /// Lock returns this same object, so a caller holding it blocks Get, Put, Remove and Clear
    /// while it runs a compound operation.
    /// </summary>
    private object _Lock = new object ();
    private int _Access;
    private int _Hits;

    public DictionaryCache (string cacheName) {
      Check.ArgumentNotNullOrEmpty (cacheName, "cacheName", "le nom du cache doit être spécifié.");

      _Cache = new Dictionary<Key, Value>();
      _Access = _Hits = 0;
      _CacheName = cacheName;
    }

    #region ICache implementation

    #region ICache accessing member

    public Value Get (Key key) {
      Value value;

      // A miss still counts as an access, so Get lowers HitRatio just as TryGet does.
      if (!TryGet (key, out value))
        value = default (Value);

      return value;
    }

    public virtual bool TryGet (Key key, out Value value) {
      bool found;

      lock (_Lock)
      {
        _Access++;
        found = _Cache.TryGetValue (key, out value);

        if (found)
          _Hits++;
      }

      return found;
    }

    public virtual bool Exists (Key key) {
      return _Cache.ContainsKey (key);
    }

    public virtual void Put (Key key, Value value) {
      //Mise à jour de la valeur en cache ou mise à jour de la valeur en cache avec ajout dans le cache
      //si champs non existant
      lock (_Lock)
        _Cache [key] = value;
    }

    public IEnumerable<Key> Keys {
      get {
        {
          return _Cache.Keys;
        }
      }
    }

    public IEnumerable<Value> Values {
      get {
        {
          return _Cache.Values;
        }
      }
    }

    #endregion ICache accessing member

    #region ICache management member

    public void Clear () {
      lock (_Lock)
      {
        // Replaces the dictionary instead of emptying it and resets both counters, so HitRatio
        // restarts at 0.
        _Cache = new Dictionary<Key, Value>();
        _Access = 0;
        _Hits = 0;
      }
    }

    public virtual void Remove (Key key) {
      lock (_Lock)
        _Cache.Remove (key);
    }

    #endregion ICache management member

    #region ICache properties

    public string CacheName {
      get {
        {
          return _CacheName;
        }
      }
    }

    public long Capacity {
      get { return 0; }
      set { }
    }

    public long Count {
      get {
        return _Cache.Count;
      }
    }

    public int Threshold {
      get { {
          return 0;
        }
      }

      set { }
    }

    public double HitRatio {
      get {
        // Returned as a percentage: 3 hits over 4 accesses gives 75. With no accesses yet it is 0,
        // with no division by zero.
        return (_Access != 0 ? (double) _Hits / (double) _Access : 0) * 100;
      }
    }

    public object Lock {
      get {
        return _Lock;
      }
    }

    #endregion ICache properties

    public override string ToString () {
      return string.Format (CultureInfo.CurrentCulture, "Cache '{0}'", new object [] { _CacheName });
    }

    #endregion ICache implementation
  }

  public class DictionaryCache<T> : DictionaryCache<object, T>, ICache<T> where T : ICacheable
  {
    public DictionaryCache (string cacheName)
      : base (cacheName) { }

    /// <summary>
    /// These members are reached only through an ICache&lt;T&gt; reference; called on the class
    /// type, Get and the others take the raw object key instead.
    /// </summary>
    T ICache<T>.Get (T key) {
      Check.NotNull (key, "la clé ne peut être null");
      return base.Get (key.Key);
    }

    /// <summary>
    /// The item is stored under the Key it has at this moment; if that key later changes, lookups
    /// with the new key miss.
    /// </summary>
    void ICache<T>.Put (T keyValue) {
      Check.NotNull (keyValue, "la clé ne peut être null");
      Check.NotNull (keyValue.Key, "la clé de l'objet ICacheable ne peut être null");
      base.Put (keyValue.Key, keyValue);
    }

    bool ICache<T>.TryGet (T key, out T value) {
      Check.NotNull (key, "la clé ne peut être null");
      return base.TryGet (key.Key, out value);
    }

    bool ICache<T>.Exists (T key) {
      Check.NotNull (key, "la clé ne peut être null");
      return base.Exists (key.Key);
    }

    IEnumerable<T> ICache<T>.KeysValues {
      get {
        foreach (T value in Values)
          yield return value;
      }
    }

    void ICache<T>.Remove (T key) {
      Check.NotNull (key, "la clé ne peut être null");

      base.Remove (key.Key);
    }

    void ICache<T>.Clear () {
      base.Clear ();
    }
  }
}
