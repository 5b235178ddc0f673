/*
 * Keeps the ordered child datasets of one parent dataset, resolves path-like strings to nodes in
 * the tree, and keeps a "SmartCount" data item equal to the number of children. Find splits a path
 * with ReadUriToken and recurses into child lists. Each step can also climb to the root or to the
 * parent level. The mutators (Add, Insert, Remove, RemoveAt, Clear) bracket their work with
 * BeginUpdate/EndUpdate on the root's stepper when one exists. They store unwrapped SmartDataset
 * instances, refresh SmartCount and then notify both ChangedEventHandler subscribers and the
 * parent dataset. Parent must be set before Add(string), Insert(int, string) or AllowAdd, because
 * they read the parent's schema or type.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Minetec.Common.Properties;
using System.Collections;
using Minetec.SmartDataset.Properties;
using Minetec.NRefactory.CSharp;

namespace Minetec.SmartDataset
{
    /// <summary>
    /// SmartDatasetList represent a collection that implements ISmartDatasetList.
    /// </summary>
    internal class SmartDatasetList : ISmartDatasetList
    {
        /// <summary>
        /// Owner of this list; Add and Insert copy it into each child's Parent, and SmartCount is
        /// created with it.
        /// </summary>
        ISmartDataset _Parent = null;


        List<ISmartDataset> _List;
        /// <summary>
        /// A colletion of ISmartDatasets.
        /// </summary>
        public List<ISmartDataset> List
        {
            get
            {
                // Created on first access, so List never returns null, even on a list that never
                // had items.
                if (_List == null)
                    _List = new List<ISmartDataset>();
                return _List;
            }
        }

        /// <summary>
        /// Linear scan that returns the first direct child whose Name equals name with exact,
        /// case-sensitive string equality, or null.
        /// </summary>
        private ISmartDataset FindFirst(string name)
        {
            foreach (ISmartDataset i in List)
            {
                if (i.Name == name)
                    return i;
            }
            return null;
        }
        /// <summary>
        /// Reads one token from str at index and moves index past it, so repeated calls walk the
        /// path. The delimiters / ? = [ ] each come back as a one-character token, and names come
        /// back whole. Example: for "a/b" from 0, the first call returns "a" with index 1, the
        /// second "/" with index 2, and the third "b" with index 3.
        /// </summary>
        private string ReadUriToken(string str, ref int index)
        {
            string s = "";
            // Mode 0 skips leading spaces, mode 1 collects text inside single quotes, and mode 2
            // collects a bare name.
            int mode = 0;
            while (index < str.Length)
            {

                char ch = str[index++];
                switch (mode)
                {
                    case 0:
                        // The quote characters are dropped, and delimiters inside quotes are kept
                        // as text, so a quoted value may contain '/' or '='.
                        if (ch == '\'')
                            mode = 1;
                        else
                        if (ch == '/' || ch == '?' || ch == '=' || ch == '[' || ch == ']')
                        {
                            // A delimiter seen before any name characters is the whole token.
                            s += ch;
                            return s;
                        }
                        else
                            if (ch != ' ')
                            {
                                s += ch;
                                mode = 2;
                            }
                        break;

                    case 1:
                        if (ch != '\'')
                            s += ch;
                        else
                            return s;
                        break;

                    case 2:
                        if (ch == '/' || ch == '?' || ch == '=' || ch == '[' || ch == ']')
                        {
                            // Steps back so the delimiter that ended the name is returned by the
                            // next call.
                            index--;
                            return s;
                        }
                        else
                            s += ch;
                        break;
                }
            }
            // Reached when input runs out: a bare name, an unterminated quoted text, or an empty
            // result when nothing was left. Find uses the empty result as its end-of-path marker.
            return s;
        }
        /// <summary>
        /// Resolves uri from position index against this list. It reads the step t0 and the token
        /// after it t1, then each branch resumes recursion from the index after both. Example
        /// "a/b[1]": t0="a" and t1="/" descend into the first "a"'s children. There t0="b" and
        /// t1="[" select the second child named "b". The empty token after "]" returns it.
        /// </summary>
        internal ISmartDataset Find(string uri, int index)
        {
            // Only the whole string is checked; an index past the end just yields empty tokens.
            if (uri == "")
                throw new TreeDataException(Minetec.Common.Properties.Errors.TD0019);

            string t0 = ReadUriToken(uri, ref index);
            String t1 = ReadUriToken(uri, ref index);
            switch (t0)
            {
                case "/":
                    {
                        // A leading "/" continues in the root's child list.
                        return (Parent.Root.Childs as SmartDatasetList).Find(uri, index);
                    }

                case ".":
                    {
                        return this.Find(uri, index);
                    }
                    case "..":
                    {
                        // ".." moves to the list that contains this list's owner, and returns null
                        // when there is no grandparent.
                        if (Parent != null && Parent.Parent != null)
                            return (Parent.Parent.Childs as SmartDatasetList).Find(uri, index);
                        else
                            return null;
                    }
                        default:
                        // A named step; the delimiter after the name chooses plain, descend,
                        // positional or query lookup.
                        switch (t1)
                        {
                            case "":
                                // Both tokens empty means the path ended after a separator, so the
                                // owner of this list is the result; e.g. "a/" returns the child
                                // "a".
                                if (t0 == "")
                                    return Parent;
                                else
                                    return FindFirst(t0);


                            case "/"://Lastest [nameok/][..]
                                {
                                    // Descends into the first child with that name only; later
                                    // same-named siblings are not searched.
                                    ISmartDataset r = FindFirst(t0);
                                    if (r != null)
                                    {
                                        SmartDatasetList rsl = r.Childs as SmartDatasetList;
                                        return rsl.Find(uri, index);
                                    }
                                    else
                                        return r;
                                }


                                case "[":// [nameok[index] or [nameok[index][
                                {
                                    // Convert.ToInt32 throws a FormatException for non-numeric
                                    // text. The number is a zero-based count among children with
                                    // the same name, not a position in the whole list.
                                    int iLn = Convert.ToInt32(ReadUriToken(uri, ref index));
                                    string t2 = ReadUriToken(uri, ref index);
                                    if (t2 != "]")
                                        throw new TreeDataException(Errors.TD0020);
                                    else
                                    {
                                        int n = 0;
                                        foreach (ISmartDataset cd in List)
                                        {
                                            if (cd.Name == t0)
                                            {
                                                if (n == iLn)
                                                {
                                                    // Only "/" after "]" descends; any other token, or
                                                    // none, returns the matched child.
                                                    t2 = ReadUriToken(uri, ref index);
                                                    if (t2 == "/")
                                                    {
                                                        SmartDatasetList r = cd.Childs as SmartDatasetList;
                                                        return r.Find(uri, index);
                                                    }
                                                    else
                                                        return cd;
                                                }
                                                else
                                                    n++;
                                            }
                                        }
                                        // Fewer same-named children than the requested index.
                                        return null;
                                    }
                                }
                                case "?": //Element?Name=Value
                                {
                                    // Form Element?Field=Value, which picks the first child with
                                    // that name whose field equals the value.
                                    string FieldName = ReadUriToken(uri, ref index);
                                    string eq = ReadUriToken(uri, ref index);
                                    string FieldValue = ReadUriToken(uri, ref index);
                                    // A missing field, missing "=" or empty value is a malformed
                                    // path and throws Errors.TD0020.
                                    if (FieldName == "" || eq != "=" || FieldValue == "")
                                        throw new TreeDataException(Errors.TD0020);

                                    foreach (ISmartDataset cd in List)
                                    {
                                        if (cd.Name == t0)
                                        {
                                            // Compares the field value's ToString() with the path
                                            // text by exact string equality, so "5" matches an
                                            // integer 5. Quoting lets the value contain
                                            // delimiters.
                                            if (cd.Contains(FieldName) && cd[FieldName].Value.ToString() == FieldValue)
                                            {
                                                t1 = ReadUriToken(uri, ref index);
                                                if (t1 == "/")
                                                {
                                                    SmartDatasetList r = cd.Childs as SmartDatasetList;
                                                    return r.Find(uri, index);
                                                }
                                                else
                                                    return cd;
                                            }
                                        }

                                    }

                                    return null;
                                }
                            // Any other delimiter after a name, such as "=" or "]", resolves to
                            // nothing.
                            default: break;
                        }
                        break;
                }

            return null;
        }


        /// <see cref="ISmartDatasetList.Parent"/>
        public ISmartDataset Parent
        {
            get
            {
                return _Parent;
            }

            set
            {
                // Keeps an already created SmartCount attached to the new owner; children already
                // in the list keep their own Parent.
                _Parent = value;
                if (_SmartCount != null)
                    (_SmartCount as SmartData).Parent = value;
            }

        }

        /// <summary>
        /// Add a new instance of SmartDataset.
        /// </summary>
        /// <typeparam name="T">Type derived from SmartHelper.</typeparam>
        /// <returns>An instance of T.</returns>
        public T Add<T>() where T : class, ISmartDataset, IWrapSmartDataset, new()
        {
            // The element name is the CLR type name of T, and the stored dataset is returned
            // through its typed wrapper.
            ISmartDataset sd = Add(typeof(T).Name);
            return (sd as IWrappable).GetWrap<T>();
        }
        /// <see cref="ISmartDatasetList.Add(string)"/>
        public ISmartDataset Add(string name)
        {

            // Dereferences Parent.Schema, so an unparented list fails here; the new dataset is
            // normalized before it is attached.
            ISmartDataset sd = new SmartDataset(name, Parent.Schema);
            sd.Normalize();
            Add(sd);
            return sd;

        }

        public bool AllowAdd(string name)
        {
            // MaxOccurs of -1 means no limit; otherwise a new child is allowed while fewer exist.
            // Example: MaxOccurs 2 with two same-named children gives false.
            return (Parent.ComplexType[name].MaxOccurs == -1 || CountByName(name) < Parent.ComplexType[name].MaxOccurs);
        }
        /// <summary>
        /// Insert a new instance of SmartDataset into a specific index.
        /// </summary>
        /// <typeparam name="T">Type derived from SmartHelper</typeparam>
        /// <param name="index"></param>
        /// <returns></returns>
        public T Insert<T>(int index) where T : class, ISmartDataset, IWrapSmartDataset, new()
        {
            // Uses the CLR type name of T as the element name, as Add<T> does.
            ISmartDataset sd = Insert(index, typeof(T).Name);
            return (sd as IWrappable).GetWrap<T>();
        }
        /// <see cref="ISmartDatasetList.Insert(int, string)"/>
        public ISmartDataset Insert(int index, string name)
        {

            // Unlike Add(string), the new dataset is not passed to Normalize before insertion.
            ISmartDataset sd = new SmartDataset(name, Parent.Schema);
            Insert(index, sd);
            return sd;

        }
        /// <see cref="ISmartDatasetList.CountByName"/>
        public int CountByName(string name)
        {
            // Counts only direct children whose Name matches exactly.
            return List.Where(e => e.Name == name).Count();
        }
        /// <see cref="ISmartDatasetList.GetByName"/>
        public ISmartDataset GetByName(string name, int index)
        {
            // The index is zero-based among same-named children. Example: for children A, B, A,
            // ("A", 1) returns the second A. A negative or too large index gives null.
            int i = 0;
            foreach (ISmartDataset sd in List)
            {
                if (sd.Name == name)
                {
                    if (i == index)
                        return sd;
                    i++;
                }
            }

            return null;
        }
        /// <see cref="ISmartDatasetList.FirstByName"/>
        public ISmartDataset FirstByName(string name)
        {
            // Reads the _List field directly. LINQ First throws InvalidOperationException when no
            // child has the name.
            return _List.First(sd => sd.Name == name);
        }
        /// <see cref="ISmartDatasetList.LastByName"/>
        public ISmartDataset LastByName(string name)
        {
            // Same as FirstByName but returns the last match, and also throws when none exists.
            return _List.Last(sd => sd.Name == name);
        }

        /// <see cref="ISmartDatasetList.ExistByName"/>
        public bool ExistByName(string name, int index)
        {
            // True when GetByName finds a child at that per-name position.
            return GetByName(name, index) != null;
        }

        /// <summary>
        /// Raise an event if the child change, this event is raise by Add, Insert and Remove metods.
        /// </summary>
        public event EventHandler<SmartDatasetChildsChangedEventArgs> ChangedEventHandler;


        /// <summary>
        /// Lazily created integer data item that mirrors the child count; see SmartCount.
        /// </summary>
        ISmartData _SmartCount;

        /// <summary>
        /// Throws like the string indexer rather than returning null.
        /// </summary>
        public ISmartDataset Get(string name) { return this[name]; }

        /// <see cref="ISmartDatasetList.this[string]"/>
        public ISmartDataset this[string name]
        {
            get
            {
                ISmartDataset r = null;
                // Starts Find at position 0, so name may be a full path and not only a child name.
                // A miss throws TD0001 formatted with the owner's name and the path.
                r = Find(name, 0);
                if (r != null)
                    return r;
                else
                    throw new TreeDataException(string.Format(Errors.TD0001, Parent.Name,
                                                                        name));
            }
        }

        /// <see cref="ISmartDatasetList.this[int]"/>
        public ISmartDataset this[int index]
        {
            // Position in the whole list regardless of name; an out-of-range index throws
            // ArgumentOutOfRangeException.
            get { return List[index]; }
        }

        /// <see cref="ISmartDatasetList.Constains"/>
        public System.Boolean Constains(string name)
        {
            // Checks direct children by exact name only, unlike the indexer, which parses a path.
            return FindFirst(name) != null;
        }

        /// <see cref="ISmartDatasetList.SmartCount"/>
        public ISmartData SmartCount
        {
            get
            {
                if (_SmartCount == null)
                {
                    // Takes the Parent current at creation, which may still be null. The Parent
                    // setter and SmartCountChanged attach it later.
                    _SmartCount = new SmartData(Parent, "SmartCount", new SmartDataType("SmartCount", SDType.sdInteger));
                }
                return _SmartCount;
            }

        }
        /// <see cref="ISmartDatasetList.Count"/>
        public System.Int32 Count
        {
            get
            {


                // Count comes from the SmartCount value, not List.Count. It matches only after
                // SmartCountChanged has run, which every mutator here does but direct edits
                // through List do not.
                return SmartCount.ToInteger;

            }
        }

        /// <see cref="ISmartDatasetList.Clear"/>
        public void Clear()
        {
            // The whole clear is one stepper update. Only the parent's OnChanged is told, with the
            // list itself as the changed item; ChangedEventHandler is not raised.
            if (Parent != null && Parent.Root.SmartDataStepper != null)
                Parent.Root.SmartDataStepper.BeginUpdate();
            try
            {
                // Removed children keep their Parent reference.
                List.Clear();
                SmartCountChanged();
                OnChanged(this, SmartChangedAction.ActionClear);
            }
            finally
            {
            }
            if (Parent != null && Parent.Root.SmartDataStepper != null)
                Parent.Root.SmartDataStepper.EndUpdate();
        }

        /// <see cref="ISmartDatasetList.Empty"/>
        public System.Boolean Empty
        {
            get
            {
                // Reads List directly, so it reflects the list even if SmartCount has not been
                // refreshed.
                return List.Count == 0;
            }
        }

        /// <see cref="ISmartDatasetList.Add(SmartDataset)"/>
        public void Add(ISmartDataset item)
        {
            // Always raises both notifications.
            Add(item, true);
        }

        /// <summary>
        /// Add a new SmartDataset to SmartDatasetList.
        /// </summary>
        /// <param name="item">An instance of ISmartDataset</param>
        /// <param name="raieEvent">True rais event ChangedEventHandler.</param>
        public void Add(ISmartDataset item, bool raieEvent)
        {
            // BeginUpdate here is paired with EndUpdate in the finally block, so the stepper is
            // closed even when the item type is rejected.
            if (Parent != null && Parent.Root.SmartDataStepper != null)
                Parent.Root.SmartDataStepper.BeginUpdate();
            try
            {
                ISmartDataset z = item;
                if (item is SmartDataset)
                    z = item;
                else
                    if (item is WrapSmartDataset)
                        z = (item as WrapSmartDataset).Instance;
                    else
                        throw new TodoException(string.Format(Properties.Resources.SMARTDATASETLIST_BADTYPE_CAUSE,
                                                              item.GetType().Name), "SmartDatasetList.Add");

                (z as SmartDataset).Parent = Parent;
                // The child is appended after its Parent is set; it is not removed from any list
                // it was in before.
                this.List.Add(z);

                // The count is refreshed before any notification, so handlers already see the new
                // Count.
                SmartCountChanged();
                // Passing false skips both ChangedEventHandler and the parent's OnChanged; Clone
                // relies on this.
                if (raieEvent)
                {
                    if (ChangedEventHandler != null)
                    {
                        SmartDatasetChildsChangedEventArgs ee = new SmartDatasetChildsChangedEventArgs();


                        ee.ChangedType = SmartDataListChangedType.ItemAdded;
                        ee.Parent = this.Parent;
                        ee.SmartDataset = z;

                        ChangedEventHandler(this, ee);

                    }
                    // Parent notification runs even when no ChangedEventHandler is subscribed.
                    OnChanged(z, SmartChangedAction.ActionAdd);

                }

            }
            finally
            {
                if (Parent != null && Parent.Root.SmartDataStepper != null)
                    Parent.Root.SmartDataStepper.EndUpdate();
            }

        }

        /// <summary>
        /// With a stepper present, the count is assigned through the Value setter, after attaching
        /// SmartCount to Parent if it has none. Otherwise it goes through InternalSetValue with
        /// false.
        /// </summary>
        private void SmartCountChanged()
        {
            if (Parent != null && Parent.Root.SmartDataStepper != null)
            {
                if (SmartCount.Parent == null)
                    (SmartCount as SmartData).Parent = Parent;
                SmartCount.Value = List.Count;
            }
            else
                (SmartCount as SmartData).InternalSetValue(List.Count, false);
        }

        /// <see cref="ISmartDatasetList.AddRange(collection)"/>
        public void AddRange(IEnumerable<ISmartDataset> collection)
        {
            // Each item goes through Add, so each gets its own stepper bracket and events. One
            // more parent OnChanged follows with the whole collection.
            try
            {
                foreach (ISmartDataset z in collection)
                    Add(z);

                OnChanged(collection, SmartChangedAction.ActionAdd);
            }
            finally
            {
            }
        }

        /// <summary>
        /// Insert a new SmartDataset to SmartDatasetList.
        /// </summary>
        /// <param name="index"></param>
        /// <param name="item">An instance of ISmartDataset.</param>
        public void Insert(int index, ISmartDataset item)
        {
            // Same type rules and stepper bracketing as Add(item, bool).
            if (Parent != null && Parent.Root.SmartDataStepper != null)
                Parent.Root.SmartDataStepper.BeginUpdate();
            try
            {
                ISmartDataset z = item;
                if (item is SmartDataset)
                    z = item;
                else
                    if (item is WrapSmartDataset)
                        z = (item as WrapSmartDataset).Instance;
                    else
                        throw new TodoException(string.Format(Properties.Resources.SMARTDATASETLIST_BADTYPE_CAUSE,
                                                              item.GetType().Name), "SmartDatasetList.Add");

                // Unlike Add, subscribers are told before the item is inserted and before its
                // Parent is set, so handlers still see the old list.
                if (ChangedEventHandler != null)
                {
                    SmartDatasetChildsChangedEventArgs ee = new SmartDatasetChildsChangedEventArgs();


                    ee.ChangedType = SmartDataListChangedType.ItemAdded;
                    ee.Parent = this.Parent;
                    ee.SmartDataset = z;


                    ChangedEventHandler(this, ee);

                }
                // index may equal the old count to append; a larger one throws
                // ArgumentOutOfRangeException after subscribers were already notified.
                List.Insert(index, z);

                (z as SmartDataset).Parent = Parent;

                // The list has just grown by one, so index < List.Count holds for every accepted
                // index, and ClearUri runs whenever Parent is set.
                if (index < List.Count && Parent != null)
                {
                    (Parent as SmartDataset).ClearUri();
                }

                // Count is refreshed before the parent's OnChanged, so the parent sees the new
                // value.
                SmartCountChanged();

                OnChanged(z, SmartChangedAction.ActionAdd);
            }
            finally
            {
                if (Parent != null && Parent.Root.SmartDataStepper != null)
                    Parent.Root.SmartDataStepper.EndUpdate();
            }
        }

        /// <see cref="ISmartDatasetList.RemoveAt(int)"/>
        public void RemoveAt(int index)
        {
            // The item is read before BeginUpdate, so a bad index throws before any update starts.
            ISmartDataset sd = List[index];
            if (Parent != null && Parent.Root.SmartDataStepper != null)
                Parent.Root.SmartDataStepper.BeginUpdate();
            try
            {
                // Subscribers get ItemRemoved while the item is still in the list.
                if (ChangedEventHandler != null)
                {
                    SmartDatasetChildsChangedEventArgs ee = new SmartDatasetChildsChangedEventArgs();

                    ee.ChangedType = SmartDataListChangedType.ItemRemoved;
                    ee.Parent = this.Parent;
                    ee.SmartDataset = sd;

                    ChangedEventHandler(this, ee);


                }
                List.RemoveAt(index);

                // True only when the removed item was not last. Example: with three children,
                // removing index 1 leaves Count 2 and 1 < 2 calls ClearUri; removing index 2 gives
                // 2 < 2 and skips it.
                if (index < List.Count && Parent != null)
                {
                    (Parent as SmartDataset).ClearUri();

                }

                SmartCountChanged();
                // The parent's OnChanged receives the removed child.
                OnChanged(sd, SmartChangedAction.ActionRemove);

            }
            finally
            {
                if (Parent != null && Parent.Root.SmartDataStepper != null)
                    Parent.Root.SmartDataStepper.EndUpdate();
            }

        }

        /// <see cref="ISmartDatasetList.Remove(SmartDataset)"/>
        public void Remove(ISmartDataset item)
        {
            ISmartDataset z = item;
            if (Parent != null && Parent.Root.SmartDataStepper != null)
                Parent.Root.SmartDataStepper.BeginUpdate();
            try
            {
                // Unwraps through the IWrapSmartDataset interface and passes any other type
                // through unchanged, while Add accepts only the two concrete types.
                if (item is IWrapSmartDataset)
                    z = (item as IWrapSmartDataset).Instance;
                else
                    z = item;
                if (ChangedEventHandler != null)
                {
                    SmartDatasetChildsChangedEventArgs ee = new SmartDatasetChildsChangedEventArgs();

                    ee.ChangedType = SmartDataListChangedType.ItemRemoved;
                    ee.Parent = this.Parent;
                    ee.SmartDataset = z;


                    ChangedEventHandler(this, ee);


                }
                // The position comes from the item's GetIndex before removal. List.Remove does
                // nothing for an item not in the list, but the events above have already fired.
                int i = item.GetIndex();
                List.Remove(z);

                // Same not-last test as RemoveAt, using the position taken before removal.
                if (i < List.Count && Parent != null)
                    (Parent as SmartDataset).ClearUri();


                SmartCountChanged();
                // The parent gets the original argument, possibly a wrapper, while
                // ChangedEventHandler got the unwrapped instance.
                OnChanged(item, SmartChangedAction.ActionRemove);
            }
            finally
            {
                if (Parent != null && Parent.Root.SmartDataStepper != null)
                    Parent.Root.SmartDataStepper.EndUpdate();
            }

        }

        /// <summary>
        /// Forwards changes to the owning SmartDataset and does nothing for an unowned list.
        /// </summary>
        private void OnChanged(object itemChanged, SmartChangedAction action)
        {

            if (Parent != null)
                (Parent as SmartDataset).OnChanged(itemChanged, action);
        }

        /// <see cref="IndexOfByType(smartDataset)"/>
        public int IndexOfByType(ISmartDataset smartDataset)
        {
            // Gives the position of smartDataset among siblings with its Name, or -1 when no child
            // has its Id. Siblings are matched by reference. Example: for children A, B, A, the
            // second A gives 1.
            int r = -1;

            if (List.Any(l => l.Id == smartDataset.Id))
            {
                var z = List.Where(sd => sd.Name == smartDataset.Name);
                int i = -1;
                foreach (ISmartDataset sd in z)
                {
                    i++;
                    if (sd == smartDataset)
                    {
                        r = i;
                        break;
                    }
                }
            }
            return r;
        }

        /// <see cref="IndexOf(smartDataset)"/>
        public int IndexOf(ISmartDataset smartDataset)
        {
            // Position in the whole list; a wrapper is looked up by its underlying instance, which
            // is what the list stores.
            if (smartDataset is IWrapSmartDataset)
                return List.IndexOf((smartDataset as IWrapSmartDataset).Instance);
            else
                return List.IndexOf(smartDataset);
        }

        /// <see cref="ISmartDatasetList.Clone()"/>
        public ISmartDatasetList Clone()
        {
            // Each child is cloned and added with events off, while the new list has no Parent, so
            // no stepper calls or notifications happen. The Parent set afterwards reaches
            // SmartCount but not the cloned children.
            ISmartDatasetList r = new SmartDatasetList();

            foreach (ISmartDataset c in List)
            {
                ISmartDataset cc = c.Clone();
                r.Add(cc, false);
            }
            (r as SmartDatasetList).Parent = _Parent;

            return r;
        }

        /// <see cref="ISmartDatasetList.GetEnumerator"/>
        public IEnumerator<ISmartDataset> GetEnumerator()
        {
            // Enumerates the stored List, so changing the list during enumeration throws
            // InvalidOperationException.
            return List.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return List.GetEnumerator();
        }
        /// <see cref="ISmartDatasetList.CountBy"/>
        public int CountBy<T>() where T : class, ISmartDataset, IWrapSmartDataset, new()
        {
            // Counts children named after the CLR type name of T.
            return CountByName(typeof(T).Name);
        }
        /// <see cref="ISmartDatasetList.Get"/>
        public T Get<T>(int index) where T : class, ISmartDataset, IWrapSmartDataset, new()
        {
            // GetByName returns null when there is no such child, and the GetWrap call then throws
            // NullReferenceException.
            ISmartDataset r = GetByName(typeof(T).Name, index);
            return (r as IWrappable).GetWrap<T>();
        }
        /// <see cref="ISmartDatasetList.First"/>
        public T First<T>() where T : class, ISmartDataset, IWrapSmartDataset, new()
        {
            // Throws when no child is named after T, through FirstByName.
            ISmartDataset r = FirstByName(typeof(T).Name);
            return (r as IWrappable).GetWrap<T>();

        }
        /// <see cref="ISmartDatasetList.Last"/>
        public T Last<T>() where T : class, ISmartDataset, IWrapSmartDataset, new()
        {
            ISmartDataset r = LastByName(typeof(T).Name);
            return (r as IWrappable).GetWrap<T>();
        }
        /// <see cref="ISmartDatasetList.IndexOf"/>
        public int IndexOf<T>(ISmartDataset smartDataset) where T : class, ISmartDataset, IWrapSmartDataset, new()
        {
            // T is not used; the position is counted among siblings that share the argument's own
            // Name.
            return IndexOfByType(smartDataset);
        }
        /// <see cref="ISmartDatasetList.By"/>
        public IEnumerable<T> By<T>() where T : class, ISmartDataset, IWrapSmartDataset, new()
        {
            // Evaluated lazily, so each enumeration reflects the list at that time and wraps each
            // match again.
            return List.Where(s => s.Name == typeof(T).Name).Select(s => (s as IWrappable).GetWrap<T>());
        }
    }
}
