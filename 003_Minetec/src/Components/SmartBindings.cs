/*
 * Keeps a set of named ISmartBinding objects in a string-keyed dictionary. Enumerating it yields
 * only the bindings, not their names. Bindings are created in three ways: Add makes an empty
 * SmartBinding, Clone copies each binding under the same name, and SetAlien builds bindings from
 * nested name/value dictionaries. For serialization, GetObjectData writes one entry per binding
 * and the protected constructor reads those entries back through SetObjectData.
 */
using Minetec.Common;
using System.Collections.Generic;
using System.Collections;
using System.Runtime.Serialization;

namespace Minetec.Components
{
    [System.Serializable]
    public class SmartBindings : ISmartDictionary<ISmartBinding>,
                                 System.Runtime.Serialization.ISerializable,
                                 System.Runtime.Serialization.IDeserializationCallback
    {
        /// <summary>
        /// Keys are binding names; because Dictionary.Add throws on an existing key, Add, Clone's
        /// copy step and SetAlien all reject a name that is already present.
        /// </summary>
        private Dictionary<string, ISmartBinding> _Data = new Dictionary<string, ISmartBinding>();

        public SmartBindings()
        {
        }

        /// <summary>
        /// Deserialization constructor called by the formatter; it rebuilds _Data from the
        /// name/value entries that GetObjectData wrote.
        /// </summary>
        protected SmartBindings(System.Runtime.Serialization.SerializationInfo info, 
                                System.Runtime.Serialization.StreamingContext context)
        {
            SetObjectData(info, context);
        }

        /// <summary>
        /// Returns the newly created binding so the caller can configure it after it has been
        /// registered under the name.
        /// </summary>
        public ISmartBinding Add(string name)
        {
            ISmartBinding binding = new SmartBinding();

            _Data.Add(name, binding);

            return binding;
        }

        public void AddRange(IEnumerable<ISmartBinding> collection)
        {
            throw new System.NotSupportedException();
        }

        public void Clear()
        {
            _Data.Clear();
        }

        public void Remove(string name)
        {
            // Removing a name that is not present does nothing.
            _Data.Remove(name);
        }

        public ISmartBinding this[string name]
        {
            // Throws KeyNotFoundException for an unknown name; use Contains or TryGetValue when
            // the name may be absent.
            get { return _Data[name]; }
        }

        public bool Contains(string name)
        {
            return _Data.ContainsKey(name);
        }

        public int Count
        {
            get { return _Data.Count; }
        }

        public bool Empty
        {
            get { return _Data.Count == 0; }
        }

        public SmartBindings Clone()
        {
            SmartBindings sc = new SmartBindings();

            // Calls Clone on each binding and stores the result in the new instance under the same
            // key.
            foreach(var item in _Data)
                sc._Data.Add(item.Key, item.Value.Clone());

           return sc;
        }

        public bool TryGetValue(string name, out ISmartBinding value)
        {
            return _Data.TryGetValue(name, out value);
        }

        public override string ToString()
        {
            return "SmartBindings";
        }

        public IEnumerator<ISmartBinding> GetEnumerator()
        {
            return _Data.Values.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return _Data.Values.GetEnumerator();
        }

        private void SetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
        {
            SerializationInfoEnumerator ie = info.GetEnumerator();
            try
            {
                // Each entry name becomes a key and each value is cast to ISmartBinding; the first
                // failure ends the loop, and entries added before it stay in _Data.
                while(ie.MoveNext())
                {
                    this._Data.Add(ie.Name, (ISmartBinding)ie.Value);
                }
            }
            catch { }
        }


        public void GetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
        {
            // One serialization entry per binding, keyed by its name, which is the layout
            // SetObjectData reads back.
            foreach (var item in this._Data)
                info.AddValue(item.Key, item.Value);
        }


        /// <summary>
        /// The outer key is the binding name; the inner dictionary maps property names, written
        /// with a lowercase first letter, to the values to assign.
        /// </summary>
        public void SetAlien(Dictionary<string, Dictionary<string, object>> SmartDataBinding)
        {
            foreach (var item in SmartDataBinding)
            {
                ISmartBinding binding = new SmartBinding();

                foreach (var smartDataBindingProperty in binding.GetType().GetProperties())
                {
                    // Lowercases only the first character, so a property named "SourcePath" is
                    // looked up as "sourcePath".
                    string ss = smartDataBindingProperty.Name.ToString()[0].ToString().ToLower() + smartDataBindingProperty.Name.Substring(1);
                    // Properties with no matching key keep the value they received from new
                    // SmartBinding(); the value must be assignable to the property type, or
                    // SetValue throws.
                    if (item.Value.ContainsKey(ss))                     
                            smartDataBindingProperty.SetValue(binding, item.Value[ss], null);
                }

                this._Data.Add(item.Key, binding);
            }
        }

        public void OnDeserialization(object sender)
        {
        }
    }
}
