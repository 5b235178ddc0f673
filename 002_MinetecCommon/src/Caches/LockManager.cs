using System;
using System.Collections.Generic;
using System.Threading;

namespace Minetec.Common.Caches
{
    /// <summary>
    /// Verrous par clé : deux appels avec des clés égales (Equals) se sérialisent, le même thread peut
    /// reprendre un verrou qu'il tient. Le verrou est rendu au Dispose du résultat.
    /// </summary>
    public static class LockManager
    {
        private static readonly Dictionary<object, Entry> _Locks = new Dictionary<object, Entry>();

        private class Entry
        {
            public int Users;
        }

        public static IDisposable Lock(object key)
        {
            if (key == null)
                throw new LockManagerException("La clé du verrou est null.", "LockManager.Lock", "Fournissez une clé non nulle.");
            Entry entry;
            lock (_Locks)
            {
                if (!_Locks.TryGetValue(key, out entry))
                    _Locks.Add(key, entry = new Entry());
                entry.Users++;
            }
            Monitor.Enter(entry);
            return new Releaser(key, entry);
        }

        private class Releaser : IDisposable
        {
            private object _Key;
            private Entry _Entry;

            public Releaser(object key, Entry entry)
            {
                _Key = key;
                _Entry = entry;
            }

            public void Dispose()
            {
                if (_Entry == null) return;
                Monitor.Exit(_Entry);
                lock (_Locks)
                    if (--_Entry.Users == 0)
                        _Locks.Remove(_Key);
                _Entry = null;
            }
        }
    }
}
