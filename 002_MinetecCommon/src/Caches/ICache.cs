using System;
using System.Collections.Generic;

namespace Minetec.Common.Caches
{
    /// <summary>Propriétés communes à tous les caches.</summary>
    public interface ICache
    {
        string CacheName { get; }
        /// <summary>0 : pas de limite.</summary>
        long Capacity { get; set; }
        long Count { get; }
        int Threshold { get; set; }
        /// <summary>Pourcentage d'accès trouvés en cache.</summary>
        double HitRatio { get; }
        object Lock { get; }
    }

    /// <summary>Cache d'objets <see cref="ICacheable"/> rangés sous leur propre clé.</summary>
    public interface ICache<T> : ICache
    {
        T Get(T key);
        void Put(T keyValue);
        bool TryGet(T key, out T value);
        bool Exists(T key);
        IEnumerable<T> KeysValues { get; }
        void Remove(T key);
        void Clear();
    }

    /// <summary>Cache clé / valeur.</summary>
    public interface ICache<K, V> : ICache
    {
        V Get(K key);
        bool TryGet(K key, out V value);
        bool Exists(K key);
        void Put(K key, V value);
        IEnumerable<K> Keys { get; }
        IEnumerable<V> Values { get; }
        void Remove(K key);
        void Clear();
    }

    /// <summary>Objet qui porte sa clé et le nom du cache où il est rangé.</summary>
    public interface ICacheable
    {
        object Key { get; }
        string CacheName { get; }
    }

    /// <summary>Fonction de chargement d'une valeur absente du cache.</summary>
    public delegate bool TryGetDelegate<K, V>(K key, out V value);

    public enum CacheTypeEnum
    {
        Dictionary,
        Lru
    }

    /// <summary>Levé quand un LruCache est plein ; ProposedKey (la moins récemment utilisée) peut être remplacée.</summary>
    public class CacheCapacityReachedEventArg<K> : EventArgs
    {
        public CacheCapacityReachedEventArg(K proposedKey)
        {
            ProposedKey = proposedKey;
        }

        public K ProposedKey { get; set; }
    }
}
