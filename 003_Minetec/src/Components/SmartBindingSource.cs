using System;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using Minetec.Common.Services;
using Minetec.DataLinks.UI;
using Minetec.SmartDataset;
using Minetec.SmartDataset.UI;
using Minetec.SmartDatasetCollection;

namespace Minetec.Components
{
    /// <summary>
    /// A BindingSource over SmartDatasets, whose list is one of:
    /// - the SmartDatasetCollection of that name (from the ISmartDatasetCollectionManager service),
    ///   filtered by Filter (a dynamic-LINQ condition) and sorted by Sort;
    /// - the children named by the last part of DataMemberUri, under the DataMemberCollectionUri
    ///   node of the current row of SmartBindingSourceParent, bound again when that row changes
    ///   (after ApplyBindingWaitTime milliseconds, so that quick moves bind once);
    /// - the children of the node that the "DataSource" binding of SmartBindings names in the
    ///   dataset of SmartDataSetBinding (those named DataMemberUri, or the first kind).
    /// Its other SmartBindings set its own properties, e.g. Filter from a filter dataset.
    /// RecursiveBinding adds the fields of single child nodes as columns ("Child_Field").
    /// </summary>
    public class SmartBindingSource : BindingSource, IComponentBindable
    {
        private string _SmartDatasetCollection = "";
        private SmartBindingSource _SmartBindingSourceParent;
        private SmartDataSetBindingSource _SmartDataSetBinding;
        private SmartBindings _SmartBindings;
        private System.Windows.Forms.Timer _WaitTimer;

        /// <summary>Its rows show their fields to TypeDescriptor, where Mono's Binding looks for the bound member.</summary>
        static SmartBindingSource()
        {
            SmartDatasetTypeDescriptionProvider.Register();
        }

        public SmartBindingSource()
        {
            ((ISupportInitializeNotification)this).Initialized += (sender, e) => ApplySort();
        }

        public SmartBindingSource(IContainer container) : this()
        {
            container.Add(this);
        }

        [DefaultValue(0)]
        public int ApplyBindingWaitTime { get; set; }

        [DefaultValue("")]
        public string DataMemberCollectionUri { get; set; } = "";

        [DefaultValue("")]
        public string DataMemberUri { get; set; } = "";

        [DefaultValue(false)]
        public bool RecursiveBinding { get; set; }

        [DefaultValue("")]
        public string SmartDatasetCollection
        {
            get { return _SmartDatasetCollection; }
            set
            {
                _SmartDatasetCollection = value ?? "";
                Rebind();
            }
        }

        /// <summary>
        /// The row at Position; none while Mono's currency manager, binding a new list, tells of its
        /// position before it has moved it into that list (its Current then throws).
        /// </summary>
        public new object Current
        {
            get
            {
                try { return base.Current; }
                catch (IndexOutOfRangeException) { return null; }
            }
        }

        /// <summary>The collection's rows are selected again when the filter changes.</summary>
        public new string Filter
        {
            get { return base.Filter; }
            set
            {
                if (value == base.Filter) return;
                base.Filter = value;
                if (_SmartDatasetCollection != "") Rebind();
            }
        }

        public SmartBindingSource SmartBindingSourceParent
        {
            get { return _SmartBindingSourceParent; }
            set
            {
                if (_SmartBindingSourceParent != null) _SmartBindingSourceParent.CurrentChanged -= ParentCurrentChanged;
                _SmartBindingSourceParent = value;
                if (value != null) value.CurrentChanged += ParentCurrentChanged;
                Rebind();
            }
        }

        public SmartDataSetBindingSource SmartDataSetBinding
        {
            get { return _SmartDataSetBinding; }
            set
            {
                if (_SmartDataSetBinding != null) _SmartDataSetBinding.Changed -= SmartDataSetBindingChanged;
                _SmartDataSetBinding = value;
                TryApplyBinding();
            }
        }

        public SmartBindings SmartBindings
        {
            get { return _SmartBindings; }
            set
            {
                _SmartBindings = value;
                TryApplyBinding();
            }
        }

        private void TryApplyBinding()
        {
            if (DesignMode || _SmartDataSetBinding == null || _SmartBindings == null) return;
            _SmartDataSetBinding.Changed -= SmartDataSetBindingChanged;
            _SmartDataSetBinding.Changed += SmartDataSetBindingChanged;
            SmartDataSetBindingChanged(this, EventArgs.Empty);
        }

        private void SmartDataSetBindingChanged(object sender, EventArgs e)
        {
            ComponentSmartBindingExtension.ApplyBinding(this);
            if (_SmartBindings.Contains("DataSource")) Rebind();
        }

        private void ParentCurrentChanged(object sender, EventArgs e)
        {
            if (ApplyBindingWaitTime <= 0)
            {
                Rebind();
                return;
            }
            if (_WaitTimer == null)
            {
                _WaitTimer = new System.Windows.Forms.Timer();
                _WaitTimer.Tick += (s, a) => { _WaitTimer.Stop(); Rebind(); };
            }
            _WaitTimer.Stop();
            _WaitTimer.Interval = ApplyBindingWaitTime;
            _WaitTimer.Start();
        }

        /// <summary>Makes the list again from the collection, the parent's row or the DataSource binding.</summary>
        private void Rebind()
        {
            if (DesignMode) return;
            object list = null;
            if (_SmartDatasetCollection != "")
            {
                ISmartDatasetCollection collection = ServicesManager.Services.GetService<ISmartDatasetCollectionManager>().Get(_SmartDatasetCollection);
                list = new SmartDatasetCollectionBinding4(collection, RecursiveBinding, Filter ?? "");
            }
            else if (_SmartBindingSourceParent != null)
            {
                ISmartDataset node = _SmartBindingSourceParent.Current as ISmartDataset;
                if (node != null && DataMemberCollectionUri != "") node = node.Find(DataMemberCollectionUri);
                if (node != null)
                    list = new SmartDatasetBinding(node, DataMemberUri.Split('/').Last(), SmartDatasetBinding.BindingMode.NoStepperChildBinding, RecursiveBinding);
            }
            else if (_SmartBindings != null && _SmartBindings.Contains("DataSource") && _SmartDataSetBinding?.SmartDataset != null)
            {
                ISmartDataset node = _SmartDataSetBinding.SmartDataset.Find(_SmartBindings["DataSource"].DataSourceUri);
                if (node != null)
                    list = new SmartDatasetBinding(node, DataMemberUri, SmartDatasetBinding.BindingMode.NoStepperChildBinding, RecursiveBinding);
            }
            else if (!(DataSource is SmartDatasetBinding || DataSource is SmartDatasetCollectionBinding4))
                return; // a list given by the code stays

            (DataSource as SmartDatasetBinding)?.Stop();
            (DataSource as SmartDatasetCollectionBinding4)?.Stop();
            DataSource = list;
            (list as SmartDatasetBinding)?.Start();
            (list as SmartDatasetCollectionBinding4)?.Start();
            ApplySort();
        }

        private string _Sort;

        /// <summary>
        /// The sort, kept while the source initializes (Mono's BindingSource binds its list only at
        /// EndInit, and refuses a sort before) and applied to each list.
        /// </summary>
        public new string Sort
        {
            get { return _Sort; }
            set { _Sort = value; ApplySort(); }
        }

        private void ApplySort()
        {
            if (DataSource != null && !string.IsNullOrEmpty(_Sort) && ((ISupportInitializeNotification)this).IsInitialized)
                base.Sort = _Sort;
        }

        /// <summary>
        /// Mono's bindings read their field again on a change of position only: a changed field of
        /// the current row is shown here.
        /// </summary>
        protected override void OnListChanged(ListChangedEventArgs e)
        {
            base.OnListChanged(e);
            if (e.ListChangedType == ListChangedType.ItemChanged && e.NewIndex == Position)
                foreach (Binding binding in CurrencyManager.Bindings) binding.ReadValue();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                _WaitTimer?.Dispose();
                (DataSource as SmartDatasetBinding)?.Stop();
                (DataSource as SmartDatasetCollectionBinding4)?.Stop();
            }
            base.Dispose(disposing);
        }
    }
}
