/*
 * Keeps ISmartData items keyed by Id in one of two modes. While connected, Add stores the caller's
 * own instance for a new Id and leaves an existing Id untouched. Once Disconnect has run, the
 * stack holds only its own clones: new items are added as clones made with CloneAndKeepParent, and
 * for a known Id the value is written into the stored entry through
 * ISmartDataAdmin.InternalSetValue. GetHashCode caches an XOR of the entries' hash codes, and Add
 * and Disconnect reset that cache.
 */
using System.Collections;
using System.Collections.Generic;

namespace Minetec.SmartDataset
{
    internal class SmartDataStack : IEnumerable<ISmartData>
    {
        public SmartDataStack()
            : this(true)
        { }
        #region members

        private Dictionary<string, ISmartData> _Data = new Dictionary<string, ISmartData>();

        /// <summary>
        /// Cached XOR of the entries' hash codes; zero means it has not been computed yet.
        /// </summary>
        private int _HashCode = 0;

        /// <summary>
        /// When true, Add keeps the caller's instances; when false, the stack holds clones it owns.
        /// </summary>
        private bool _IsConnected = true;

        #endregion

        #region ctor

        public SmartDataStack(bool isConnected)
        {
            _IsConnected = isConnected;
        }
        #endregion
        #region methods

        #region sur this


        /// <summary>
        /// Example: entries hashing to 6 and 3 give 6 ^ 3 = 5, which is kept until Add or
        /// Disconnect sets the cache back to zero.
        /// </summary>
        public override int GetHashCode()
        {
            if (_HashCode == 0)
            {
                foreach (ISmartData e in _Data.Values)
                    _HashCode ^= e.GetHashCode();
            }
            return _HashCode;
        }

        public int Count
        {
            get { return _Data.Count; }
        }

        public void Clear()
        {
            _Data.Clear();
        }

        /// <summary>
        /// Equal counts plus every entry of the other stack being found under the same Id and equal
        /// to it means both key sets match, since Ids are dictionary keys and so are unique.
        /// </summary>
        public bool Equals(SmartDataStack smartDataStack)
        {
            if (_Data.Count != smartDataStack.Count)
                return false;

            foreach (ISmartData e in smartDataStack)
            {
                if (_Data.ContainsKey(e.Id))
                {
                    ISmartData fromKeys = _Data[e.Id];
                    if (fromKeys == null || !e.Equals(fromKeys))
                        return false;
                }
                else
                    return false;
            }

            return true;
        }

        #endregion

        #region propriétés

        public bool IsConnected
        {
            get { return this._IsConnected; }
        }

        #endregion

        #region sur la collection _Data

        /// <summary>
        /// Swaps each stored entry for its Clone, so later Adds on the disconnected stack no longer
        /// touch the objects that were added while connected.
        /// </summary>
        public void Disconnect()
        {
            Dictionary<string, ISmartData> deconnected = new Dictionary<string, ISmartData>();

            foreach (var item in _Data)
            {
                deconnected.Add(item.Key, item.Value.Clone());
            }

            _Data = deconnected;
            _IsConnected = false;
            _HashCode = 0;
        }

        public ISmartData Add(ISmartData smartData)
        {
            return Add(smartData, null);
        }

        /// <summary>
        /// Example on a disconnected stack holding A with value 1: Add(another A with value 2) sets
        /// the stored A to 2 and returns the stored A, not the argument; passing newValue 7 sets 7
        /// instead.
        /// </summary>
        public ISmartData Add(ISmartData smartData, object newValue)
        {
            ISmartData returnedSmartData = null;
            // On a connected stack, an Id that is already present changes nothing and the method
            // returns null.
            if (_Data.ContainsKey(smartData.Id))
            {
                if (!this._IsConnected)
                {
                    returnedSmartData = _Data[smartData.Id];
                    if (newValue == null)
                        (returnedSmartData as ISmartDataAdmin).InternalSetValue(smartData.Value, false);
                    else
                        (returnedSmartData as ISmartDataAdmin).InternalSetValue(newValue, false);
                }
            }
            else
            {
                // On a connected stack, a new Id is stored as the very instance the caller passed
                // in.
                if (this._IsConnected)
                {
                    _Data.Add(smartData.Id, smartData);
                    returnedSmartData = smartData;
                }
                else 
                {
                    // On a disconnected stack, a new Id is stored as a clone, seeded with newValue
                    // when one is given; the argument is cast to SmartData for this, so it must be
                    // one.
                    if (newValue == null)
                        returnedSmartData = (smartData as SmartData).CloneAndKeepParent() ;
                    else
                    {
                        returnedSmartData = (smartData as SmartData).CloneAndKeepParent(newValue);
                    }

                    _Data.Add(smartData.Id, returnedSmartData);
                }
            }

            // The cache is reset even when nothing was stored, so the next GetHashCode call
            // recomputes it.
            _HashCode = 0;

            return returnedSmartData;
        }

        /// <summary>
        /// Returns true at the first key that is stored in the stack; an empty key sequence yields
        /// false.
        /// </summary>
        public bool Intersects(IEnumerable<string> keys)
        {
            foreach (string k in keys)
            {
                if (_Data.ContainsKey(k))
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Throws KeyNotFoundException for an unknown Id, as the Dictionary indexer does.
        /// </summary>
        public ISmartData this[string key]
        {
            get { return _Data[key]; }
        }

        public ICollection<string> Keys
        {
            get { return _Data.Keys; }
        }
        #endregion

        #endregion

        #region IEnumerable<SmartData> Membres

        /// <summary>
        /// Yields the stored entries, which are clones after Disconnect; the order follows the
        /// dictionary and is not defined.
        /// </summary>
        public IEnumerator<ISmartData> GetEnumerator()
        {
            return _Data.Values.GetEnumerator();
        }

        #endregion

        #region IEnumerable Membres

        IEnumerator IEnumerable.GetEnumerator()
        {
            return _Data.Values.GetEnumerator();
        }

        #endregion
}
}
