/*
 * Adapts smart datasets to data binding, either as a fixed sequence of datasets or as the children
 * of one parent dataset chosen by a child name or path. Every index, count and enumeration reads
 * _SortedSmartDatasets, a lazy sequence that ApplySort replaces with an ordering over the source.
 * Column descriptors come from the bound complex type in the schema. Dataset Changed events are
 * translated into ListChanged notifications between a Start call and its matching Stop. Remove and
 * RemoveAt set _RemoveIndex around the parent's removal, so a Remove event raised meanwhile can
 * report the deleted row.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel;
using Minetec.Common.Linq;
using Minetec.SmartDataset;
using Minetec.Common.Properties;
using System.Diagnostics;
using Minetec.Common;
using Minetec.Components;

namespace Minetec.SmartDataset.UI
{		
	internal class SmartDatasetBinding : IEnumerable<ISmartDataset>, IBindingList, IList, ICollection, IEnumerable, ITypedList, ICancelAddNew
	{
		/// <summary>
		/// EnumerableBinding wraps a given sequence and refuses adding and removing; ChildBinding
		/// binds a parent's children and runs one stepper on the parent; NoStepperChildBinding is
		/// the same without steppers.
		/// </summary>
		public enum BindingMode
		{
			EnumerableBinding = 0,
			ChildBinding = 1,
			NoStepperChildBinding = 2
		}

		public BindingMode Mode { get; private set; }

		/// <summary>
		/// Maps SmartChangedAction to ListChangedType. Adding one dataset reports ItemAdded at its
		/// sorted position, and adding a collection resets. A value change reports ItemChanged for
		/// the bound row that contains it. A removal reports ItemDeleted only while _RemoveIndex is
		/// set, otherwise Reset.
		/// </summary>
		private void SmartDatasetChanged(object sender, SmartChangedEventArgs e)
		{
			// Without subscribers there is nothing to translate.
			if (_ListChanged == null) return;
			switch (e.Action)
			{
				case SmartChangedAction.Add:
					if (e.ItemChanged is ISmartDataset)
					{
						int index = _SortedSmartDatasets.ElementIndex((ISmartDataset)e.ItemChanged);
						// A negative index means the added dataset is not part of this binding,
						// for example a child with another name, so no event is raised.
						if (index >= 0)
							_ListChanged(this, new ListChangedEventArgs(ListChangedType.ItemAdded, index));
					}
					else
						if (e.ItemChanged is IEnumerable<ISmartDataset>) _ListChanged(sender, new ListChangedEventArgs(ListChangedType.Reset, -1));
					break;
				case SmartChangedAction.Change:
					if (e.ItemChanged is ISmartData)
					{
						ISmartData sd = (ISmartData)e.ItemChanged;
						// Changes to data named SmartCount are not reported as row changes.
						if (sd.Name == "SmartCount") return;
						ISmartDataset iSdParent = sd.Parent;
						// Climbs from the changed value's dataset until it reaches a bound row, so
						// edits inside nested child datasets refresh the containing row. If the
						// data sits in grandchild G of row R, the loop visits G, then R's child,
						// then R.
						while (iSdParent != null && _SortedSmartDatasets.ElementIndex(iSdParent) == -1)
						{
							iSdParent = iSdParent.Parent;
						}
						if (iSdParent != null)
						{
							int index = _SortedSmartDatasets.ElementIndex(iSdParent);
							if (index >= 0)
							{
								_ListChanged(sender, new ListChangedEventArgs(ListChangedType.ItemChanged, index));
							}
						}
					}
					break;
				case SmartChangedAction.Remove:
					// _RemoveIndex differs from -1 only during a Remove or RemoveAt call on this
					// binding; removals from elsewhere cause a full Reset.
					if (!(_RemoveIndex == -1))
					{
						if (e.ItemChanged is ISmartDataset && _RemoveIndex != -1)
						{
							_ListChanged(sender, new ListChangedEventArgs(ListChangedType.ItemDeleted, _RemoveIndex));
						}
						else _ListChanged(sender, new ListChangedEventArgs(ListChangedType.Reset, -1));
					}
					else
					{
						_ListChanged(sender, new ListChangedEventArgs(ListChangedType.Reset, -1));
					}
					break;
				case SmartChangedAction.Reset:
					_ListChanged(sender, new ListChangedEventArgs(ListChangedType.Reset, -1));
					break;
			}
		}

		/// <summary>
		/// Unsorted source; ApplySort always orders this sequence, never the already sorted one.
		/// </summary>
		private IEnumerable<ISmartDataset> _SmartDatasets;
		/// <summary>
		/// The view used for all indexing; equals _SmartDatasets until ApplySort runs.
		/// </summary>
		private IEnumerable<ISmartDataset> _SortedSmartDatasets;
		private ISmartDataset _Parent = null;
		/// <summary>
		/// One stepper per dataset in enumerable mode, one for the parent in ChildBinding, and left
		/// null in NoStepperChildBinding.
		/// </summary>
		private IList<SmartDataStepper2> _Steppers;
		private ISmartSchema _Schema;
		private ISmartDataComplexType _ComplexType;
		private PropertyDescriptor _SortProperty = null;
		private bool _IsSorted = false;
		/// <summary>
		/// When true, GetItemProperties also flattens single-occurrence child types into columns.
		/// </summary>
		private bool _RecursiveBinging = false;

		private event ListChangedEventHandler _ListChanged;
		private ListSortDirection _SortDirection = ListSortDirection.Ascending;
		/// <summary>
		/// -1 except while Remove or RemoveAt is removing a child.
		/// </summary>
		int _RemoveIndex = -1;

		public SmartDatasetBinding(IEnumerable<ISmartDataset> smartDatasets, ISmartSchema smartSchema)
		{
			Mode = BindingMode.EnumerableBinding;
			_SmartDatasets = smartDatasets;
			_SortedSmartDatasets = _SmartDatasets;
			// ToList creates the steppers once, so Start and Stop act on the same instances.
			_Steppers = _SortedSmartDatasets.Select(smartDataset => new SmartDataStepper2(smartDataset)).ToList();
			_Schema = smartSchema;
			_ComplexType = smartSchema.GetHeader();
		}

		/// <summary>
		/// The schema is taken from the first dataset; an empty sequence leaves _Schema and
		/// _ComplexType null, and GetItemProperties then returns no columns.
		/// </summary>
		public SmartDatasetBinding(IEnumerable<ISmartDataset> smartDatasets)
		{
			Mode = BindingMode.EnumerableBinding;
			_SmartDatasets = smartDatasets;
			_SortedSmartDatasets = _SmartDatasets;
			_Steppers = _SortedSmartDatasets.Select(smartDataset => new SmartDataStepper2(smartDataset)).ToList();
			if (_SortedSmartDatasets.Any())
			{
				_Schema = _SortedSmartDatasets.First().Schema;
				_ComplexType = _Schema.GetHeader();
			}
		}

		public SmartDatasetBinding(ISmartDataset smartDataset, string childName)
			: this(smartDataset, childName, BindingMode.ChildBinding)
		{
		}

		public SmartDatasetBinding(ISmartDataset smartDataset)
			: this(smartDataset, "", BindingMode.ChildBinding)
		{
		}

		public SmartDatasetBinding(ISmartDataset smartDataset, BindingMode mode)
			: this(smartDataset, "", mode)
		{
		}

		public SmartDatasetBinding(ISmartDataset smartDataset, BindingMode mode, bool recursiveBinding)
			: this(smartDataset, "", mode, recursiveBinding)
		{
		}

		public SmartDatasetBinding(ISmartDataset smartDataset, string childName, BindingMode mode)
			: this(smartDataset, childName, mode, false)
		{
		}

		public SmartDatasetBinding(ISmartDataset smartDataset, string childName, BindingMode mode, bool recursiveBinding)
		{
			// This constructor needs a parent, so EnumerableBinding is rejected.
			if (mode == BindingMode.EnumerableBinding) throw new NotImplementedException();
			Mode = mode;
			if (string.IsNullOrEmpty(childName))
			{
				if (smartDataset.Childs.Any()) childName = smartDataset.Childs.First().ComplexType.Name;
				else
				{
					foreach (ISmartDataType dataType in smartDataset.ComplexType)
					{
						if (dataType.sdType == SDType.sdSmartDataset)
						{
							childName = dataType.Name;
							break;
						}
					}
					if (string.IsNullOrEmpty(childName))
						throw new TodoException(
							string.Format(Minetec.SmartDataset.Properties.Resources.SMARTDATASETBINDING_NOCHILD_CAUSE, smartDataset.Name),
							"SmartDatasetBinding",
							Minetec.SmartDataset.Properties.Resources.SMARTDATASETBINDING_NOCHILD_TODO);
				}
			}
			_Schema = smartDataset.Schema;
			_Parent = smartDataset;
			_RecursiveBinging = recursiveBinding;
			// For a path, the first segment selects direct children by name and the rest is
			// resolved with Find on each; children where Find returns null are dropped. For
			// "a/b/c", children named "a" are searched for "b/c" and the columns come from schema
			// type "c", which stays null if the schema lacks it.
			if (childName.Contains('/'))
			{
				string firstPart = childName.Split('/').First();
				// The + 1 skips the separator after the first segment. For "a/b/c", firstPart is
				// "a" and uri starts at index 2.
				string uri = childName.Substring(firstPart.Length + 1);
				_SmartDatasets = smartDataset.Childs.Where(cSmartDataset => cSmartDataset.Name == firstPart && cSmartDataset.Find(uri) != null).Select(cSmartDataset => cSmartDataset.Find(uri));
				string lastPart = childName.Split('/').Last();
				if (_Schema.Constains(lastPart)) _ComplexType = _Schema[lastPart];
			}
			else
			{
				// The filter is lazy, so children added to or removed from the parent later appear
				// without rebuilding the binding.
				_SmartDatasets = smartDataset.Childs.Where(cSmartDataset => cSmartDataset.Name == childName);
				_ComplexType = _Schema[childName];
			}
			_SortedSmartDatasets = _SmartDatasets;
			if (!(Mode == BindingMode.NoStepperChildBinding))
			{
				_Steppers = new List<SmartDataStepper2>();
				_Steppers.Add(new SmartDataStepper2(smartDataset));
			}
		}

		/// <summary>
		/// Must be paired with Stop; each call adds another handler, so calling Start twice
		/// duplicates every ListChanged.
		/// </summary>
		public void Start()
		{
			if (_Parent != null) _Parent.Changed += SmartDatasetChanged;
			else
			{
				// In enumerable mode each dataset is subscribed individually; Stop walks the same
				// elements, possibly in a sorted order, so every handler is removed.
				foreach (ISmartDataset smartDataset in _SortedSmartDatasets) smartDataset.Changed += SmartDatasetChanged;
			}
			if (!(Mode == BindingMode.NoStepperChildBinding))
				foreach (SmartDataStepper2 stepper in _Steppers) stepper.Start();
		}

		public void Stop()
		{
			if (!(Mode == BindingMode.NoStepperChildBinding))
				foreach (SmartDataStepper2 stepper in _Steppers) stepper.Stop();
			if (_Parent != null) _Parent.Changed -= SmartDatasetChanged;
			else
			{
				foreach (ISmartDataset smartDataset in _SortedSmartDatasets) smartDataset.Changed -= SmartDatasetChanged;
			}
		}

		#region IBindingList Members

		/// <summary>
		/// Only records the property; the order does not change.
		/// </summary>
		public void AddIndex(PropertyDescriptor property)
		{
			_IsSorted = true;
			_SortProperty = property;
		}

		/// <summary>
		/// Creates a child of the bound type on the parent and normalizes it; the Debug lines write
		/// the whole seconds each step took. Its ItemAdded notification arrives through
		/// SmartDatasetChanged.
		/// </summary>
		public object AddNew()
		{
			if (Mode != BindingMode.EnumerableBinding)
			{
				DateTime dateTime = DateTime.Now;
				ISmartDataset newSmartDataset = _Parent.Childs.Add(_ComplexType.Name);
				Debug.WriteLine(DateTime.Now.Subtract(dateTime).Seconds.ToString());
				dateTime = DateTime.Now;
				newSmartDataset.Normalize();
				Debug.WriteLine(DateTime.Now.Subtract(dateTime).Seconds.ToString());
				return newSmartDataset;
			}
			else
				throw new NotImplementedException();
		}

		public bool AllowEdit
		{
			get { return true; }
		}

		public bool AllowNew
		{
			get { return Mode != BindingMode.EnumerableBinding; }
		}

		public bool AllowRemove
		{
			get { return Mode != BindingMode.EnumerableBinding; }
		}

		/// <summary>
		/// Sorts by a direct data value of the first dataset when it has that name, otherwise by a
		/// data path resolved from the first dataset. An empty list or an empty path leaves the
		/// current sort. The ordering is lazy, so it re-sorts on every enumeration and includes
		/// children added later.
		/// </summary>
		public void ApplySort(PropertyDescriptor property, ListSortDirection direction)
		{
			if (_SmartDatasets.Any())
			{
				if (_SmartDatasets.First().Contains(property.Name))
				{
					_IsSorted = true;
					_SortProperty = property;
					_SortDirection = direction;
					if (_SortDirection == ListSortDirection.Ascending)
						_SortedSmartDatasets = _SmartDatasets.OrderBy(smartDataset => smartDataset[property.Name].Value);
					else
						_SortedSmartDatasets = _SmartDatasets.OrderByDescending(smartDataset => smartDataset[property.Name].Value);
					if (_ListChanged != null)
						_ListChanged(this, new ListChangedEventArgs(ListChangedType.Reset, -1));
				}
				else
				{
					string uri = SmartBindingHelper.GetSmartDataUri(_SmartDatasets.First(), property.Name);
					if (uri != "")
					{
						_IsSorted = true;
						_SortProperty = property;
						_SortDirection = direction;
						if (_SortDirection == ListSortDirection.Ascending)
							_SortedSmartDatasets = _SmartDatasets.OrderBy(smartDataset => smartDataset.FindData(uri).Value);
						else
							_SortedSmartDatasets = _SmartDatasets.OrderByDescending(smartDataset => smartDataset.FindData(uri).Value);
						if (_ListChanged != null)
							_ListChanged(this, new ListChangedEventArgs(ListChangedType.Reset, -1));
					}
				}
			}
		}

		public int Find(PropertyDescriptor property, object key)
		{
			throw new NotImplementedException();
		}

		public bool IsSorted
		{
			get { return _IsSorted; }
		}

		public event ListChangedEventHandler ListChanged
		{
			add { _ListChanged += value; }
			remove { _ListChanged -= value; }
		}

		/// <summary>
		/// Clears only the sort property; _IsSorted and the current ordering remain.
		/// </summary>
		public void RemoveIndex(PropertyDescriptor property)
		{
			_SortProperty = null;
		}

		/// <summary>
		/// Only the flags are cleared; _SortedSmartDatasets keeps its ordering and no ListChanged
		/// is raised.
		/// </summary>
		public void RemoveSort()
		{
			_IsSorted = false;
			_SortProperty = null;
		}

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

		#endregion

		#region IList Members

		/// <summary>
		/// Attaches the given dataset to the parent, normalizes it and returns its position in the
		/// sorted view.
		/// </summary>
		public int Add(object value)
		{
			if (Mode != BindingMode.EnumerableBinding && value is ISmartDataset)
			{
				ISmartDataset newSmartDataset = (ISmartDataset)value;
				_Parent.Childs.Add(newSmartDataset);
				((ISmartDataset)value).Normalize();
				int result = _SortedSmartDatasets.ElementIndex(newSmartDataset);
				return result;
			}
			else
				throw new NotImplementedException();
		}

		public bool Contains(object value)
		{
			// Any value that is not an ISmartDataset fails the cast.
			return _SortedSmartDatasets.Contains((ISmartDataset)value);
		}

		public int IndexOf(object value)
		{
			if (value is ISmartDataset)
				return _SortedSmartDatasets.ElementIndex((ISmartDataset)value);
			throw new NotImplementedException();
		}

		public void Insert(int index, object value)
		{
			throw new NotImplementedException();
		}

		public bool IsFixedSize
		{
			get { return Mode == BindingMode.EnumerableBinding; }
		}

		public void Remove(object value)
		{
			if (Mode != BindingMode.EnumerableBinding && value is ISmartDataset)
			{
				// The index must be taken before removal, because the removed child is no longer
				// in the filtered sequence afterwards. The reset to -1 makes later removals from
				// elsewhere report Reset.
				_RemoveIndex = _SortedSmartDatasets.ElementIndex((ISmartDataset)value);
				_Parent.Childs.Remove((ISmartDataset)value);
				_RemoveIndex = -1;
			}
			else
				throw new NotImplementedException();
		}

		public void RemoveAt(int index)
		{
			if (Mode != BindingMode.EnumerableBinding)
			{
				_RemoveIndex = index;
				// ElementAt enumerates the sorted view; an index past the end throws.
				_Parent.Childs.Remove(_SortedSmartDatasets.ElementAt(index));
				_RemoveIndex = -1;
			}
			else
				throw new NotImplementedException();
		}

		#endregion

		#region IList Members

		public object this[int index]
		{
			get
			{
				// Each access walks the lazy sequence, re-running the filter and any sort.
				return _SortedSmartDatasets.ElementAt(index);
			}
			set
			{
				throw new NotImplementedException();
			}
		}

		#endregion

		#region ICollection Members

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

		#region IEnumerable Members

		public IEnumerator GetEnumerator()
		{
			return _SortedSmartDatasets.GetEnumerator();
		}

		#endregion

		#region ITypedList Members

		/// <summary>
		/// Columns are the non-dataset fields of the bound type; listAccessors is ignored. With
		/// recursive binding, fields of single-occurrence child types are added with their path
		/// joined by "_", so field X of child type Pos becomes Pos_X.
		/// </summary>
		public PropertyDescriptorCollection GetItemProperties(PropertyDescriptor[] listAccessors)
		{
			if (_ComplexType != null)
			{
				IEnumerable<SmartDataPropertyDescriptor> props = _ComplexType
					.Where(dataType => dataType.sdType != SDType.sdSmartDataset)
					.Select(dataType => new SmartDataPropertyDescriptor(dataType));
				if (_RecursiveBinging)
				{
					props = props.Union(from dataType in _ComplexType
															where dataType.sdType == SDType.sdSmartDataset && dataType.MaxOccurs == 1
															from dataType2 in RGetItemProperties(_Schema[dataType.Name], dataType.Name)
															select dataType2);
				}
				return new PropertyDescriptorCollection(props.ToArray());
			}
			else return PropertyDescriptorCollection.Empty;
		}

		/// <summary>
		/// Builds prefixed columns for one nested type and recurses into its single-occurrence
		/// child types; for path "A", field Y of child type B becomes "A_B_Y".
		/// </summary>
		private IEnumerable<SmartDataPropertyDescriptor> RGetItemProperties(ISmartDataComplexType complexType, string path)
		{
			IEnumerable<SmartDataPropertyDescriptor> props = complexType
				.Where(dataType => dataType.sdType != SDType.sdSmartDataset)
				.Select(dataType => new SmartDataPropertyDescriptor(path + "_" + dataType.Name, dataType));
			props = props.Union(from dataType in complexType
													where dataType.sdType == SDType.sdSmartDataset && dataType.MaxOccurs == 1
													from dataType2 in RGetItemProperties(_Schema[dataType.Name], path + "_" + dataType.Name)
													select dataType2);
			return props;
		}

		public string GetListName(PropertyDescriptor[] listAccessors)
		{
			throw new NotImplementedException();
		}

		#endregion

		#region IEnumerable<ISmartDataset> Members

		IEnumerator<ISmartDataset> IEnumerable<ISmartDataset>.GetEnumerator()
		{
			return _SortedSmartDatasets.GetEnumerator();
		}

		#endregion

		#region IList Members

		/// <summary>
		/// Clears every child of the parent, including children whose name differs from the bound
		/// one.
		/// </summary>
		public void Clear()
		{
			if (Mode != BindingMode.EnumerableBinding)
			{
				_Parent.Childs.Clear();
			}
			else
				throw new NotImplementedException();
		}

		public bool IsReadOnly
		{
			get { return false; }
		}

		public int Count
		{
			// Enumerates the whole sequence on every call.
			get { return _SortedSmartDatasets.Count(); }
		}
		#endregion

		#region ICancelAddNew Members

		/// <summary>
		/// Removes the uncommitted row at its sorted position through RemoveAt, which reports
		/// ItemDeleted.
		/// </summary>
		public void CancelNew(int itemIndex)
		{
			RemoveAt(itemIndex);
		}

		/// <summary>
		/// Raises ItemChanged so bound controls refresh the committed row.
		/// </summary>
		public void EndNew(int itemIndex)
		{
			if (_ListChanged != null)
				_ListChanged(this, new ListChangedEventArgs(ListChangedType.ItemChanged, itemIndex));
		}

		#endregion
	}
}
