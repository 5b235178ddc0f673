/*
 * Wraps an ISmartDataset and forwards the dataset, dictionary, clone, enumeration and storage
 * members to it, adding typed helpers that navigate the tree by matching a node's Name against the
 * simple name of a generic type T. Every forwarded member reads the inner dataset through the
 * private _SmartDataset property, which calls the virtual Load, so a subclass can supply the
 * dataset on demand; Instance and ReadOnly read the stored field directly. Parent, sibling
 * ("friend") and child lookups find a node by name and position and return it wrapped through
 * IWrappable.GetWrap<T>. SetChildCount, MoveChild and SetChilds rewrite the wrapped dataset's
 * child list, with SetChilds filling children from a data link fetched through ServicesManager.
 * Sum, Join and DataJoin fold children or fields into a number or a string.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using Minetec.Common;
using Minetec.Common.Services;
using Minetec.DataLinks;
using Minetec.SmartDataset.Injection;
// ReSharper disable once CheckNamespace
namespace Minetec.SmartDataset {
    public class WrapSmartDataset : ISmartDataset, ISmartDictionary<ISmartData>, ISmartDictionaryUse<ISmartData>, ISmartClonable<ISmartDataset>, IEnumerable<ISmartData>, IStorable<string>, IWrapSmartDataset {
        /// <summary>
        /// Stored inner dataset; null until the constructor argument or the Instance setter
        /// supplies one, and every forwarded member needs a non-null value from Load or it throws
        /// NullReferenceException.
        /// </summary>
        private ISmartDataset _Instance = null;
        /// <summary>
        /// Reads go through Load so a subclass override decides what the members see, while writes
        /// go straight to _Instance.
        /// </summary>
        private ISmartDataset _SmartDataset { get { return Load(); } set { _Instance = value; } }

        /// <summary>The dataset as the members read it; a wrapper filled on first read fetches it here.</summary>
        protected virtual ISmartDataset Load() { return _Instance; }
        /// <summary>
        /// Leaves the inner dataset unset; the new() constraint used by GetDataView&lt;TElement&gt;
        /// relies on this constructor and sets Instance afterwards.
        /// </summary>
        public WrapSmartDataset() {
        }

        public WrapSmartDataset(ISmartDataset smartDataset) {
            _SmartDataset = smartDataset;
        }
        #region ISmartDataset Members
        /// <summary>
        /// Each read generates a fresh GUID string instead of asking the wrapped dataset, so two
        /// reads on the same wrapper never return the same value.
        /// </summary>
        public string Guid => System.Guid.NewGuid().ToString();

        public bool IsDynamic => _SmartDataset.IsDynamic;

        public ISmartDataset Parent => _SmartDataset.Parent;

        public string Name {
            get => _SmartDataset.Name;
            set => _SmartDataset.Name = value;
        }

        public string SchemaPathName => _SmartDataset.SchemaPathName;
        public string SchemaSignature => _SmartDataset.SchemaSignature;

        public ISmartSchema Schema => _SmartDataset.Schema;

        public ISmartDataList Fields => _SmartDataset.Fields;

        public ISmartDatasetList Childs => _SmartDataset.Childs;

        /// <summary>
        /// Lazy query: it runs again on each enumeration against the current Childs, keeping
        /// children whose Name equals T's simple name (no namespace), so a child named "Line"
        /// matches a class named Line.
        /// </summary>
        public IEnumerable<T> GetChilds<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            var list = Childs.Where(smartDataset => smartDataset.Name == typeof(T).Name)
                .Select(smartDataset => (smartDataset as IWrappable).GetWrap<T>());
            return list;
        }

        /// <summary>
        /// The predicate sees typed wrappers, not raw child datasets.
        /// </summary>
        public IEnumerable<T> GetChilds<T>(Func<T, bool> predicate) where T : class, ISmartDataset, IWrapSmartDataset, new() {
            return GetChilds<T>().Where(wrapSmartDataset => predicate.Invoke(wrapSmartDataset));
        }

        public void ClearData() {
            _SmartDataset.ClearData();
        }

        public ISmartData Add(string name, object value) {
            return _SmartDataset.Add(name, value);
        }

        public ISmartDataset Find(string uri) {
            return _SmartDataset.Find(uri);
        }

        public ISmartData FindData(string uri) {
            return _SmartDataset.FindData(uri);
        }

        public bool TryFindData(string smartUri, out ISmartData smartData) {
            return _SmartDataset.TryFindData(smartUri, out smartData);
        }

        /// <summary>
        /// Passes false for keepValue to the wrapped dataset's Normalize.
        /// </summary>
        public void Normalize() {
            _SmartDataset.Normalize(false);
        }

        public void Normalize(bool keepValue) {
            _SmartDataset.Normalize(keepValue);
        }

        public string Uri => _SmartDataset.Uri;

        public ISmartDataset Root => _SmartDataset.Root;

        public ISmartDataComplexType ComplexType => _SmartDataset.ComplexType;

        public bool TryFind(string uri, out ISmartDataset smartDataset) {
            return _SmartDataset.TryFind(uri, out smartDataset);
        }
        #endregion

        #region ISmartDictionary Members
        public ISmartData Add(string name) {
            // The wrapped dataset must also implement ISmartDictionary<ISmartData>; otherwise this
            // cast throws InvalidCastException, and the same holds for the other interface casts
            // below.
            return ((ISmartDictionary<ISmartData>) _SmartDataset).Add(name);
        }

        public void Clear() {
            ((ISmartDictionary<ISmartData>) _SmartDataset).Clear();
        }

        public void Remove(string name) {
            ((ISmartDictionary<ISmartData>) _SmartDataset).Remove(name);
        }

        public ISmartData this[string name] => ((ISmartDictionaryUse<ISmartData>) _SmartDataset)[name];

        public bool Contains(string name) {
            return ((ISmartDictionaryUse<ISmartData>) _SmartDataset).Contains(name);
        }

        public int Count => ((ISmartDictionaryUse<ISmartData>) _SmartDataset).Count;

        public bool Empty => ((ISmartDictionaryUse<ISmartData>) _SmartDataset).Empty;

        public void AddRange(IEnumerable<ISmartData> collection) {
            ((ISmartDictionary<ISmartData>) _SmartDataset).AddRange(collection);
        }

        public void UpdateSchema(ISmartSchema smartSchema) {
            _SmartDataset.UpdateSchema(smartSchema);
        }
        #endregion

        #region ISmartClonable<ISmartDataset> Members

        /// <summary>
        /// Returns the wrapped dataset's own clone, which is a plain ISmartDataset and not a
        /// WrapSmartDataset.
        /// </summary>
        public ISmartDataset Clone() {
            return ((ISmartClonable<ISmartDataset>) _SmartDataset).Clone();
        }
        #endregion


        public IEnumerator<ISmartData> GetEnumerator() {
            return ((IEnumerable<ISmartData>) _SmartDataset).GetEnumerator();
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
            return ((IEnumerable<ISmartData>) _SmartDataset).GetEnumerator();
        }

        /// <summary>
        /// Starts at Parent, so this node itself is never matched, and climbs until an ancestor's
        /// Name equals T's name; for a chain Order &gt; Line &gt; Detail, calling
        /// GetParent&lt;Order&gt; on Detail checks Line, then Order, and wraps Order. Reaching the
        /// top without a match throws SmartDatasetException.
        /// </summary>
        public T GetParent<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            ISmartDataset parent = Parent;
            while (parent != null && parent.Name != typeof(T).Name) {
                parent = parent.Parent;
            }
            if (parent == null) throw new SmartDatasetException(string.Format("Le parent {0} n'existe pas !", typeof(T).Name), Uri + ".GetParent", "Vérifier la règle");
            return (parent as IWrappable).GetWrap<T>();
        }
        // ReSharper disable once InconsistentNaming
        public T GP<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            return GetParent<T>();
        }

        /// <summary>
        /// Same upward walk as GetParent, but reports a miss as false instead of throwing, so it
        /// can guard a GetParent call.
        /// </summary>
        public bool ParentExist<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            ISmartDataset parent = Parent;
            while (parent != null && parent.Name != typeof(T).Name) {
                parent = parent.Parent;
            }
            return parent != null;
        }
        // ReSharper disable once InconsistentNaming
        public bool PE<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            return ParentExist<T>();
        }
        /// <summary>
        /// Looks among the parent's children for the index-th one named like T via GetByName; a
        /// miss returns null (default of a class type), but a missing parent throws.
        /// </summary>
        public T GetFriend<T>(int index) where T : class, ISmartDataset, IWrapSmartDataset, new() {
            if (Parent == null) throw new SmartDatasetException(string.Format("{0} n'a pas de parent !", Name), Uri + ".GetFriend", "Vérifier la règle");
            ISmartDataset friendSmartDataset = Parent.Childs.GetByName(typeof(T).Name, index);
            if (friendSmartDataset != null) {
                return (friendSmartDataset as IWrappable).GetWrap<T>();
            }
            return default(T);
        }
        // ReSharper disable once InconsistentNaming
        public T GF<T>(int index) where T : class, ISmartDataset, IWrapSmartDataset, new() {
            return GetFriend<T>(index);
        }
        public T GetFriend<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            return GetFriend<T>(0);
        }
        // ReSharper disable once InconsistentNaming
        public T GF<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            return GetFriend<T>();
        }
        /// <summary>
        /// Unlike GetFriend, a node without a parent yields false here instead of an exception.
        /// </summary>
        public bool FriendExist<T>(int index) where T : class, ISmartDataset, IWrapSmartDataset, new() {
            if (Parent == null) return false;
            
            return Parent.Childs.ExistByName(typeof(T).Name, index);
        }
        // ReSharper disable once InconsistentNaming
        public bool FE<T>(int index) where T : class, ISmartDataset, IWrapSmartDataset, new() {
            return FriendExist<T>(index);
        }
        public bool FriendExist<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            return FriendExist<T>(0);
        }
        // ReSharper disable once InconsistentNaming
        public bool FE<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            return FriendExist<T>();
        }
        /// <summary>
        /// The position comes from GetIndex, which counts siblings sharing this node's own Name,
        /// while the lookup uses T's name; when T names this node's own type, the third "Line"
        /// (index 2) gets the Line at index 1. At index 0 the result is null.
        /// </summary>
        public T GetFriendPrevious<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            if (Parent == null) throw new SmartDatasetException(string.Format("{0} n'a pas de parent !", Name), Uri + ".GetFriend", "Vérifier la règle");
            if (GetIndex() > 0) {
                ISmartDataset friendSmartDataset = Parent.Childs.GetByName(typeof(T).Name, GetIndex() - 1);
                if (friendSmartDataset != null) {
                    return (friendSmartDataset as IWrappable).GetWrap<T>();
                }
            }
            return default(T);
        }
        // ReSharper disable once InconsistentNaming
        public T GFP<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            return GetFriendPrevious<T>();
        }
        /// <summary>
        /// Throws without a parent; otherwise the result depends only on this node's position being
        /// above 0, and T is not consulted.
        /// </summary>
        public bool FriendPreviousExist<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            if (Parent == null) throw new SmartDatasetException(string.Format("{0} n'a pas de parent !", Name), Uri + ".GetFriend", "Vérifier la règle");
            return GetIndex() > 0;
        }
        // ReSharper disable once InconsistentNaming
        public bool FPE<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            return FriendPreviousExist<T>();
        }

        /// <summary>
        /// The upper bound is the parent's total child count across all names, so whether a next
        /// node comes back is settled by GetByName for T's name at index + 1, with null when it
        /// finds none.
        /// </summary>
        public T GetFriendNext<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            if (Parent == null) throw new SmartDatasetException(string.Format("{0} n'a pas de parent !", Name), Uri + ".GetFriend", "Vérifier la règle");
            if (GetIndex() < Parent.Childs.Count - 1) {
                ISmartDataset friendSmartDataset = Parent.Childs.GetByName(typeof(T).Name, GetIndex() + 1);
                if (friendSmartDataset != null) {
                    return (friendSmartDataset as IWrappable).GetWrap<T>();
                }
            }
            return default(T);
        }

        /// <summary>
        /// Needs both the total-count bound and an ExistByName hit for T's name at the next
        /// position.
        /// </summary>
        public bool FriendNextExist<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            if (Parent == null) throw new SmartDatasetException(string.Format("{0} n'a pas de parent !", Name), Uri + ".GetFriend", "Vérifier la règle");
            return GetIndex() < Parent.Childs.Count - 1 && Parent.Childs.ExistByName(typeof(T).Name, GetIndex() + 1);
        }
        // ReSharper disable once InconsistentNaming
        public bool FNE<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            return FriendNextExist<T>();
        }
        // ReSharper disable once InconsistentNaming
        public T GFN<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            return GetFriendNext<T>();
        }

        /// <summary>
        /// Walks the parent's children, counting only those whose Name equals this node's Name, and
        /// returns the count reached when the Id matches this dataset's Id. For children [Line#5,
        /// Note#6, Line#7], Id 7 returns 1 because Note is skipped. No parent or no Id match both
        /// return 0.
        /// </summary>
        public int GetIndex() {
            if (Parent == null) return 0;
            var i = 0;
            foreach (var smartDataset in Parent.Childs) {
                if (smartDataset.Name == Name) {
                    if (smartDataset.Id == _SmartDataset.Id) return i;
                    i++;
                }
            }
            return 0;
        }

        /// <summary>
        /// Wraps the root as T without comparing the root's Name with T's name.
        /// </summary>
        public T GetRoot<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            return (Root as IWrappable).GetWrap<T>();
        }

        public T GetChild<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            return GetChild<T>(0);
        }
        // ReSharper disable once InconsistentNaming
        public T GC<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            return GetChild<T>(0);
        }

        /// <summary>
        /// Index counts only children named like T; a miss returns null.
        /// </summary>
        public T GetChild<T>(int index) where T : class, ISmartDataset, IWrapSmartDataset, new() {
            ISmartDataset childSmartDataset = Childs.GetByName(typeof(T).Name, index);
            if (childSmartDataset != null) {
                return (childSmartDataset as IWrappable).GetWrap<T>();
            }
            return default(T);
        }
        // ReSharper disable once InconsistentNaming
        public T GC<T>(int index) where T : class, ISmartDataset, IWrapSmartDataset, new() {
            return GetChild<T>(index);
        }
        #region Additional method
        public bool ChildExist<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            return ChildExist<T>(0);
        }
        // ReSharper disable once InconsistentNaming
        public bool CE<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            return ChildExist<T>(0);
        }
        /// <summary>
        /// Index has the same per-name meaning as in GetChild.
        /// </summary>
        public bool ChildExist<T>(int index) where T : class, ISmartDataset, IWrapSmartDataset, new() {
            return Childs.ExistByName(typeof(T).Name, index);
        }
        // ReSharper disable once InconsistentNaming
        public bool CE<T>(int index) where T : class, ISmartDataset, IWrapSmartDataset, new() {
            return Childs.ExistByName(typeof(T).Name, index);
        }

        /// <summary>
        /// Gets and sets the stored field without calling Load, so in a subclass whose Load
        /// supplies the dataset this getter can return null while forwarded members still work.
        /// </summary>
        public ISmartDataset Instance {
            get { return _Instance; }
            set { _Instance = value; }
        }

        /// <summary>
        /// Makes the number of children named like T equal to count after clamping: negatives
        /// become 0, then the schema entry's MinOccurs and MaxOccurs bound it, with -1 meaning no
        /// bound. With MinOccurs 1, MaxOccurs 3 and five existing children, a request for 10
        /// becomes 3, the fourth and fifth are removed and none are added; a request for 0 becomes
        /// 1.
        /// </summary>
        public void SetChildCount<T>(int count) where T : class, ISmartDataset, IWrapSmartDataset, new() {
            if (count < 0) count = 0;
            if (ComplexType[typeof(T).Name].MinOccurs != -1 &&
                count < ComplexType[typeof(T).Name].MinOccurs) count = ComplexType[typeof(T).Name].MinOccurs;
            if (ComplexType[typeof(T).Name].MaxOccurs != -1 &&
                count > ComplexType[typeof(T).Name].MaxOccurs) count = ComplexType[typeof(T).Name].MaxOccurs;
            // i ends up as the number of existing children named like T; those beyond the first
            // count are set aside for removal.
            int i = 0;
            List<ISmartDataset> smartDatasets = new List<ISmartDataset>();
            foreach (ISmartDataset smartDataset in Childs) {
                var child = smartDataset;
                if (child.Name == typeof(T).Name) {
                    if (i >= count) smartDatasets.Add(child);
                    i++;
                }
            }
            // Removal happens after the scan so Childs is not changed while it is being
            // enumerated.
            foreach (ISmartDataset smartDataset in smartDatasets) {
                var child = smartDataset;
                Childs.Remove(child);
            }
            // Resumes from the existing count, so only the shortfall is added, each new child
            // normalized as it is created.
            for (; i < count; i++) {
                var child = Childs.Add(typeof (T).Name);
                child.Normalize();
            }
        }
        // ReSharper disable once InconsistentNaming
        public void SCC<T>(int count) where T : class, ISmartDataset, IWrapSmartDataset, new() {
            SetChildCount<T>(count);
        }

        /// <summary>
        /// T only supplies the child name, so it need not be an ISmartDataset.
        /// </summary>
        public void MoveChild<T>(int srcIndex, int tagIndex) where T : class, IWrapSmartDataset {
            string childname = typeof(T).Name;
            MoveChild(childname, srcIndex, tagIndex);
        }
        // ReSharper disable once InconsistentNaming
        public void MV<T>(int srcIndex, int tagIndex) where T : class, IWrapSmartDataset {
            string childname = typeof(T).Name;
            MoveChild(childname, srcIndex, tagIndex);
        }

        // ReSharper disable once InconsistentNaming
        public void MV(string childname, int srcIndex, int tagIndex) {
            MoveChild(childname, srcIndex, tagIndex);
        }

        /// <summary>
        /// Both indexes address the whole Childs list, all names included. The move creates a new
        /// child named childname at the target, copies the source into it with Inject, then deletes
        /// the source. Equal indexes do nothing.
        /// </summary>
        public void MoveChild(string childname, int srcIndex, int tagIndex) {
            if (tagIndex == srcIndex) return;
            var src = Childs[srcIndex];
            ISmartDataset smartDataset;
            // Inserting ahead of the source pushes it one place down: moving 3 to 1 inserts at 1,
            // the source shifts to 4, and RemoveAt(srcIndex + 1) deletes it there.
            if (tagIndex < srcIndex) {
                smartDataset = Childs.Insert(tagIndex, childname);
                smartDataset.Inject(src);
                Childs.RemoveAt(srcIndex + 1);
                return;
            }
            // Target is the last slot: append, then remove the source, and the list shrinks so the
            // copy ends at the last index.
            if (tagIndex == Childs.Count - 1) {
                smartDataset = Childs.Add(childname);
                smartDataset.Inject(src);
                Childs.RemoveAt(srcIndex);
                return;
            }
            // Insert one past the target because removing the earlier source shifts it back:
            // moving 1 to 3 inserts at 4, removes 1, and the copy settles at 3.
            if (tagIndex > srcIndex) {
                smartDataset = Childs.Insert(tagIndex + 1, childname);
                smartDataset.Inject(src);
                Childs.RemoveAt(srcIndex);
            }
        }

        /// <summary>
        /// Counts children whose Name equals T's name; with none the result is 0.
        /// </summary>
        public int GetChildCount<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            int count = 0;
            string childname = typeof(T).Name;
            var parent = Childs.Where(sd => sd.Name == childname);
            if (parent != null) {
                count = parent.Count();
            }
            return count;
        }
        // ReSharper disable once InconsistentNaming
        public int GCC<T>() where T : class, ISmartDataset, IWrapSmartDataset, new() {
            return GetChildCount<T>();
        }

        /// <summary>
        /// A null or empty link name returns with Childs untouched. Otherwise every child named
        /// like T is removed first, then the named data link is fetched through IDataLinkManager;
        /// if the link is not found the children stay removed. Each master row becomes a new child,
        /// normalized and then filled by Inject, in row order.
        /// </summary>
        public void SetChilds<T>(string dataLinkName) where T : class, ISmartDataset, IWrapSmartDataset, new() {
            if (string.IsNullOrEmpty(dataLinkName)) return;
            int i = 0;
            List<ISmartDataset> smartDatasets = new List<ISmartDataset>();
            foreach (ISmartDataset smartDataset in Childs) {
                var child = smartDataset;
                if (child.Name == typeof (T).Name) {
                    smartDatasets.Add(child);
                }
            }
            foreach (ISmartDataset smartDataset in smartDatasets) {
                var child = smartDataset;
                Childs.Remove(child);
            }
            IDataLink dataLink = ServicesManager.Services.GetService<IDataLinkManager>().GetDataLink(dataLinkName);
            if (dataLink != null) {
                IEnumerable<ISmartDataset> rows = dataLink.GetMasterRows();
                i = rows.Count();
                foreach (ISmartDataset rowSmartDataset in rows) {
                    var child = Childs.Add(typeof(T).Name);
                    child.Normalize();
                    child.Inject(rowSmartDataset);
                }
            }
        }
        /// <summary>
        /// Same replace-then-fill sequence, but each master row is wrapped as T so the predicate
        /// can test it typed; rows it rejects are skipped.
        /// </summary>
        public void SetChilds<T>(string dataLinkName, Func<T, bool> predicate) where T : class, ISmartDataset, IWrapSmartDataset, new() {
            if (string.IsNullOrEmpty(dataLinkName)) return;
            List<ISmartDataset> smartDatasets = new List<ISmartDataset>();
            foreach (ISmartDataset smartDataset in Childs) {
                var child = smartDataset;
                if (child.Name == typeof (T).Name) {
                    smartDatasets.Add(child);
                }
            }
            foreach (ISmartDataset smartDataset in smartDatasets) {
                var child = smartDataset;
                Childs.Remove(child);
            }
            IDataLink dataLink = ServicesManager.Services.GetService<IDataLinkManager>().GetDataLink(dataLinkName);
            if (dataLink != null) {
                IEnumerable<ISmartDataset> rows = dataLink.GetMasterRows();
                var wrapSmartDatasets = rows.Select(smartDataset => (smartDataset as IWrappable).GetWrap<T>()).Where(wrapSmartDataset => predicate.Invoke(wrapSmartDataset));
                foreach (var wrapSmartDataset in wrapSmartDatasets) {
                    // The cast works because T is constrained to ISmartDataset, so Inject reads
                    // the row through the wrapper's forwarding members.
                    var rowSmartDataset = (ISmartDataset)wrapSmartDataset;
                    var child = Childs.Add(typeof (T).Name);
                    child.Normalize();
                    child.Inject(rowSmartDataset);
                }
            }
        }
        // ReSharper disable once InconsistentNaming
        public void SC<T>(string dataLinkName) where T : class, ISmartDataset, IWrapSmartDataset, new() {
            SetChilds<T>(dataLinkName);
        }
        // ReSharper disable once InconsistentNaming
        public void SC<T>(string dataLinkName, Func<T, bool> predicate) where T : class, ISmartDataset, IWrapSmartDataset, new() {
            SetChilds<T>(dataLinkName, predicate);
        }

        /// <summary>
        /// Looks the view up by name through IDataViewManager and returns its rows as they are.
        /// </summary>
        public IEnumerable<ISmartDataset> GetDataView(string dataViewName) {
            return ServicesManager.Services.GetService<IDataViewManager>().GetDataView(dataViewName).Rows;
        }
        /// <summary>
        /// Creates one TElement per row with the parameterless constructor and sets its Instance,
        /// instead of going through GetWrap; the projection is lazy, so each enumeration builds new
        /// wrappers.
        /// </summary>
        public IEnumerable<TElement> GetDataView<TElement>(string dataViewName) where TElement : class, IWrapSmartDataset, new() {
            return ServicesManager.Services.GetService<IDataViewManager>().GetDataView(dataViewName).Rows.Select(
                    smartDataset => {
                                        TElement wrapSmartDataset = new TElement();
                                        wrapSmartDataset.Instance = smartDataset;
                                        return wrapSmartDataset;
                                    });
        }

        public IEnumerable<ISmartDataset> GetDataViewRows(string dataViewName, Func<ISmartDataset, bool> predicate) {
            IEnumerable<ISmartDataset> rows = GetDataView(dataViewName);
            return rows.Where(predicate);
        }
        public IEnumerable<TElement> GetDataViewRows<TElement>(string dataViewName, Func<TElement, bool> predicate) where TElement : class, IWrapSmartDataset, new() {
            IEnumerable<TElement> rows = GetDataView<TElement>(dataViewName);
            return rows.Where(predicate);
        }

        /// <summary>
        /// Takes the first row the predicate accepts; a missing row or field yields default(T). The
        /// cast unboxes, so a value type needs an exact match: a stored int read as long throws
        /// InvalidCastException.
        /// </summary>
        public T GetDataViewScalar<T>(string dataViewName, string fieldName, Func<ISmartDataset, bool> predicate) {
            IEnumerable<ISmartDataset> rows = GetDataViewRows(dataViewName, predicate);
            if (rows.Any()) {
                ISmartDataset row = rows.First();
                if (row.Contains(fieldName)) {
                    return (T)row[fieldName].Value;
                }
            }
            return default(T);
        }
        /// <summary>
        /// Typed variant: the predicate sees TElement wrappers, and the field value is read and
        /// cast the same way.
        /// </summary>
        public T GetDataViewScalar<T, TElement>(string dataViewName, string fieldName, Func<TElement, bool> predicate) where TElement : class, ISmartDataset, IWrapSmartDataset, new() {
            IEnumerable<TElement> rows = GetDataViewRows<TElement>(dataViewName, predicate);
            if (rows.Any()) {
                TElement row = rows.First();
                if (row.Contains(fieldName)) {
                    return (T)row[fieldName].Value;
                }
            }
            return default(T);
        }
        #endregion

        #region ISmartDataset Members


        /// <summary>
        /// Handlers are added to and removed from the wrapped dataset's event, resolved through
        /// Load at that moment; the wrapper keeps no handler list of its own.
        /// </summary>
        public event EventHandler<SmartChangedEventArgs> Changed {
            add { _SmartDataset.Changed += value; }
            remove { _SmartDataset.Changed -= value; }
        }

        public Func<ISmartDataset, KeyValuePair<string, string>> PrimaryKeyDelegate {
            get => _SmartDataset.PrimaryKeyDelegate;
            set => _SmartDataset.PrimaryKeyDelegate = value;
        }

        /// <summary>
        /// Wraps the children named like T and sums the expression; no such child gives 0, and
        /// Enumerable.Sum over int throws OverflowException if the total exceeds int range.
        /// </summary>
        public int Sum<T>(Func<T, int> expression) where T : class, ISmartDataset, IWrapSmartDataset, new() {
            var wrapSmartDatasets = Childs.Where(smartDataset => smartDataset.Name == typeof(T).Name)
                .Select(smartDataset => (smartDataset as IWrappable).GetWrap<T>());
            return wrapSmartDatasets.Sum(expression);
        }

        /// <summary>
        /// The predicate filters wrappers before the expression is summed.
        /// </summary>
        public int Sum<T>(Func<T, int> expression, Func<T, bool> predicate) where T : class, ISmartDataset, IWrapSmartDataset, new() {
            var wrapSmartDatasets = Childs.Where(smartDataset => smartDataset.Name == typeof(T).Name)
                .Select(smartDataset => (smartDataset as IWrappable).GetWrap<T>()).Where(wrapSmartDataset => predicate.Invoke(wrapSmartDataset));
            return wrapSmartDatasets.Sum(expression);
        }

        /// <summary>
        /// Double variant: no overflow exception, an empty set sums to 0.0.
        /// </summary>
        public double Sum<T>(Func<T, double> expression) where T : class, ISmartDataset, IWrapSmartDataset, new() {
            var wrapSmartDatasets = Childs.Where(smartDataset => smartDataset.Name == typeof(T).Name)
                .Select(smartDataset => (smartDataset as IWrappable).GetWrap<T>());
            return wrapSmartDatasets.Sum(expression);
        }

        public double Sum<T>(Func<T, double> expression, Func<T, bool> predicate) where T : class, ISmartDataset, IWrapSmartDataset, new() {
            var wrapSmartDatasets = Childs.Where(smartDataset => smartDataset.Name == typeof(T).Name)
                .Select(smartDataset => (smartDataset as IWrappable).GetWrap<T>()).Where(wrapSmartDataset => predicate.Invoke(wrapSmartDataset));
            return wrapSmartDatasets.Sum(expression);
        }

        /// <summary>
        /// Children named like T are projected to strings and joined in Childs order; none gives an
        /// empty string.
        /// </summary>
        public string Join<T>(string separator, Func<T, string> expression) where T : class, ISmartDataset, IWrapSmartDataset, new() {
            var wrapSmartDatasets = Childs.Where(smartDataset => smartDataset.Name == typeof(T).Name)
                .Select(smartDataset => expression.Invoke((smartDataset as IWrappable).GetWrap<T>()));
            return string.Join(separator, wrapSmartDatasets.ToArray());
        }
        /// <summary>
        /// Filtering happens on the wrapper before the string projection runs.
        /// </summary>
        public string Join<T>(string separator, Func<T, string> expression, Func<T, bool> predicate) where T : class, ISmartDataset, IWrapSmartDataset, new() {
            var wrapSmartDatasets = Childs.Where(smartDataset => smartDataset.Name == typeof (T).Name)
                .Select(smartDataset => (smartDataset as IWrappable).GetWrap<T>()).Where(wrapSmartDataset => predicate.Invoke(wrapSmartDataset))
                    .Select(wrapSmartDataset => expression.Invoke(wrapSmartDataset));
            return string.Join(separator, wrapSmartDatasets.ToArray());
        }

        /// <summary>
        /// Works on this dataset's own fields, passing each name and its Value.ToString(); fields
        /// A=1 and B=2 with (n, v) =&gt; n + "=" + v and ";" give "A=1;B=2". A null Value throws
        /// NullReferenceException.
        /// </summary>
        public string DataJoin(string separator, Func<string, string, string> expression) {
            return string.Join(separator, Fields.Select(field => expression.Invoke(field.Name, field.Value.ToString())).ToArray());
        }

        /// <summary>
        /// The predicate receives the same name and string value as the expression.
        /// </summary>
        public string DataJoin(string separator, Func<string, string, string> expression, Func<string, string, bool> predicate) {
            return string.Join(separator, Fields.Where(field => predicate.Invoke(field.Name, field.Value.ToString()))
                .Select(field => expression.Invoke(field.Name, field.Value.ToString())).ToArray());
        }
        #endregion

        /// <summary>
        /// Uses the field called "Key" by default.
        /// </summary>
        public IEnumerable<KeyText> GetSmartKeys() {
            return GetSmartKeys("Key");
        }

        /// <summary>
        /// Picks the row source from the field's data type: parent-linked rows when the parent type
        /// has smart keys, the type's own linked rows when it has them, otherwise none. The result
        /// lists KeyText.Nothing first, then one KeyText per row from its Key and Text entries;
        /// Union drops duplicates as KeyText equality judges them.
        /// </summary>
        public IEnumerable<KeyText> GetSmartKeys(string smartDataName) {
            IEnumerable<ISmartDataset> rows=Enumerable.Empty<ISmartDataset>();
            var smartData = Fields[smartDataName];
            if(smartData.DataType.Parent.SmartKeys.Any()) rows= smartData.DataType.GetDataLinkParentRows(smartData);
            else if(smartData.DataType.SmartKeys.Any()) rows = smartData.DataType.GetDataLinkRows(smartData);
            List<KeyText> keyTexts = new List<KeyText>();
            keyTexts.Add(KeyText.Nothing);
            return keyTexts.Union(rows.Select(smartDataset => new KeyText(smartDataset["Key"].ToString, smartDataset["Text"].ToString)));
        }

        public string GetSmartKey(int index) {
            return GetSmartKey("Key", index);
        }

        /// <summary>
        /// Index 0 is the leading Nothing entry and 1 the first row; an index at or past the count
        /// returns an empty string.
        /// </summary>
        public string GetSmartKey(string smartDataName, int index)
        {
            return GetSmartKeys(smartDataName).Count() > index ? GetSmartKeys(smartDataName).Skip(index).First().Key : "";
        }
        /// <summary>
        /// Fetches the dataset registered as "SDGlobal" from ISmartDatasetManager, so every wrapper
        /// gets the same shared dataset.
        /// </summary>
        public ISmartDataset SDGlobal() {
            return ServicesManager.Services.GetService<ISmartDatasetManager>().GetSmartDataset("SDGlobal");
        }
        #region IStorable<string> Members

        /// <summary>
        /// The wrapped dataset must implement IStorable&lt;string&gt; for this cast to succeed.
        /// </summary>
        public KeyValuePair<string, string> PrimaryKey => ((IStorable<string>) _SmartDataset).PrimaryKey;

        public ISmartDataStepper SmartDataStepper => _SmartDataset.SmartDataStepper;

        /// <summary>
        /// GetIndex compares this Id to tell same-named siblings apart.
        /// </summary>
        public int Id => _SmartDataset.Id;

        #endregion

        /// <summary>
        /// Reads and writes through Instance, which skips Load, so it needs the dataset set by the
        /// constructor or the Instance setter.
        /// </summary>
        public bool ReadOnly {
            get { return Instance.ReadOnly; }
            set { Instance.ReadOnly = value; }
        }
    }
}
