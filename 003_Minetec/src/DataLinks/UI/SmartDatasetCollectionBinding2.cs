/*
 * Exposes an ISmartDatasetCollection to data binding as a list of SmartDatasetPresenter wrappers,
 * through IBindingList, ITypedList and ICancelAddNew. Initialize rebuilds that wrapper list from
 * the collection's filtered Select, hooks each wrapper's EditChanged event, and caches the schema
 * header that GetItemProperties turns into columns. Edits to existing rows are written back on
 * EndEdit, and new rows on EndNew. During those writes, SmartDatasetCollectionChangeEnabled is
 * lowered so the collection's Changed event does not rebuild the list mid-write. Collection
 * changes are only heard between Start and Stop, and ApplySort replaces the list with a reordered
 * one and raises Reset.
 */
using System;
using System.Collections; // IList
using System.Collections.Generic;
using System.ComponentModel; // IBindingList
using System.Linq;
using Minetec.Common;
using Minetec.Common.Linq; // ElementIndex
using Minetec.SmartDataset;
using Minetec.SmartDataset.UI;
using Minetec.SmartDatasetCollection;

namespace Minetec.DataLinks.UI
{
    /// <summary>
    /// Generic and non-generic enumeration both walk the same presenter list, so foreach and
    /// binding controls see the same rows in the same order.
    /// </summary>
    public class SmartDatasetCollectionBinding2 : IEnumerable<SmartDatasetPresenter>, IBindingList, IList, ITypedList, ICancelAddNew
    {
        /// <summary>
        /// Passes an empty filter and turns recursive columns off, so nested complex fields are not
        /// flattened into columns.
        /// </summary>
        public SmartDatasetCollectionBinding2(ISmartDatasetCollection smartDatasetCollection)
            : this(smartDatasetCollection, false,"")
        {
        }

        /// <summary>
        /// Source of every row; all adds, updates and removals are written here, and the presenter
        /// list is rebuilt from it.
        /// </summary>
        ISmartDatasetCollection _SmartDatasetCollection = null;

        /// <summary>
        /// The rows that binding sees, in display order; every index used by IList and
        /// ICancelAddNew refers to this list, which Initialize and ApplySort replace wholesale.
        /// </summary>
        List<SmartDatasetPresenter> _SortedSmartDatasets;
        PropertyDescriptor _SortProperty = null;

        /// <summary>
        /// While false, SmartDatasetCollection_Changed ignores events, so a write made from this
        /// class cannot rebuild the list and swap out the presenter being edited.
        /// </summary>
        bool SmartDatasetCollectionChangeEnabled = true;
        
        /// <summary>
        /// Runs Initialize at once, but collection changes are not observed until Start is called.
        /// </summary>
        public SmartDatasetCollectionBinding2(ISmartDatasetCollection smartDatasetCollection, bool recursiveBinding, string filter)
        {
            _SmartDatasetCollection = smartDatasetCollection;
           
            _Filter = filter;
            _RecursiveBinging = recursiveBinding;
            Initialize();
        }

        private ISmartSchema _Schema;
        private ISmartDataComplexType _ComplexType;

        bool _RecursiveBinging = false;

        bool _IsSorted = false;

        string _Filter = "";

        void Initialize()
        {
            // Unhooks the old wrappers before they are dropped, so edits on stale presenters no
            // longer reach SmartDatasetEditChanged.
            if (_SortedSmartDatasets != null)
            {
                foreach (SmartDatasetPresenter smartDatasetPresenter in _SortedSmartDatasets)
                {
                    smartDatasetPresenter.EditChanged -= SmartDatasetEditChanged;
                }
                _SortedSmartDatasets.Clear();
            }
            try
            {
                // Wraps each selected dataset in a new presenter. If Select throws on the filter
                // text, the catch retries with an empty filter string.
                _SortedSmartDatasets = _SmartDatasetCollection.Select(_Filter).Select(smartDataset => new SmartDatasetPresenter(smartDataset)).ToList();
            }
            catch
            {
                _SortedSmartDatasets = _SmartDatasetCollection.Select("").Select(smartDataset => new SmartDatasetPresenter(smartDataset)).ToList();
            }

            foreach (SmartDatasetPresenter smartDatasetPresenter in _SortedSmartDatasets)
            {
                smartDatasetPresenter.EditChanged += SmartDatasetEditChanged;
            }
            // Schema and header are re-read on every rebuild, so GetItemProperties follows the
            // collection's current schema.
            _Schema = _SmartDatasetCollection.Schema;
            _ComplexType = _Schema.GetHeader();
        }

        /// <summary>
        /// Holds the stepper started by the most recent BeginEdit; it stays null until the first
        /// one.
        /// </summary>
        SmartDataStepper2 _Steppers;

        /// <summary>
        /// Reacts to a presenter's edit lifecycle: BeginEdit starts a stepper, CancelEdit reloads
        /// the stored row, and EndEdit writes it back.
        /// </summary>
        void SmartDatasetEditChanged(object sender, SmartEditChangedEventArgs e)
        {            
            SmartDatasetPresenter smartDatasetPresenter = (SmartDatasetPresenter)sender;
           

            switch (e.Action)
            {
                case SmartEditChangedAction.BeginEdit:
                    _Steppers = new SmartDataStepper2(smartDatasetPresenter.Inner);
                    _Steppers.Start();
                    break;
                case SmartEditChangedAction.CancelEdit:
                    
                    // Cancelling a changed existing row replaces Inner with the stored copy. If
                    // the key was edited, say from "A" to "B", the row is fetched by its old key
                    // "A", because that is the key the collection still holds it under.
                    if (!smartDatasetPresenter.Added && smartDatasetPresenter.Modified)
                    {
                        if (smartDatasetPresenter.PrimaryKeyModified && smartDatasetPresenter.OldPrimaryKeyValue != "")
                            smartDatasetPresenter.Inner = _SmartDatasetCollection.Get(smartDatasetPresenter.OldPrimaryKeyValue);
                        else
                            smartDatasetPresenter.Inner = _SmartDatasetCollection.Get(smartDatasetPresenter.PrimaryKey.Value);
                    }
                    // The null check covers a CancelEdit or EndEdit that arrives before any
                    // BeginEdit.
                    if (_Steppers != null)
                        _Steppers.Stop();
                    break;
                case SmartEditChangedAction.EndEdit:
                    // Only existing, modified rows are written here. New rows (Added) reach the
                    // collection through EndNew instead.
                    if (!smartDatasetPresenter.Added && smartDatasetPresenter.Modified)
                    {
                        try
                        {
                            // Suppresses collection events so Update does not trigger Initialize,
                            // which would replace the presenter list while this handler is still
                            // using it.
                            SmartDatasetCollectionChangeEnabled = false;


                            // Before the update, checks whether the edited row is the collection's
                            // current dataset by comparing the current row's primary-key text with
                            // the presenter's pre-edit key.
                            bool current = false;
                            if (_SmartDatasetCollection.SmartDatasetCurrent != null && 
                                ((ISmartDataConverter)_SmartDatasetCollection.SmartDatasetCurrent[_SmartDatasetCollection.PrimaryKeyName]).ToString == smartDatasetPresenter.OldPrimaryKeyValue)
                                current = true;

                            if (smartDatasetPresenter.PrimaryKeyModified && smartDatasetPresenter.OldPrimaryKeyValue != "")
                            {
                                // When the key was edited, the stored entry is addressed by its
                                // old key. Otherwise Update relies on the key inside Inner.
                                _SmartDatasetCollection.Update(smartDatasetPresenter.OldPrimaryKeyValue, smartDatasetPresenter.Inner);
                            }
                            else
                            {
                                SmartDatasetCollectionChangeEnabled = false;
                                _SmartDatasetCollection.Update(smartDatasetPresenter.Inner);
                            }
                            // Points the collection's current dataset at the updated Inner, so the
                            // current selection follows the edited row.
                            if (current)
                                _SmartDatasetCollection.SmartDatasetCurrent = smartDatasetPresenter.Inner;
                        }
                        finally
                        {
                            // Restoring the flag in finally keeps later collection changes from
                            // being ignored forever if Update throws.
                            SmartDatasetCollectionChangeEnabled = true;
                        }
                        // Reached only when the write did not throw; clears the presenter's edit
                        // tracking.
                        smartDatasetPresenter.ClearState();
                    }
                    if (_Steppers != null)
                        _Steppers.Stop();
                    break;
            }

        }

        /// <summary>
        /// Any collection change rebuilds the whole list in Initialize's filter order and raises
        /// Reset with index -1, so bound controls re-read every row.
        /// </summary>
        void SmartDatasetCollection_Changed(object sender, SmartCollectionChangedEventArgs e)
        {
            if (!SmartDatasetCollectionChangeEnabled)
                return;

            Initialize();
            if (ListChanged != null)
                ListChanged(this, new ListChangedEventArgs(ListChangedType.Reset, -1));
        }

        /// <summary>
        /// Each call adds one more subscription, so calling Start twice makes every change rebuild
        /// twice; Stop removes one subscription.
        /// </summary>
        public void Start()
        {
            _SmartDatasetCollection.Changed += new EventHandler<SmartCollectionChangedEventArgs>(SmartDatasetCollection_Changed);
        }

        public void Stop()
        {
            _SmartDatasetCollection.Changed -= SmartDatasetCollection_Changed;
        }

        #region IBindingList: AddIndex, AddNew, AllowEdit, AllowNew
        /// <summary>
        /// Records the property and marks the list sorted, but does not reorder any rows.
        /// </summary>
        public void AddIndex(PropertyDescriptor property)
        {
            _IsSorted = true;
            _SortProperty = property;
        }

        /// <summary>
        /// The new dataset gets a fresh GUID string as its primary key and is flagged Added. It is
        /// appended only to the presenter list; the collection receives it in EndNew.
        /// </summary>
        public object AddNew()
        {
            ISmartDataset smartDataset = _SmartDatasetCollection.CreateNormalized();
            smartDataset[_SmartDatasetCollection.PrimaryKeyName].Value = Guid.NewGuid().ToString();
            SmartDatasetPresenter smartDatasetPresenter = new SmartDatasetPresenter(smartDataset) { Added = true };
            smartDatasetPresenter.EditChanged += SmartDatasetEditChanged;
            _SortedSmartDatasets.Add(smartDatasetPresenter);
            return smartDatasetPresenter;
        }

        public bool AllowEdit
        {
            get { return true; }
        }

        public bool AllowNew
        {
            get { return true; }
        }

        public bool AllowRemove
        {
            get { return true; }
        }
        #endregion

        /// <summary>
        /// Rebuilds the list from the collection, ordered by each dataset's value for
        /// property.Name. Presenters added by AddNew but not yet committed are not part of the
        /// rebuilt list.
        /// </summary>
        public void ApplySort(PropertyDescriptor property, ListSortDirection direction)
        {
            _IsSorted = true;
            _SortProperty = property;
            _SortDirection = direction;

            // Unhooks the old wrappers, for the same reason as in Initialize.
            if (_SortedSmartDatasets != null)
            {
                foreach (SmartDatasetPresenter smartDatasetPresenter in _SortedSmartDatasets)
                {
                    smartDatasetPresenter.EditChanged -= SmartDatasetEditChanged;
                }
            }

            if (_SortDirection == ListSortDirection.Ascending)
            {
                try
                {
                    // OrderBy is deferred, so an exception thrown while comparing values also
                    // surfaces inside ToList and reaches the catch, which retries with an empty
                    // filter.
                    _SortedSmartDatasets = _SmartDatasetCollection.Select(_Filter).OrderBy(smartDataset => smartDataset[property.Name].Value).Select(smartDataset => new SmartDatasetPresenter(smartDataset)).ToList();
                }
                catch
                {
                    _SortedSmartDatasets = _SmartDatasetCollection.Select("").OrderBy(smartDataset => smartDataset[property.Name].Value).Select(smartDataset => new SmartDatasetPresenter(smartDataset)).ToList();
                }
            }
            else
            {
                try
                {
                    _SortedSmartDatasets = _SmartDatasetCollection.Select(_Filter).OrderByDescending(smartDataset => smartDataset[property.Name].Value).Select(smartDataset => new SmartDatasetPresenter(smartDataset)).ToList();
                }
                catch
                {
                    _SortedSmartDatasets = _SmartDatasetCollection.Select("").OrderByDescending(smartDataset => smartDataset[property.Name].Value).Select(smartDataset => new SmartDatasetPresenter(smartDataset)).ToList();
                }
            }

            foreach (SmartDatasetPresenter smartDatasetPresenter in _SortedSmartDatasets)
            {
                smartDatasetPresenter.EditChanged += SmartDatasetEditChanged;
            }

            // Reset tells bound controls that every index may have moved.
            if (ListChanged != null)
                ListChanged(this, new ListChangedEventArgs(ListChangedType.Reset, -1));
        }

        public int Find(PropertyDescriptor property, object key)
        {
            throw new NotImplementedException();
        }

        public bool IsSorted
        {
            get { return _IsSorted; }
        }

        public event ListChangedEventHandler ListChanged;

        /// <summary>
        /// Clears only the property; IsSorted and the current row order stay as they are.
        /// </summary>
        public void RemoveIndex(PropertyDescriptor property)
        {
            _SortProperty = null;
        }

        /// <summary>
        /// Clears the sort flags but does not restore the previous order; the rows keep their
        /// sorted order until the next Initialize.
        /// </summary>
        public void RemoveSort()
        {
            _IsSorted = false;
            _SortProperty = null;
        }

        ListSortDirection _SortDirection = ListSortDirection.Ascending;

        public ListSortDirection SortDirection
        {
            get { return _SortDirection; }
        }

        public PropertyDescriptor SortProperty
        {
            get { return _SortProperty; }
        }


        public bool SupportsChangeNotification
        {
            get { return true; }
        }

        public bool SupportsSearching
        {
            get { return false; }
        }

        public bool SupportsSorting
        {
            get { return true; }
        }

        #region IList
        /// <summary>
        /// Normalizes the dataset and adds it to the collection. The presenter is not appended
        /// here; the returned index comes from ElementIndex over the current list.
        /// </summary>
        public int Add(object value)
        {
            if (value is SmartDatasetPresenter)
            {
                ((SmartDatasetPresenter)value).Inner.Normalize();
                _SmartDatasetCollection.Add(((SmartDatasetPresenter)value).Inner);
                return _SortedSmartDatasets.ElementIndex(((SmartDatasetPresenter)value));
            }
            else
                throw new NotImplementedException();
        }

        public bool Contains(object value)
        {
            return _SortedSmartDatasets.Contains((SmartDatasetPresenter)value);
        }

        public int IndexOf(object value)
        {
            if (value is ISmartDataset)
                return _SortedSmartDatasets.ElementIndex(((SmartDatasetPresenter)value));
            else
                throw new NotImplementedException();
        }

        public void Insert(int index, object value)
        {
            throw new NotImplementedException();
        }

        public bool IsFixedSize
        {
            get { return false; }
        }

        /// <summary>
        /// Removes the dataset from the collection, then drops the presenter from the list and
        /// raises ItemDeleted at its old index. Nothing is raised when the presenter is not in the
        /// list.
        /// </summary>
        public void Remove(object value)
        {
            if (value is SmartDatasetPresenter)
            {
                _SmartDatasetCollection.Remove(((SmartDatasetPresenter)value).Inner);
                int index = _SortedSmartDatasets.IndexOf((SmartDatasetPresenter)value);
                if (index >= 0)
                {
                    _SortedSmartDatasets.RemoveAt(index);
                    if (ListChanged != null)
                        ListChanged(this, new ListChangedEventArgs(ListChangedType.ItemDeleted, index));
                }
            }
            else
                throw new NotImplementedException();
        }

        /// <summary>
        /// Captures Inner before the list entry is removed, then removes it from the collection. No
        /// event is raised here, so CancelNew and EndNew raise ItemDeleted themselves after calling
        /// this.
        /// </summary>
        public void RemoveAt(int index)
        {
            ISmartDataset ud = _SortedSmartDatasets.ElementAt(index).Inner;
            _SortedSmartDatasets.RemoveAt(index);
            _SmartDatasetCollection.Remove(ud);
        }

        /// <summary>
        /// The setter replaces only the list entry; the collection is unchanged and the new
        /// presenter's EditChanged is not hooked.
        /// </summary>
        public virtual object this[int index]
        {
            get { return _SortedSmartDatasets.ElementAt(index); }
            set { _SortedSmartDatasets[index] = (SmartDatasetPresenter) value; }
        }
        #endregion

        #region System.Collections.ICollection
        public void CopyTo(Array array, int index)
        {
            throw new NotImplementedException();
        }

        public bool IsSynchronized
        {
            get { throw new NotImplementedException(); }
        }

        public object SyncRoot
        {
            get { throw new NotImplementedException(); }
        }
        #endregion

        #region System.Collections.IEnumerable
          public IEnumerator GetEnumerator()
        {
            return _SortedSmartDatasets.GetEnumerator();
        }
        #endregion

        #region ITypedList: GetItemProperties, GetListName

        /// <summary>
        /// Builds one descriptor per non-complex header field. With recursive binding, each complex
        /// field is looked up in the schema by its name and flattened, so a header field "Address"
        /// holding "City" adds the column "Address_City".
        /// </summary>
        public PropertyDescriptorCollection GetItemProperties(PropertyDescriptor[] listAccessors)
        {
            if (_ComplexType != null)
            {
                IEnumerable<SmartDataPropertyDescriptor> smartDataPropertyDescriptors = (
                    from dataType in _ComplexType
                    where dataType.sdType != SDType.SDComplexType
                    select new SmartDataPropertyDescriptor(dataType));

                if (_RecursiveBinging)
                {
                    smartDataPropertyDescriptors = smartDataPropertyDescriptors.Union(
                        from dataType in _ComplexType
                        where dataType.sdType == SDType.SDComplexType
                        from dataType2 in RGetItemProperties(_Schema[dataType.Name], dataType.Name)
                        select dataType2);
                }

                return new PropertyDescriptorCollection(smartDataPropertyDescriptors.ToArray());
            }
            else
                return PropertyDescriptorCollection.Empty;
        }

        /// <summary>
        /// Builds descriptors for the fields of one complex type, prefixing each name with path and
        /// "_". Complex fields recurse with a longer path, so "Address" containing "Geo" containing
        /// "Lat" gives "Address_Geo_Lat".
        /// </summary>
        private IEnumerable<SmartDataPropertyDescriptor> RGetItemProperties(ISmartDataComplexType complexType, string path)
        {
            IEnumerable<SmartDataPropertyDescriptor> smartDataPropertyDescriptors = (
                    from dataType in complexType
                    where dataType.sdType != SDType.SDComplexType
                    select new SmartDataPropertyDescriptor(path + "_" + dataType.Name, dataType));

            // Union merges the nested descriptors with this level's descriptors and drops any
            // duplicates under the descriptors' equality.
            smartDataPropertyDescriptors = smartDataPropertyDescriptors.Union(
                from dataType in complexType
                where dataType.sdType == SDType.SDComplexType
                from dataType2 in RGetItemProperties(_Schema[dataType.Name], path + "_" + dataType.Name)
                select dataType2);

            return smartDataPropertyDescriptors;
        }

        public string GetListName(PropertyDescriptor[] listAccessors)
        {
            throw new NotImplementedException();
        }
        #endregion

        #region IEnumerable<SmartDatasetPresenter> Members

        IEnumerator<SmartDatasetPresenter> IEnumerable<SmartDatasetPresenter>.GetEnumerator()
        {
            return _SortedSmartDatasets.GetEnumerator();
        }

        #endregion

        #region IList: Clear, IsReadOnly

        /// <summary>
        /// Empties the collection first and then the list, and raises a single Reset.
        /// </summary>
        public void Clear()
        {
            _SmartDatasetCollection.Clear();
            _SortedSmartDatasets.Clear();
            if (ListChanged != null)
                ListChanged(this, new ListChangedEventArgs(ListChangedType.Reset, -1));
        }

        public bool IsReadOnly
        {
            get { return false; }
        }
        #endregion

        /// <summary>
        /// Delegates to the list's count.
        /// </summary>
        public int Count
        {
            get { return _SortedSmartDatasets.Count(); }
        }

        #region ICancelAddNew Members

        /// <summary>
        /// Only a row still flagged Added is discarded; on an already committed row, this call does
        /// nothing.
        /// </summary>
        public void CancelNew(int itemIndex)
        {
            if (_SortedSmartDatasets[itemIndex].Added)
            {
                RemoveAt(itemIndex);
                if (ListChanged != null)
                    ListChanged(this, new ListChangedEventArgs(ListChangedType.ItemDeleted, itemIndex));
            }
        }

        /// <summary>
        /// Commits the new row only if the index is in range and the row is still flagged Added.
        /// </summary>
        public void EndNew(int itemIndex)
        {
            if (itemIndex >= 0 && itemIndex < _SortedSmartDatasets.Count && _SortedSmartDatasets[itemIndex].Added)
            {
                if (_SortedSmartDatasets[itemIndex].Modified)
                {
                    try
                    {
                        // Collection events are suppressed while adding, so Initialize cannot
                        // replace the presenter at itemIndex before ClearState and ItemChanged use
                        // it.
                        SmartDatasetCollectionChangeEnabled = false;
                        _SmartDatasetCollection.Add(_SortedSmartDatasets[itemIndex].Inner);
                    }
                    finally
                    {
                        SmartDatasetCollectionChangeEnabled = true;
                    }
                    _SortedSmartDatasets[itemIndex].ClearState();
                }
                else
                {
                    // A new row left unmodified is treated as abandoned: it is removed as in
                    // CancelNew, and the method returns without raising ItemChanged.
                    RemoveAt(itemIndex);
                    if (ListChanged != null)
                        ListChanged(this, new ListChangedEventArgs(ListChangedType.ItemDeleted, itemIndex));
                    return;
                }
                if (ListChanged != null)
                {
                    ListChanged(this, new ListChangedEventArgs(ListChangedType.ItemChanged, itemIndex));
                }                
            }
        }

        #endregion
    }

}
