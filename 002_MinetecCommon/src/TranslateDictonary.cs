/*
 * Two-way string map in which _KeyDic maps keys to values and _ValueDic maps each value back to
 * its key, so values must be unique as well as keys. Add, Remove, Clear and the indexer setter
 * update both maps, while enumeration, Contains, CopyTo, Count, Keys and Values read only the
 * forward map. TranslateKey and TranslateValue return their argument when no mapping exists, so
 * TranslateKey("x") gives "x" if "x" is not a key.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Linq;

namespace Minetec.Common
{
    public class TranslateDictonary : IDictionary<string, string>
    {
        private IDictionary<string, string> _KeyDic = new Dictionary<string, string>();
        private IDictionary<string, string> _ValueDic = new Dictionary<string, string>();

        public TranslateDictonary()
        {

        }

        public TranslateDictonary(IDictionary<string,string> dictionary)
        {
            // Pairs with a null or empty value are skipped, so these constructors put no empty
            // value into the reverse map; a repeated key or value throws ArgumentException from
            // Dictionary.Add.
            foreach (KeyValuePair<string, string> keyPair in dictionary)
                if (!string.IsNullOrEmpty(keyPair.Value))
                {
                    _KeyDic.Add(keyPair.Key, keyPair.Value);
                    _ValueDic.Add(keyPair.Value, keyPair.Key);
                }
        }

        public TranslateDictonary(IEnumerable<KeyValuePair<string, string>> collection)
        {
            foreach (KeyValuePair<string, string> keyPair in collection)
                if (!string.IsNullOrEmpty(keyPair.Value))
                {
                    _KeyDic.Add(keyPair.Key, keyPair.Value);
                    _ValueDic.Add(keyPair.Value, keyPair.Key);
                }
        }

        /// <summary>
        /// A key or value that is already present throws ArgumentException.
        /// </summary>
        public void Add(string key, string value)
        {
            _KeyDic.Add(key, value);
            _ValueDic.Add(value, key);
        }

        public bool ContainsKey(string key)
        {
            return _KeyDic.ContainsKey(key);
        }

        public ICollection<string> Keys
        {
            get { return _KeyDic.Keys; }
        }

        public bool Remove(string key)
        {
            string value;
            // The forward entry is removed only after its reverse entry has gone; the result is
            // false when the key is absent.
            return _KeyDic.TryGetValue(key, out value) && _ValueDic.Remove(value) && _KeyDic.Remove(key);
        }

        public bool TryGetValue(string key, out string value)
        {
            return _KeyDic.TryGetValue(key, out value);
        }

        public bool TryGetKey(string value, out string key)
        {
            return _ValueDic.TryGetValue(value, out key);
        }

        public string GetValue(string key)
        {
            return _KeyDic[key];
        }

        public string GetKey(string value)
        {
            return _ValueDic[value];
        }

        public string TranslateKey(string key)
        {
            if (_KeyDic.ContainsKey(key))
                return _KeyDic[key];
            else return key;
        }

        public string TranslateValue(string value)
        {
            if (_ValueDic.ContainsKey(value))
                return _ValueDic[value];
            else return value;
        }

        public ICollection<string> Values
        {
            get { return _KeyDic.Values; }
        }

        public string this[string key]
        {
            get
            {
                return _KeyDic[key];
            }
            set
            {
                // Clears the old owner of this value from both maps, and the replaced old value
                // for the same key from the reverse map.
                string oldValue, oldKey;
                // With a->1 and b->2, setting this["a"] = "2" drops 1->a, then drops 2->b and
                // b->2, leaving only a->2 and 2->a.
                if (_KeyDic.TryGetValue(key, out oldValue))
                    _ValueDic.Remove(oldValue);
                if (_ValueDic.TryGetValue(value, out oldKey))
                {
                    _ValueDic.Remove(value);
                    _KeyDic.Remove(oldKey);
                }
                _KeyDic[key] = value;
                _ValueDic[value] = key;
            }
        }

        public void Add(KeyValuePair<string, string> item)
        {
            _KeyDic.Add(item.Key, item.Value);
            _ValueDic.Add(item.Value, item.Key);
        }

        public void Clear()
        {
            _KeyDic.Clear();
            _ValueDic.Clear();
        }

        /// <summary>
        /// Matches key and value together, against the forward map only.
        /// </summary>
        public bool Contains(KeyValuePair<string, string> item)
        {
            return _KeyDic.Contains(item);
        }

        public void CopyTo(KeyValuePair<string, string>[] array, int arrayIndex)
        {
            _KeyDic.CopyTo(array, arrayIndex);
        }

        public int Count
        {
            get { return _KeyDic.Count; }
        }

        public bool IsReadOnly
        {
            get { return false; }
        }

        public bool Remove(KeyValuePair<string, string> item)
        {
            // The value is removed from the reverse map only when the key was removed first.
            return _KeyDic.Remove(item.Key) && _ValueDic.Remove(item.Value);
        }

        public IEnumerator<KeyValuePair<string, string>> GetEnumerator()
        {
            return _KeyDic.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return _KeyDic.GetEnumerator();
        }
    }
}
