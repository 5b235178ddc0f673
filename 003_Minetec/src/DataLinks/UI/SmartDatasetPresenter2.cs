using Minetec.Common;
using Minetec.SmartDataset;

namespace Minetec.DataLinks.UI
{
    /// <summary>
    /// A row of SmartDatasetCollectionBinding4: empty until first read, when the binding fetches
    /// its page of rows (LazyLoad). Its edits and field changes go to the binding.
    /// </summary>
    internal class SmartDatasetPresenter2 : SmartDatasetPresenter, ISmartDataset
    {
        private readonly SmartDatasetCollectionBinding4 _Owner;

        public SmartDatasetPresenter2(SmartDatasetCollectionBinding4 owner) : base(null)
        {
            _Owner = owner;
            EditChanged += owner.SmartDatasetPresenter2_EditChanged;
            ValueChanged += owner.SmartDatasetPresenter2_ValueChanged;
        }

        public override ISmartDataset Inner
        {
            get
            {
                if (base.Inner == null) _Owner.LazyLoad(this);
                return base.Inner;
            }
            set { base.Inner = value; }
        }

        // The field lookups of the grid and the bindings go through Inner, which fetches the row.
        ISmartData ISmartDictionaryUse<ISmartData>.this[string name] => Inner[name];
        bool ISmartDictionaryUse<ISmartData>.Contains(string name) => Inner.Contains(name);
        ISmartData ISmartDataset.FindData(string uri) => Inner.FindData(uri);
        bool ISmartDataset.TryFindData(string uri, out ISmartData smartData) => Inner.TryFindData(uri, out smartData);
    }
}
