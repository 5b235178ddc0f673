/*
 * Represents one node in a tree of data, with named fields and ordered children. Field values are
 * held in a dictionary but read through the indexer, which creates a missing field at its default
 * when the node's complex type declares it, so reading, enumerating or counting can add fields.
 * Address strings drive lookups: Uri builds a node's cached address from its parent's, Find
 * follows one downward through the children list, and FindData splits off a bracketed field name.
 * Normalize and UpdateSchema walk the tree to fit it to its schema, and SmartDataList exposes the
 * same fields as a separate view.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using Minetec.Common;
using Minetec.Common.Properties;

namespace Minetec.SmartDataset
{
    /// <summary>
    /// A node of data. Its fields are created on first use from the complex type named like the
    /// node (or added freely when the schema has none); enumerating the node yields all of them.
    /// Changes are reported through Changed, here and in every ancestor.
    /// </summary>
    internal class SmartDataset : ISmartDataset, IWrappable
    {
        /// <summary>How values are written: typed by the schema, or tagged with their CSType.</summary>
        public enum XmlMode { xmoSchema, xmoCSType }

        /// <summary>
        /// Shared counter; Interlocked keeps ids distinct when nodes are built on several threads,
        /// the first node getting 1.
        /// </summary>
        private static int _LastId;
        private readonly int _Id = Interlocked.Increment(ref _LastId);
        private readonly string _Guid = System.Guid.NewGuid().ToString();
        /// <summary>
        /// Only fields already created or added; declared fields that nobody has read yet are
        /// absent.
        /// </summary>
        private readonly Dictionary<string, ISmartData> _Fields = new Dictionary<string, ISmartData>();
        private readonly SmartDatasetList _Childs;
        private readonly SmartDataList _FieldList;
        private ISmartSchema _Schema;
        private ISmartDataset _Parent;
        private string _Name;
        private string _Uri;
        private bool _ReadOnly;

        public SmartDataset() : this("", null) { }

        public SmartDataset(string name) : this(name, null) { }

        /// <summary>Without a schema the node gets an empty one and takes any field.</summary>
        public SmartDataset(string name, ISmartSchema schema)
        {
            _Name = name;
            // The empty schema has no complex type of this name, so the node counts as dynamic.
            _Schema = schema ?? new SmartSchema(name, false);
            _Childs = new SmartDatasetList { Parent = this };
            _FieldList = new SmartDataList(this);
        }

        internal Dictionary<string, ISmartData> FieldTable { get { return _Fields; } }

        #region Identity and place

        public string Guid { get { return _Guid; } }
        public int Id { get { return _Id; } }
        public bool IsDynamic { get { return ComplexType == null; } }

        public string Name
        {
            get { return _Name; }
            // A new name changes this node's address and those below it.
            set { _Name = value; ClearUri(); }
        }

        public ISmartDataset Parent
        {
            get { return _Parent; }
            internal set { _Parent = value; ClearUri(); }
        }

        public ISmartDataset Root { get { return _Parent == null ? this : _Parent.Root; } }

        /// <summary>"" for the root, else the parent's uri, "/", and Name[index among same-named siblings].</summary>
        public string Uri
        {
            get
            {
                // Built once and cached: a root's child named Line at index 0 gets "Line[0]", and
                // its child Item at index 1 gets "Line[0]/Item[1]"; the root's own name never
                // appears.
                if (_Uri == null)
                    _Uri = _Parent == null ? "" : (_Parent.Parent == null ? "" : _Parent.Uri + "/") + _Name + "[" + GetIndex() + "]";
                return _Uri;
            }
        }

        /// <summary>Forgets the cached uris of this node and its descendants (positions changed).</summary>
        internal void ClearUri()
        {
            _Uri = null;
            if (_Childs != null)
                foreach (ISmartDataset child in _Childs) (child as SmartDataset).ClearUri();
        }

        public int GetIndex()
        {
            // A node that its parent's list does not find (-1) is given index 0.
            return _Parent == null ? 0 : Math.Max(0, _Parent.Childs.IndexOfByType(this));
        }

        public string SchemaPathName { get; internal set; }
        public string SchemaSignature { get; internal set; }
        public ISmartSchema Schema { get { return _Schema; } }
        /// <summary>
        /// Looked up by node name on every read, so renaming a node can turn it dynamic or attach
        /// it to another complex type.
        /// </summary>
        public ISmartDataComplexType ComplexType { get { return _Schema == null ? null : _Schema[_Name]; } }
        public ISmartDataList Fields { get { return _FieldList; } }
        public ISmartDatasetList Childs { get { return _Childs; } }
        public ISmartDataStepper SmartDataStepper { get; internal set; }
        public Func<ISmartDataset, KeyValuePair<string, string>> PrimaryKeyDelegate { get; set; }

        public KeyValuePair<string, string> PrimaryKey
        {
            get
            {
                // Without a delegate the key is the "Key" field's text, or "" when the node has no
                // such field.
                if (PrimaryKeyDelegate != null) return PrimaryKeyDelegate(this);
                return new KeyValuePair<string, string>("Key", Contains("Key") ? this["Key"].ToString : "");
            }
        }

        public bool ReadOnly
        {
            get { return _ReadOnly; }
            set
            {
                // The event fires only on a real change.
                if (_ReadOnly == value) return;
                _ReadOnly = value;
                if (ReadOnlyChanged != null) ReadOnlyChanged(this, new SmartChangedEventArgs(this, SmartChangedAction.Change));
            }
        }

        public event EventHandler<SmartChangedEventArgs> ReadOnlyChanged;
        public event EventHandler<SmartChangedEventArgs> Changed;

        /// <summary>Raises Changed here and in every ancestor.</summary>
        internal void OnChanged(object itemChanged, SmartChangedAction action)
        {
            // Each ancestor raises its own Changed, with itself as sender but the same changed
            // item and action, up to the root.
            if (Changed != null) Changed(this, new SmartChangedEventArgs(itemChanged, action));
            var parent = _Parent as SmartDataset;
            if (parent != null) parent.OnChanged(itemChanged, action);
        }

        #endregion

        #region Fields

        /// <summary>A field by name (created at its default when the complex type has it), or by uri "a/b[Field]".</summary>
        public ISmartData this[string name]
        {
            get
            {
                ISmartData smartData;
                // Order matters: a stored field wins, then a declared one is created and stored,
                // then a name ending in ']' is read as an address; otherwise the read throws.
                if (_Fields.TryGetValue(name, out smartData)) return smartData;
                ISmartDataType dataType = FieldType(name);
                if (dataType != null) return Create(dataType);
                if (name.EndsWith("]")) return FindData(name);
                throw new TreeDataException(string.Format(Errors.TD0001, Uri == "" ? _Name : Uri, name));
            }
        }

        private ISmartDataType FieldType(string name)
        {
            ISmartDataComplexType complexType = ComplexType;
            ISmartDataType dataType = complexType == null ? null : complexType[name];
            // Members of complex kind are child nodes, not fields, and never count here.
            return dataType != null && dataType.sdType != SDType.ComplexType ? dataType : null;
        }

        private ISmartData Create(ISmartDataType dataType)
        {
            // The declared default is converted to the field's kind before the field is stored.
            var smartData = new SmartData(this, dataType.Name, dataType, SmartDataHelper.ConvertTosdTypeValue(dataType.sdType, dataType.Default), true);
            _Fields[dataType.Name] = smartData;
            return smartData;
        }

        public bool Contains(string name)
        {
            // True also for a declared field not yet created.
            return _Fields.ContainsKey(name) || FieldType(name) != null;
        }

        /// <summary>The fields of the complex type in its order, then those added outside it.</summary>
        public IEnumerator<ISmartData> GetEnumerator()
        {
            var list = new List<ISmartData>();
            ISmartDataComplexType complexType = ComplexType;
            if (complexType != null)
                foreach (ISmartDataType dataType in complexType.ToList())
                    if (dataType.sdType != SDType.ComplexType) list.Add(this[dataType.Name]);
            // Fields outside the complex type follow, in dictionary order.
            list.AddRange(_Fields.Values.Where(smartData => !list.Contains(smartData)));
            return list.GetEnumerator();
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        /// <summary>
        /// Counts by enumerating, so each read rebuilds the field list.
        /// </summary>
        public int Count { get { return Enumerable.Count(this); } }
        public bool Empty { get { return Count == 0; } }

        /// <summary>Adds (or replaces) a field; its type comes from the complex type, else from the value.</summary>
        public ISmartData Add(string name, object value)
        {
            // With no declared type the kind comes from the value, and a null value makes a string
            // field. A declared type wins, and the value is converted to its kind.
            ISmartDataType dataType = FieldType(name) ?? new SmartDataType(name, value == null ? SDType.sdString : SmartDataHelper.GetSDType(value));
            var smartData = new SmartData(this, name, dataType, SmartDataHelper.ConvertTosdTypeValue(dataType.sdType, value), true);
            _Fields[name] = smartData;
            return smartData;
        }

        public ISmartData Add(string name)
        {
            return Add(name, null);
        }

        public void AddRange(IEnumerable<ISmartData> collection)
        {
            foreach (ISmartData smartData in collection)
                _Fields[smartData.Name] = new SmartData(this, smartData.Name, smartData.DataType, smartData.Value, true);
        }

        public void Remove(string name)
        {
            // A declared field removed here comes back at its default on the next read.
            _Fields.Remove(name);
        }

        public void Clear()
        {
            _Fields.Clear();
        }

        /// <summary>Removes all fields and children.</summary>
        public void ClearData()
        {
            _Fields.Clear();
            _Childs.Clear();
        }

        #endregion

        #region Find

        /// <summary>A descendant by address relative to this node ("" is this node).</summary>
        public ISmartDataset Find(string uri)
        {
            // Addresses are relative: "" is this node, and anything else is looked up through the
            // children from position 0.
            return uri == "" ? this : _Childs.Find(uri, 0);
        }

        public bool TryFind(string uri, out ISmartDataset smartDataset)
        {
            // Only TreeDataException means not found; other exceptions still escape, and a null
            // result also gives false.
            try { smartDataset = Find(uri); }
            catch (TreeDataException) { smartDataset = null; }
            return smartDataset != null;
        }

        /// <summary>A field by uri: the node's address, then the field name in brackets, e.g. "Line[1][Qty]".</summary>
        public ISmartData FindData(string uri)
        {
            // "Line[1][Qty]" splits at the last '[' (position 7) into the node address "Line[1]"
            // and the field name "Qty", taken from position 8 for 12 - 7 - 2 = 3 characters.
            int i = uri.LastIndexOf('[');
            // Without a trailing bracketed part there is no field name, so the address is refused.
            if (i < 0 || !uri.EndsWith("]")) throw new TreeDataException(Errors.TD0020);
            ISmartDataset owner = Find(uri.Substring(0, i));
            if (owner == null) throw new TreeDataException(string.Format(Errors.TD0001, _Name, uri));
            return owner[uri.Substring(i + 1, uri.Length - i - 2)];
        }

        public bool TryFindData(string smartUri, out ISmartData smartData)
        {
            try { smartData = FindData(smartUri); }
            catch (TreeDataException) { smartData = null; }
            return smartData != null;
        }

        #endregion

        #region Schema

        public void Normalize()
        {
            Normalize(false);
        }

        /// <summary>
        /// Creates the missing fields and the children that MinOccurs asks for, down the tree.
        /// Unless keepValue, fields that the complex type doesn't know are dropped.
        /// </summary>
        public void Normalize(bool keepValue)
        {
            ISmartDataComplexType complexType = ComplexType;
            // A dynamic node is left as it is, and its children are not visited either.
            if (complexType == null) return;
            if (!keepValue)
                foreach (string name in _Fields.Keys.Where(name => FieldType(name) == null).ToList()) _Fields.Remove(name);
            foreach (ISmartDataType dataType in complexType.ToList())
            {
                // Existing fields keep their values, and missing ones are created at their
                // default. For a child kind with MinOccurs 2 and one existing child, one more is
                // added.
                if (dataType.sdType != SDType.ComplexType) { if (!_Fields.ContainsKey(dataType.Name)) Create(dataType); }
                else for (int n = _Childs.CountByName(dataType.Name); n < dataType.MinOccurs; n++) _Childs.Add(dataType.Name);
            }
            // Runs after the additions, so new children are normalized too.
            foreach (ISmartDataset child in _Childs) child.Normalize(keepValue);
        }

        /// <summary>Puts the node and its descendants on another schema.</summary>
        public void UpdateSchema(ISmartSchema smartSchema)
        {
            _Schema = smartSchema;
            // Fields the new schema does not declare keep their old type.
            foreach (SmartData smartData in _Fields.Values)
            {
                ISmartDataType dataType = FieldType(smartData.Name);
                if (dataType != null) smartData.DataType = dataType;
            }
            // The whole subtree moves to the same schema.
            foreach (ISmartDataset child in _Childs) child.UpdateSchema(smartSchema);
        }

        #endregion

        /// <summary>A deep copy on the same schema, without parent.</summary>
        public ISmartDataset Clone()
        {
            // The copy keeps the schema, its path and signature, and the key delegate. Its fields
            // are rebuilt on the clone with the same type and value, and each child is cloned in
            // turn.
            var clone = new SmartDataset(_Name, _Schema) { SchemaPathName = SchemaPathName, SchemaSignature = SchemaSignature, PrimaryKeyDelegate = PrimaryKeyDelegate };
            foreach (ISmartData smartData in _Fields.Values)
                clone._Fields[smartData.Name] = new SmartData(clone, smartData.Name, smartData.DataType, smartData.Value, true);
            foreach (ISmartDataset child in _Childs) clone._Childs.Add(child.Clone(), false);
            return clone;
        }

        public T GetWrap<T>() where T : class, ISmartDataset, IWrapSmartDataset, new()
        {
            // A new wrapper of type T around this very node; nothing is copied.
            return new T { Instance = this };
        }
    }

    /// <summary>The fields of a dataset (its Fields property).</summary>
    internal class SmartDataList : ISmartDataList
    {
        /// <summary>
        /// The list holds no fields of its own: every member forwards to the owning dataset, so
        /// reads here create fields just as the dataset's indexer does.
        /// </summary>
        private readonly SmartDataset _Owner;

        public SmartDataList(SmartDataset owner) { _Owner = owner; }

        public ISmartData this[string name] { get { return _Owner[name]; } }
        public ISmartData Get(string name) { return _Owner[name]; }
        public bool Contains(string name) { return _Owner.Contains(name); }
        public int Count { get { return _Owner.Count; } }
        public bool Empty { get { return _Owner.Empty; } }

        public IEnumerable<ISmartData> NotDefaultValue
        {
            // A new filter over the owner's stored fields and complex type on each read.
            get { return new SmartDataFilter(_Owner, _Owner.FieldTable, _Owner.ComplexType, SmartDataFilter.TypeValue.NotDefault); }
        }

        public IEnumerator<ISmartData> GetEnumerator() { return _Owner.GetEnumerator(); }
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }
}
