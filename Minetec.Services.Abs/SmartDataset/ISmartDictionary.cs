using System.Collections.Generic;

namespace Minetec.Common
{
    /// <summary>Read access to items kept by name.</summary>
    public interface ISmartDictionaryUse<T> : IEnumerable<T>
    {
        T this[string name] { get; }
        bool Contains(string name);
        int Count { get; }
        bool Empty { get; }
    }

    /// <summary>Items kept by name, with add and remove.</summary>
    public interface ISmartDictionary<T> : ISmartDictionaryUse<T>
    {
        T Add(string name);
        void AddRange(IEnumerable<T> collection);
        void Clear();
        void Remove(string name);
    }
}
