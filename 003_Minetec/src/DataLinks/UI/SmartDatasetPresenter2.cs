using Minetec.SmartDataset;

namespace Minetec.DataLinks.UI
{
    /// <summary>
    /// A row of SmartDatasetCollectionBinding4: empty until first read, when the binding fetches
    /// its page of rows (LazyLoad). Its edits and field changes go to the binding.
    /// </summary>
    internal class SmartDatasetPresenter2 : SmartDatasetPresenter
    {
        private readonly SmartDatasetCollectionBinding4 _Owner;

        public SmartDatasetPresenter2(SmartDatasetCollectionBinding4 owner) : base(null)
        {
            _Owner = owner;
            EditChanged += owner.SmartDatasetPresenter2_EditChanged;
            ValueChanged += owner.SmartDatasetPresenter2_ValueChanged;
        }

        protected override ISmartDataset Load()
        {
            if (Instance == null) _Owner.LazyLoad(this);
            return Instance;
        }

        public override ISmartDataset Inner
        {
            get { return Load(); }
            set { base.Inner = value; }
        }
    }
}
