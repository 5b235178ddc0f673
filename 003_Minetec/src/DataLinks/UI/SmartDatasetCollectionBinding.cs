/*
 * Presents a smart dataset collection to Windows Forms data binding as a sortable, editable typed
 * list. Columns come from the schema's header complex type, one property descriptor per data type.
 * Start subscribes to ValueChanged on every field of every row and starts one stepper per row;
 * Stop undoes both and drops any new row that was never edited. Each edit is reported as
 * ItemChanged at the row's position in the current sort order. Sorting stores a deferred LINQ
 * ordering over the collection, so indexes, counts and enumeration are worked out again on every
 * call and follow later adds and removes.
 */
#region

using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Minetec.Common.Linq;
using Minetec.SmartDataset;
using Minetec.SmartDataset.UI;
using Minetec.SmartDatasetCollection;

#endregion

namespace Minetec.DataLinks.UI
{
    public class SmartDatasetCollectionBinding : IEnumerable<ISmartDataset>, IBindingList, ITypedList
    {
        IEnumerable<ISmartDataset> _SmartDatasets = null;
        /// <summary>
        /// Either the collection itself or a deferred OrderBy query over it; each use re-enumerates
        /// it, so every access on a sorted view sorts again.
        /// </summary>
        IEnumerable<ISmartDataset> _SortedSmartDatasets = null;
        /// <summary>
        /// Built once in the constructor for the rows present then; rows added later get no
        /// stepper.
        /// </summary>
        IList<SmartDataStepper2> _Steppers = null;
        ISmartSchema _Schema = null;
        ISmartDataComplexType _ComplexType = null;
        ISmartDatasetCollection _Collection = null;
        /// <summary>
        /// Row handed out by AddNew that has had no field change yet; Stop and Clear discard this
        /// pending state.
        /// </summary>
        ISmartDataset _SmartDatasetAddNew = null;
        PropertyDescriptor _SortProperty = null;
        bool _IsSorted = false;
        ListSortDirection _SortDirection = ListSortDirection.Ascending;

        public SmartDatasetCollectionBinding(ISmartDatasetCollection smartDatasetCollection)
        {
            _Collection = smartDatasetCollection;
            _SmartDatasets = smartDatasetCollection;
            _SortedSmartDatasets = _SmartDatasets;

            // ToList makes the stepper list a snapshot instead of a lazy query.
            _Steppers = _SortedSmartDatasets.Select(smartDataset => new SmartDataStepper2(smartDataset)).ToList();

            _Schema = _Collection.Schema;
            _ComplexType = _Schema.GetHeader();
        }

        /// <summary>
        /// The sender is a field, and its Parent is the row; the first change to the pending new
        /// row clears the pending mark, so Stop no longer removes that row. This only runs when a
        /// ListChanged handler is attached.
        /// </summary>
        void ValueChanged(object sender, EventArgs e)
        {
            if (ListChanged != null)
            {
                var smartData = (ISmartData) sender;
                if (smartData.Parent == _SmartDatasetAddNew) _SmartDatasetAddNew = null;
                ListChanged(sender, new ListChangedEventArgs(ListChangedType.ItemChanged, _SortedSmartDatasets.ElementIndex(smartData.Parent)));
            }
        }

        void MapValueChanged(ISmartDataset smartDataset)
        {
            foreach (ISmartData smartData in smartDataset) smartData.ValueChanged += new EventHandler(ValueChanged);
        }

        void UnMapValueChanged(ISmartDataset smartDataset)
        {
            // Removing a new delegate works because delegates compare equal by target and method.
            foreach (ISmartData smartData in smartDataset) smartData.ValueChanged -= new EventHandler(ValueChanged);
        }

        /// <summary>
        /// Must run before edits are reported; Stop undoes each step in reverse order.
        /// </summary>
        public void Start()
        {
            foreach (ISmartDataset smartDataset in _SortedSmartDatasets) MapValueChanged(smartDataset);
            foreach (var stepper in _Steppers) stepper.Start();
        }

        public void Stop()
        {
            foreach (var stepper in _Steppers) stepper.Stop();
            foreach (ISmartDataset smartDataset in _SortedSmartDatasets) UnMapValueChanged(smartDataset);
            // A new row that was added but never edited is taken out of the collection again.
            if (_SmartDatasetAddNew != null) { _Collection.Remove(_SmartDatasetAddNew); _SmartDatasetAddNew = null; }
        }

        /// <summary>
        /// Only records the property and the sorted flag; the rows are not reordered.
        /// </summary>
        public void AddIndex(PropertyDescriptor property)
        {
            _IsSorted = true;
            _SortProperty = property;
        }

        /// <summary>
        /// Repeated calls return the same pending row until it is edited or removed, so at most one
        /// blank row exists. The row is created from the header type's name and added to the
        /// collection at once.
        /// </summary>
        public object AddNew()
        {
            if (_SmartDatasetAddNew == null)
            {
                var smartDataset = SmartDatasetFactory.CreateInstance(_ComplexType.Name, _Schema);
                _Collection.Add(smartDataset);
                _SmartDatasetAddNew = smartDataset;
                MapValueChanged(smartDataset);
                return smartDataset;
            }
            else return _SmartDatasetAddNew;
        }

        public bool AllowEdit { get { return true; } }

        public bool AllowNew { get { return true; } }

        public bool AllowRemove { get { return true; } }

        public void ApplySort(PropertyDescriptor property, ListSortDirection direction)
        {
            _IsSorted = true;
            _SortProperty = property;
            _SortDirection = direction;

            // The sort key is the row's field whose name matches the descriptor's Name.
            if (_SortDirection == ListSortDirection.Ascending) _SortedSmartDatasets = _SmartDatasets.OrderBy(smartDataset => smartDataset[property.Name].Value);
            else _SortedSmartDatasets = _SmartDatasets.OrderByDescending(smartDataset => smartDataset[property.Name].Value);

            // Reset with index -1 tells bound controls to reread the whole list.
            if (ListChanged != null) ListChanged(this, new ListChangedEventArgs(ListChangedType.Reset, -1));
        }

        public int Find(PropertyDescriptor property, object key)
        {
            throw new NotSupportedException();
        }

        public bool IsSorted { get { return _IsSorted; } }

        public event ListChangedEventHandler ListChanged;

        public void RemoveIndex(PropertyDescriptor property)
        {
            // Leaves IsSorted unchanged, unlike RemoveSort.
            _SortProperty = null;
        }

        public void RemoveSort()
        {
            _IsSorted = false;
            _SortProperty = null;
        }

        public ListSortDirection SortDirection { get { return _SortDirection; } }

        public PropertyDescriptor SortProperty { get { return _SortProperty; } }

        public bool SupportsChangeNotification { get { return true; } }

        public bool SupportsSearching { get { return false; } }

        public bool SupportsSorting { get { return true; } }

        /// <summary>
        /// Only ISmartDataset values are accepted; anything else throws NotSupportedException.
        /// </summary>
        public int Add(object value)
        {
            if (value is ISmartDataset)
            {
                _Collection.Add(((ISmartDataset)value));
                MapValueChanged((ISmartDataset)value);
                // The index is taken after adding, in sort order, and reported with ItemAdded.
                var index = _SortedSmartDatasets.ElementIndex((ISmartDataset)value);
                if (ListChanged != null) ListChanged(this, new ListChangedEventArgs(ListChangedType.ItemAdded, index));
                return index;
            }
            else throw new NotSupportedException();
        }

        public bool Contains(object value) { return _SortedSmartDatasets.Contains((ISmartDataset)value); }

        public int IndexOf(object value)
        {
            if (value is ISmartDataset)
            {
                return _SortedSmartDatasets.ElementIndex((ISmartDataset)value);
            }
            else throw new NotSupportedException();
        }

        public void Insert(int index, object value) { throw new NotSupportedException(); }

        public bool IsFixedSize { get { return false; } }

        public void Remove(object value)
        {
            if (value is ISmartDataset)
            {
                UnMapValueChanged((ISmartDataset)value);
                // The index is taken before removal, because the row is gone from the view
                // afterwards; ItemDeleted is raised only if the row was found.
                var index = _SortedSmartDatasets.ElementIndex((ISmartDataset)value);
                _Collection.Remove((ISmartDataset)value);
                if ((ISmartDataset)value == _SmartDatasetAddNew) _SmartDatasetAddNew = null;
                if (ListChanged != null && index >= 0) ListChanged(this, new ListChangedEventArgs(ListChangedType.ItemDeleted, index));
            }
            else throw new NotSupportedException();
        }

        public void RemoveAt(int index)
        {
            // The index refers to the sorted view, not to the order of the underlying collection.
            var smartDataset = _SortedSmartDatasets.ElementAt(index);
            UnMapValueChanged(smartDataset);
            _Collection.Remove(smartDataset);
            if (smartDataset == _SmartDatasetAddNew) _SmartDatasetAddNew = null;
            if (ListChanged != null) ListChanged(this, new ListChangedEventArgs(ListChangedType.ItemDeleted, index));
        }

        public object this[int index]
        {
            get
            {
                return _SortedSmartDatasets.ElementAt(index);
            }
            set { throw new NotSupportedException(); }
        }

        public void CopyTo(Array array, int index) { throw new NotSupportedException(); }

        public bool IsSynchronized { get { throw new NotSupportedException(); } }

        public object SyncRoot { get { throw new NotSupportedException(); } }

        public IEnumerator GetEnumerator()
        {
            return _SortedSmartDatasets.GetEnumerator();
        }

        public PropertyDescriptorCollection GetItemProperties(PropertyDescriptor[] listAccessors)
        {
            // One descriptor per data type of the header complex type, in its order; listAccessors
            // is ignored.
            return new PropertyDescriptorCollection(_ComplexType.Select(dataType => new SmartDataPropertyDescriptor(dataType)).ToArray());
        }

        public string GetListName(PropertyDescriptor[] listAccessors) { throw new NotSupportedException(); }

        IEnumerator<ISmartDataset> IEnumerable<ISmartDataset>.GetEnumerator()
        {
            return _SortedSmartDatasets.GetEnumerator();
        }

        public void Clear()
        {
            // Unsubscribes every row before clearing, so removed rows no longer raise ItemChanged.
            foreach (var smartDataset in _Collection) UnMapValueChanged(smartDataset);
            _Collection.Clear();
            _SmartDatasetAddNew = null;
            if (ListChanged != null) ListChanged(this, new ListChangedEventArgs(ListChangedType.Reset, -1));
        }

        public bool IsReadOnly { get { return false; } }

        /// <summary>
        /// Enumerates the view each time, which on a sorted view means a full sort.
        /// </summary>
        public int Count { get { return _SortedSmartDatasets.Count(); } }
    }
}
