/*
 * Presents an ISmartDatasetCollection to data-bound UI as a list of SmartDatasetPresenter2 rows
 * that are loaded lazily. Initialize counts the matching datasets and fills the list with empty
 * presenters. LazyLoad then fills blocks of packetSize presenters from the collection, using the
 * current filter and sort order. Edit events from the presenters are written back: EndEdit adds or
 * updates the dataset, CancelEdit reloads it by its old primary key, and deleting a row removes
 * its dataset. Column descriptors come from the schema header. While Start is in effect, a Changed
 * event from the collection rebuilds the whole list.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Minetec.Common.Linq; 
using Minetec.SmartDatasetCollection;
using Minetec.SmartDataset;
using Minetec.SmartDataset.UI;

namespace Minetec.DataLinks.UI
{
    internal class SmartDatasetCollectionBinding4
        : BindingList<SmartDatasetPresenter2>,
          ITypedList,
          IBindingList
    {
        /// <summary>
        /// Number of datasets fetched by each LazyLoad call.
        /// </summary>
        private const int packetSize = 15;


        private void Initialize()
        {
            // Notifications stay off while the list is refilled, so bound controls get one reset
            // at the end instead of one event per row.
            RaiseListChangedEvents = false;

            try
            {
                Clear();
                int count = 0;

                try
                {
                    // If counting with the filter throws, the unfiltered count is used;
                    // GetSmartDatasets falls back the same way, so the count and the loaded rows
                    // agree.
                    count = SmartCollection.SelectCount(_Filter);
                }
                catch 
                {
                    count = SmartCollection.SelectCount("");
                }

                // These presenters have no Inner dataset yet; LazyLoad gives them one.
                for (int i = 0; i < count; i++)
                    Items.Add(new SmartDatasetPresenter2(this));
            }
            finally
            {
                RaiseListChangedEvents = true;
            }
            // A single Reset notification is raised here, after notifications are turned back on.
            ResetBindings();

            // Takes a snapshot of the rows so the ItemDeleted handler can still reach a presenter
            // after BindingList has removed it.
            ItemsCache = Items;
        }

        private ISmartSchema _Schema;
        private ISmartDataComplexType _ComplexType;

        /// <summary>
        /// Stepper for the dataset currently being edited; BeginEdit replaces it when a different
        /// dataset starts editing.
        /// </summary>
        private SmartDataStepper2 _Steppers;

        public SmartDatasetCollectionBinding4(ISmartDatasetCollection smartDatasetCollection)
            : this(smartDatasetCollection, false, "")
        {
        }

        private ISmartDatasetCollection SmartCollection
        {
            get { return _SmartDatasetCollection; }
        }

        private ISmartDatasetCollection _SmartDatasetCollection = null;
        private PropertyDescriptor _SortProperty = null;
        /// <summary>
        /// Set to false while EndEdit writes to the collection, so the Changed event raised by that
        /// write does not rebuild the list in the middle of the edit.
        /// </summary>
        private bool SmartDatasetCollectionChangeEnabled = true;
        private bool _RecursiveBinging = false;

        private bool _IsSorted = false;

        private string _Filter = "";

        public SmartDatasetCollectionBinding4(ISmartDatasetCollection smartDatasetCollection,
            bool recursiveBinding, string filter)
        {
            _SmartDatasetCollection = smartDatasetCollection;
            _Schema = _SmartDatasetCollection.Schema;
            _ComplexType = _Schema.GetHeader();
            _Filter = filter;
            _RecursiveBinging = recursiveBinding;
            ListChanged += SmartDatasetCollectionBinding3_ListChanged;
            AddingNew += SmartDatasetCollectionBinding3_AddingNew;

            Initialize();
        }

        /// <summary>
        /// Builds the order list passed to Select: the sort property's name for ascending, the name
        /// with a "-" prefix for descending (for example {"-Name"}), and the primary key when no
        /// sort is active. If Select throws, it is retried with an empty filter.
        /// </summary>
        private IEnumerable<ISmartDataset> GetSmartDatasets(int skip, int take)
        {
            IEnumerable<ISmartDataset> result;
            if (_IsSorted && _SortProperty != null)
            {
                switch (_SortDirection)
                {
                    case ListSortDirection.Ascending:
                        try
                        {
                            result = SmartCollection.Select(_Filter, new List<string> {_SortProperty.Name}, skip, take);
                        }
                        catch 
                        {
                            result = SmartCollection.Select("", new List<string> { _SortProperty.Name }, skip, take);
                        }
                        break;

                    case ListSortDirection.Descending:
                        try
                        {
                            result = SmartCollection.Select(_Filter, new List<string> {"-" + _SortProperty.Name}, skip, take);
                        }
                        catch
                        {
                            result = SmartCollection.Select("", new List<string> { "-" + _SortProperty.Name }, skip, take);
                        }
                        break;

                    default:
                        // A direction other than Ascending or Descending yields no rows.
                        result = new List<ISmartDataset>();
                        break;
                }
            }
            else
            {
                try
                {
                    result = SmartCollection.Select(_Filter, new List<string> {SmartCollection.PrimaryKeyName}, skip, take);
                }
                catch
                {
                    result = SmartCollection.Select("", new List<string> { SmartCollection.PrimaryKeyName }, skip, take);
                }
            }            
            return result;
        }

        /// <summary>
        /// The presenter's position in the list is used as the skip count. Example: for a presenter
        /// at index 30, rows 30 to 44 are fetched and assigned to Items[30] through Items[44].
        /// </summary>
        public void LazyLoad(SmartDatasetPresenter2 presenter )
        {
            int index = IndexOf(presenter);

            IEnumerable<ISmartDataset> smartDatasets = GetSmartDatasets(index, packetSize);

            foreach (ISmartDataset dataset in smartDatasets)
            {
                Items[index++].Inner = dataset;
            }
        }

        /// <summary>
        /// The new presenter is marked both Added and Modified, so EndEdit adds its dataset to the
        /// collection instead of updating it, and deleting the row before it is committed does not
        /// touch the collection.
        /// </summary>
        void SmartDatasetCollectionBinding3_AddingNew(object sender, AddingNewEventArgs e)
        {
            ISmartDataset smartDataset = SmartCollection.CreateNormalized();
            SmartDatasetPresenter2 smartDatasetPresenter = new SmartDatasetPresenter2(this);
            smartDatasetPresenter.Inner = smartDataset;
            smartDatasetPresenter.Added = true;
            smartDatasetPresenter.Modified = true;
            e.NewObject = smartDatasetPresenter;
        }

        internal void SmartDatasetPresenter2_ValueChanged(object sender, EventArgs e)
        {
            int itemindex = this.ElementIndex((SmartDatasetPresenter2)sender);
            // Only a non-negative index is reset, so a presenter that is not in the list is
            // ignored.
            if (itemindex >= 0)
                ResetItem(itemindex);
        }

        internal IList<SmartDatasetPresenter2> ItemsCache
        {
            get
            {
                // When the cache is empty, the getter fills it from Items.
                if (!_ItemsCache.Any())
                    _ItemsCache.AddRange(Items);

                return _ItemsCache;
            }
            set 
            {
                _ItemsCache.Clear();
                if (value != null)
                    _ItemsCache.AddRange(value);
            }
        }

        private List<SmartDatasetPresenter2> _ItemsCache = new List<SmartDatasetPresenter2>();

        void SmartDatasetCollectionBinding3_ListChanged(object sender, ListChangedEventArgs e)
        {
            switch (e.ListChangedType)
            {
                case ListChangedType.ItemAdded:
                    break;

                case ListChangedType.ItemChanged:
                    break;

                case ListChangedType.ItemDeleted:
                    // When this runs, Items no longer holds the deleted row, but _ItemsCache still
                    // has the old list, so NewIndex finds the removed presenter. Rows still marked
                    // Added were never stored in the collection and are skipped.
                    if (e.NewIndex < _ItemsCache.Count && !_ItemsCache[e.NewIndex].Added)
                        _SmartDatasetCollection.Remove(_ItemsCache[e.NewIndex].Inner);
                    break;

                case ListChangedType.ItemMoved:
                    break;

                case ListChangedType.PropertyDescriptorAdded:
                    break;

                case ListChangedType.PropertyDescriptorChanged:
                    break;

                case ListChangedType.PropertyDescriptorDeleted:
                    break;

                case ListChangedType.Reset:
                    break;

                default:
                    break;
            }

            // The cache is resynchronized after every event, so the next deletion sees the current
            // rows.
            ItemsCache = Items;            
        }

        internal void SmartDatasetPresenter2_EditChanged(object sender, SmartEditChangedEventArgs e)
        {
            SmartDatasetPresenter2 sm = (SmartDatasetPresenter2)sender;

            switch (e.Action)
            {
                case SmartEditChangedAction.BeginEdit:
                    // If the same dataset edits again, its stepper is reused and restarted when
                    // stopped; otherwise a new stepper is created for this dataset, started and
                    // forced to update.
                    if (_Steppers != null && _Steppers.SmartDataSet == sm.Inner)
                    {
                        if (!_Steppers.IsStarting)
                            _Steppers.Start();
                    }
                    else
                    {
                        _Steppers = new SmartDataStepper2(sm.Inner);
                        _Steppers.Start();

                        _Steppers.ForceUpdate();
                    }
                    break;

                case SmartEditChangedAction.CancelEdit:
                    if (_Steppers != null && _Steppers.IsStarting)
                        _Steppers.Stop();

                    // An existing row that was modified is restored from the collection by its old
                    // primary key; rows that were never saved keep their edited data.
                    if (!sm.Added && sm.Modified)
                    {
                        ISmartDataset dataset = _SmartDatasetCollection.Get(sm.OldPrimaryKeyValue);
                        if (dataset != null)
                            sm.Inner = dataset;
                    }

                    int itemindex = this.ElementIndex(sm);
                    if (itemindex >= 0)
                        ResetItem(itemindex);
                    break;

                case SmartEditChangedAction.EndEdit:
                    if (_Steppers != null && _Steppers.IsStarting)
                        _Steppers.Stop();  

                    // Only modified presenters are written; an unchanged row just stops its
                    // stepper.
                    if (sm.Modified)
                    {
                        int index = this.ElementIndex(sm);

                        SmartDatasetCollectionChangeEnabled = false;
                        try
                        {
                            if (!sm.Added)
                            {
                                // When the primary key changed, the update is addressed by the old
                                // key so the stored dataset can be found.
                                if (sm.PrimaryKeyModified)
                                    _SmartDatasetCollection.Update(sm.OldPrimaryKeyValue, sm.Inner);
                                else
                                    _SmartDatasetCollection.Update(sm.Inner);
                            }
                            else
                            {
                                _SmartDatasetCollection.Add(sm.Inner);
                            }

                            sm.ClearState();

                            ResetItem(index);
                        }
                        catch (Exception ex)
                        {
                            // The presenter is marked modified again so a later EndEdit writes it
                            // again; the exception is then passed to the caller.
                            sm.Modified = true;
                            throw ex;
                        }
                        finally
                        {
                            // Collection change handling is turned back on whether the write
                            // succeeded or failed.
                            SmartDatasetCollectionChangeEnabled = true;
                        }
                    }
                    
                    break;
            }
        }

        private void SmartDatasetCollection_Changed(object sender, SmartCollectionChangedEventArgs e)
        {
            if (!SmartDatasetCollectionChangeEnabled)
                return;

            // Rebuilds the list from scratch, so every loaded presenter is replaced by an empty
            // one.
            Initialize();
        }

        public void Start()
        {
            // Each Start adds a subscription, so Start and Stop must be called in pairs, or one
            // change causes several rebuilds.
            _SmartDatasetCollection.Changed += SmartDatasetCollection_Changed;
        }

        public void Stop()
        {
            _SmartDatasetCollection.Changed -= SmartDatasetCollection_Changed;
        }

        /// <summary>
        /// Sets the sort property without reloading; the stored direction is kept, and the new
        /// order applies from the next load.
        /// </summary>
        public void AddIndex(PropertyDescriptor property)
        {
            _IsSorted = true;
            _SortProperty =  property;
        }

        /// <summary>
        /// The BaseList sort hook does nothing here; sorting goes to the data source through
        /// ApplySort below.
        /// </summary>
        protected override void ApplySortCore(PropertyDescriptor prop, System.ComponentModel.ListSortDirection direction)
        {
        }

        public void ApplySort(PropertyDescriptor property, System.ComponentModel.ListSortDirection direction)
        {
            _IsSorted = true;
            _SortProperty = property;
            _SortDirection = direction;
            // Recreates all presenters, so later LazyLoad calls fetch rows in the new order.
            Initialize();
        }

        public bool IsSorted
        {
            get { return _IsSorted; }
        }

        public void RemoveIndex(PropertyDescriptor property)
        {
            // Only the property is cleared; because GetSmartDatasets also needs a non-null
            // property, loading falls back to primary key order.
            _SortProperty = null;
        }

        public void RemoveSort()
        {
            // No reload happens here; the primary key order takes effect on the next Initialize or
            // LazyLoad.
            _IsSorted = false;
            _SortProperty = null;
        }

        public ListSortDirection SortDirection
        {
            get { return _SortDirection; }
        }

        private ListSortDirection _SortDirection = ListSortDirection.Ascending;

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

        public PropertyDescriptorCollection GetItemProperties(PropertyDescriptor[] listAccessors)
        {
            // Creates one descriptor for each non-complex field of the header. With recursive
            // binding, each complex field is expanded through the schema type of the same name,
            // and listAccessors is not used.
            if (_ComplexType != null)
            {
                var descriptors = from dataType in _ComplexType
                                  where dataType.sdType != SDType.Complex
                                  select new SmartDataPropertyDescriptor(dataType);

                if (_RecursiveBinging)
                    descriptors = descriptors.Union(from dataType in _ComplexType
                                                    where dataType.sdType == SDType.Complex
                                                    from dataType2 in RGetItemProperties(_Schema[dataType.Name], dataType.Name)
                                                    select dataType2);

                return new PropertyDescriptorCollection(descriptors.ToArray());
            }

            return PropertyDescriptorCollection.Empty;
        }

        /// <summary>
        /// Joins the path and the field names with "_". For example, field "City" inside complex
        /// field "Address" becomes "Address_City", and a nested complex field "Geo" gives names
        /// such as "Address_Geo_Lat".
        /// </summary>
        private IEnumerable<SmartDataPropertyDescriptor> RGetItemProperties(ISmartDataComplexType complexType, string path)
        {
            IEnumerable<SmartDataPropertyDescriptor> result;

            result = from dataType in complexType
                     where dataType.sdType != SDType.Complex
                     select new SmartDataPropertyDescriptor(path + "_" + dataType.Name, dataType);

            // Nested complex fields are resolved by looking up their field name in _Schema, so
            // each such name must match a schema type.
            result = result.Union(from dataType in complexType
                                  where dataType.sdType == SDType.Complex
                                  from dataType2 in RGetItemProperties(_Schema[dataType.Name], path + "_" + dataType.Name)
                                  select dataType2);

            return result;
        }

        public string GetListName(PropertyDescriptor[] listAccessors)
        {
            throw new NotSupportedException();
        }
    }
}
