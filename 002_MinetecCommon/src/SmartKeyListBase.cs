/*
 * Stores INameable items in a List in insertion order and adds lookup by Name on top of index
 * access. Add and Insert do not check that names are unique, so name lookups return the first
 * matching item.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Minetec.Common
{
  public class SmartKeyListBase<T> : ISmartKeyList<T> where T : INameable
  {
    private List<T> _Data = new List<T> ();

    public void Clear () {
      _Data.Clear ();
    }

    public void Add (T item) {
      _Data.Add (item);
    }

    public void AddRange (IEnumerable<T> collection) {
      _Data.AddRange (collection);
    }

    public void Insert (int index, T item) {
      _Data.Insert (index, item);
    }

    public void RemoveAt (int index) {
      _Data.RemoveAt (index);
    }

    public void Remove (T item) {
      // Removes only the first item equal to the argument, and does nothing if none is found.
      _Data.Remove (item);
    }

    #region ISmartKeyListUse implementation

    public T this [string name] {
      get {
        // Returns default(T), null for reference types, when no item has that name, rather than
        // throwing.
        return _Data.Find ((T d) => d.Name == name);
      }
    }

    public T this [int index] {
      get {
        // An index outside 0 to Count-1 throws ArgumentOutOfRangeException.
        return _Data.ElementAt (index);
      }
    }

    public bool Constains (string name) {
      return _Data.FindIndex ((T d) => d.Name == name) >= 0;
    }

    public int Count {
      get {
        return _Data.Count ();
      }
    }

    public bool Empty {
      get {
        return !_Data.Any ();
      }
    }

    #endregion ISmartKeyListUse implementation

    #region IEnumerable<T> implementation

    public IEnumerator<T> GetEnumerator () {
      return _Data.GetEnumerator ();
    }

    System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator () {
      return _Data.GetEnumerator ();
    }

    #endregion IEnumerable<T> implementation
  }
}
